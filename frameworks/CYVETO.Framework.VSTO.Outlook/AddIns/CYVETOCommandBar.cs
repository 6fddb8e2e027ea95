/*
 * Defines a command bar that binds once to an Office CommandBar and clears that bar's controls,
 * and a button class that holds a Visual Studio command bar button.
 */
using Microsoft.Office.Core;
using Outlook = Microsoft.Office.Interop.Outlook;

//
// CYVETO Wrapper Classes
//
namespace CYVETO.Framework.VSTO.Outlook.AddIns
{
    #region CYVETOCommandBar
    public class CYVETOCommandBar : CYVETO.Framework.VSTO.Outlook.AddIns.CommandBar
    {
        #region Members
        public CommandBarControls Controls;
        protected Microsoft.Office.Core.CommandBar msoBar;
        #endregion

        #region Methods
        // attach AddIn to explorer or inspector
        public void Attach(Microsoft.Office.Core.CommandBar commandbar)
        {
            // A second Attach throws CommandBarException, so one instance binds to one bar only.
            if (msoBar != null)
                throw new CommandBarException("already attached");

            // The bar must be stored before InitializeBar and AttachControls run, because both
            // read msoBar.
            msoBar = commandbar;
            base.msoBar = commandbar;
            InitializeBar();
            AttachControls();
        }
        #endregion

		#region Private Methods
		/// <summary>
		/// Deletes every control on the bar, passing false as the Delete argument that marks a
		/// deletion as temporary.
		/// </summary>
		protected void AttachControls()
		{
			for (int i = msoBar.Controls.Count; i >= 1; i--)
				msoBar.Controls[i].Delete(false);
		}

		/// <summary>
		/// Same steps as AttachControls: deletes every control on the bar, not only as a temporary
		/// change.
		/// </summary>
		protected void InitializeBar()
		{
			for (int i = msoBar.Controls.Count; i >= 1; i--)
				msoBar.Controls[i].Delete(false);
		}
		#endregion
    }
    #endregion

    #region CYVETOCommandBarButton
    public class CYVETOCommandBarButton
    {
        protected Microsoft.VisualStudio.CommandBars.CommandBarButtonClass msoControl;
        // new button without caption
        public CYVETOCommandBarButton()
        {
        }

        // new button with caption
        public CYVETOCommandBarButton(string caption)
        {
            msoControl = new Microsoft.VisualStudio.CommandBars.CommandBarButtonClass();
            msoControl.Caption = caption;
        }
    }
    #endregion
}
