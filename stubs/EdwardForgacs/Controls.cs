/*
 * Stand-in for the third-party control library EdwardForgacs.Components.WindowsUI: a themed
 * numeric up-down box and the balloon tip that edit boxes show for a wrong entry, built on the
 * Windows Forms controls.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace EdwardForgacs.Components.WindowsUI
{
    /// <summary>A numeric up-down box drawn in the current theme (here: the platform's own).</summary>
    public class ThemedNumericUpDown : NumericUpDown
    {
    }

    /// <summary>
    /// Shows a balloon tip with a message beside an edit control, as the edit box's own balloon
    /// does for a wrong entry; it goes away after a few seconds.
    /// </summary>
    public class EditBalloonToolTip : Component
    {
        private const int ShowMilliseconds = 5000;
        private readonly ToolTip balloon = new ToolTip();

        public EditBalloonToolTip()
        {
            balloon.IsBalloon = true;
            balloon.ToolTipIcon = ToolTipIcon.Warning;
        }

        /// <summary>True where balloon tips can be shown.</summary>
        public bool IsSupported
        {
            get { return true; }
        }

        public void SetToolTip(Control control, string text)
        {
            balloon.Show(text, control, control.Width / 2, control.Height, ShowMilliseconds);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                balloon.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
