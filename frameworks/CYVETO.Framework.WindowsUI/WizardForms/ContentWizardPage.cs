using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace CYVETO.Framework.WindowsUI.WizardForms
{
    /// <summary>
    /// The state of one of the wizard host's buttons as a page wants it; the host listens to
    /// Changed while the page is shown.
    /// </summary>
    public class WizardButtonState
    {
        private bool enabled = true;

        public event EventHandler Changed;

        public bool Enabled
        {
            get { return enabled; }
            set
            {
                if (enabled != value)
                {
                    enabled = value;
                    Changed?.Invoke(this, EventArgs.Empty);
                }
            }
        }
    }

    /// <summary>
    /// One page of a wizard. The page paints its header band (HeaderBandHeight pixels high):
    /// HeaderImage as the band's background, Title in bold and Description below it, and
    /// ApplicationLogo at the right; the page's own controls sit below the band. A wizard host
    /// shows the pages in turn and sets its Back, Next and Finish buttons from the page's button
    /// states.
    /// </summary>
    public class ContentWizardPage : UserControl
    {
        public const int HeaderBandHeight = 100;

        private string title = string.Empty;
        private string description = string.Empty;
        private Image applicationLogo;
        private Image headerImage;

        public ContentWizardPage()
        {
            BackButtonState = new WizardButtonState();
            NextButtonState = new WizardButtonState();
            FinishButtonState = new WizardButtonState();
            Size = new Size(632, 400);
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true);
        }

        [DefaultValue("")]
        public string Title
        {
            get { return title; }
            set { title = value ?? string.Empty; Invalidate(); }
        }

        [DefaultValue("")]
        public string Description
        {
            get { return description; }
            set { description = value ?? string.Empty; Invalidate(); }
        }

        public Image ApplicationLogo
        {
            get { return applicationLogo; }
            set { applicationLogo = value; Invalidate(); }
        }

        public Image HeaderImage
        {
            get { return headerImage; }
            set { headerImage = value; Invalidate(); }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public WizardButtonState BackButtonState { get; private set; }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public WizardButtonState NextButtonState { get; private set; }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public WizardButtonState FinishButtonState { get; private set; }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Rectangle band = new Rectangle(0, 0, Width, HeaderBandHeight);
            if (headerImage != null)
            {
                e.Graphics.DrawImage(headerImage, band);
            }
            int textRight = Width - 12;
            if (applicationLogo != null)
            {
                int logoHeight = Math.Min(applicationLogo.Height, HeaderBandHeight - 16);
                int logoWidth = applicationLogo.Height == 0 ? 0 : applicationLogo.Width * logoHeight / applicationLogo.Height;
                Rectangle logo = new Rectangle(Width - logoWidth - 8, (HeaderBandHeight - logoHeight) / 2, logoWidth, logoHeight);
                e.Graphics.DrawImage(applicationLogo, logo);
                textRight = logo.Left - 8;
            }
            using (Font titleFont = new Font(Font, FontStyle.Bold))
            using (Brush brush = new SolidBrush(ForeColor))
            {
                e.Graphics.DrawString(title, titleFont, brush, new RectangleF(12, 16, Math.Max(0, textRight - 12), titleFont.Height + 2));
                e.Graphics.DrawString(description, Font, brush, new RectangleF(24, 20 + titleFont.Height, Math.Max(0, textRight - 24), HeaderBandHeight - 24 - titleFont.Height));
            }
        }
    }
}
