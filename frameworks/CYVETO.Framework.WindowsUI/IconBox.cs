using System.Drawing;
using System.Windows.Forms;

namespace CYVETO.Framework.WindowsUI
{
    /// <summary>
    /// A picture box that shows an Icon at the size the box asks for.
    /// </summary>
    public class IconBox : PictureBox
    {
        private Icon icon;

        public Icon Icon
        {
            get { return icon; }
            set
            {
                icon = value;
                Image = icon == null ? null : icon.ToBitmap();
            }
        }
    }
}
