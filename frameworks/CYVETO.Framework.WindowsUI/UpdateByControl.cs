/*
 * Shows a created-by and an updated-by value, each as a caption on the left and a read-only text
 * box on the right. LayoutParts places all four parts; it runs when the control is built, when
 * TextBoxWidth is set and on every resize, so the boxes stay TextBoxWidth wide against the right
 * edge and the captions take the width left over.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace CYVETO.Framework.WindowsUI
{
    /// <summary>
    /// Shows who created and who last updated a record, each as a caption and a read-only text box
    /// TextBoxWidth wide.
    /// </summary>
    public class UpdateByControl : UserControl
    {
        private readonly Label lblCreatedBy = new Label();
        private readonly Label lblUpdatedBy = new Label();
        private readonly TextBox txtCreatedBy = new TextBox();
        private readonly TextBox txtUpdatedBy = new TextBox();
        private int textBoxWidth = 100;

        public UpdateByControl()
        {
            lblCreatedBy.Text = "Created By";
            lblUpdatedBy.Text = "Updated By";
            foreach (TextBox box in new[] { txtCreatedBy, txtUpdatedBy })
            {
                box.ReadOnly = true;
            }
            Controls.AddRange(new Control[] { lblCreatedBy, txtCreatedBy, lblUpdatedBy, txtUpdatedBy });
            LayoutParts();
        }

        [DefaultValue("")]
        public string CreatedBy
        {
            get { return txtCreatedBy.Text; }
            set { txtCreatedBy.Text = value; }
        }

        [DefaultValue("")]
        public string UpdatedBy
        {
            get { return txtUpdatedBy.Text; }
            set { txtUpdatedBy.Text = value; }
        }

        [DefaultValue(100)]
        public int TextBoxWidth
        {
            get { return textBoxWidth; }
            set
            {
                textBoxWidth = value;
                LayoutParts();
            }
        }

        [DefaultValue(FlatStyle.Standard)]
        public FlatStyle FlatStyle
        {
            // The setter always sets both labels together, so the first label's style stands for
            // both.
            get { return lblCreatedBy.FlatStyle; }
            set
            {
                lblCreatedBy.FlatStyle = value;
                lblUpdatedBy.FlatStyle = value;
            }
        }

        protected override void OnResize(System.EventArgs e)
        {
            base.OnResize(e);
            LayoutParts();
        }

        private void LayoutParts()
        {
            int rowHeight = txtCreatedBy.PreferredHeight;
            // For example, Width 250 and textBoxWidth 100 give labels 150 wide and boxes starting
            // at x 150; a control narrower than the boxes gives labels 0 wide.
            int labelWidth = System.Math.Max(0, Width - textBoxWidth);
            // Each label sits 3 pixels below its box's top, and the second row starts 2 pixels
            // below the first box.
            lblCreatedBy.Bounds = new Rectangle(0, 3, labelWidth, rowHeight);
            txtCreatedBy.Bounds = new Rectangle(labelWidth, 0, textBoxWidth, rowHeight);
            lblUpdatedBy.Bounds = new Rectangle(0, rowHeight + 5, labelWidth, rowHeight);
            txtUpdatedBy.Bounds = new Rectangle(labelWidth, rowHeight + 2, textBoxWidth, rowHeight);
        }
    }
}
