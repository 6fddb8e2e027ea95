using System.ComponentModel;
using System.Windows.Forms;

namespace CYVETO.Framework.WindowsUI
{
    /// <summary>
    /// A small label, usually showing only an image, that shows its Tip when the mouse rests on it.
    /// </summary>
    public class TipLabel : Label
    {
        private readonly ToolTip toolTip = new ToolTip();
        private string tip = string.Empty;

        [DefaultValue("")]
        public string Tip
        {
            get { return tip; }
            set
            {
                tip = value ?? string.Empty;
                toolTip.SetToolTip(this, tip);
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                toolTip.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
