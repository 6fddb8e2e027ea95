using System;
using System.Windows.Forms;

namespace CYVETO.Framework.WindowsUI
{
    /// <summary>
    /// Message boxes with the product's caption: ProductName followed by ProductVersion's major
    /// and minor parts. The owner may be null.
    /// </summary>
    public static class MessageBoxHelper
    {
        public static string ProductName = string.Empty;
        public static Version ProductVersion;

        private static string Caption
        {
            get { return ProductVersion == null ? ProductName : ProductName + " " + ProductVersion.ToString(2); }
        }

        public static DialogResult ShowError(IWin32Window owner, string text, MessageBoxButtons buttons = MessageBoxButtons.OK)
        {
            return MessageBox.Show(owner, text, Caption, buttons, MessageBoxIcon.Error);
        }

        public static DialogResult ShowInformation(IWin32Window owner, string text, MessageBoxButtons buttons = MessageBoxButtons.OK)
        {
            return MessageBox.Show(owner, text, Caption, buttons, MessageBoxIcon.Information);
        }

        public static DialogResult ShowWarning(IWin32Window owner, string text, MessageBoxButtons buttons = MessageBoxButtons.OK)
        {
            return MessageBox.Show(owner, text, Caption, buttons, MessageBoxIcon.Warning);
        }

        /// <summary>
        /// Asks a question with the given buttons. The caller names the buttons twice (by value,
        /// then by name); the second argument is only that repeat and is not read.
        /// </summary>
        public static DialogResult ShowQuestion(IWin32Window owner, string text, MessageBoxButtons buttons, MessageBoxButtons questionButtons = MessageBoxButtons.YesNo)
        {
            return MessageBox.Show(owner, text, Caption, buttons, MessageBoxIcon.Question);
        }
    }
}
