/*
 * Adds a Delete to the core command bar wrapper; it removes the underlying Office bar and does
 * nothing when no bar is attached.
 */
using Microsoft.Office.Core;
using Outlook = Microsoft.Office.Interop.Outlook;
using CYVETO.Framework.VSTO.Outlook.Core;

namespace CYVETO.Framework.VSTO.Outlook.AddIns
{
    public class CommandBar : Core.AddIns.CommandBar
    {
        public CommandBar()
        {
        }

        #region Methods
        public void Delete()
        {
            if (msoBar != null)
                msoBar.Delete();
        }
        #endregion
    }
}
