using System;
using System.Windows.Forms;

namespace CYVETO.Framework.WindowsUI
{
    /// <summary>
    /// Base of the product's forms. StartLoadTime is taken when the form is built, so a form can
    /// show how long it took to load; a form may set it again where its own loading starts.
    /// </summary>
    public class BaseForm : Form
    {
        private DateTime startLoadTime = DateTime.Now;

        public DateTime StartLoadTime
        {
            get { return startLoadTime; }
            set { startLoadTime = value; }
        }
    }
}
