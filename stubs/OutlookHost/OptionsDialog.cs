/*
 * Part of the Outlook host stand-in: Tools > Options. Raises OptionsPagesAdd and shows each page an
 * add-in added (a control implementing Outlook's PropertyPage) on a tab captioned with its title
 * (else the page's Caption, as Outlook reads it). OK and Apply call Apply on each changed (Dirty)
 * page; Apply is enabled while a page is changed.
 */
using System;
using System.Windows.Forms;
using Microsoft.Office.Interop.Outlook;
using Application = System.Windows.Forms.Application;

namespace OutlookHost
{
    internal static class OptionsDialog
    {
        internal static void Show(ApplicationClass app, IWin32Window owner)
        {
            PropertyPages pages = app.RaiseOptionsPagesAdd();
            using (var form = new Form { Text = "Options", Width = 520, Height = 480, StartPosition = FormStartPosition.CenterParent })
            {
                // Only the pages added by add-ins appear here, while Outlook's own Options dialog
                // also has its built-in tabs, such as Preferences and Mail Setup.
                var tabs = new TabControl { Dock = DockStyle.Fill };
                for (int i = 1; i <= pages.Count; i++)
                {
                    object page = pages[i];
                    string title = pages.Title(i);
                    if (string.IsNullOrEmpty(title))
                        title = page.GetType().GetProperty("Caption")?.GetValue(page, null) as string ?? page.GetType().Name;
                    var tab = new TabPage(title);
                    if (page is Control control)
                    {
                        control.Dock = DockStyle.Fill;
                        tab.Controls.Add(control);
                    }
                    tabs.TabPages.Add(tab);
                }
                var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 36 };
                var apply = new Button { Text = "&Apply" };
                var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
                var ok = new Button { Text = "OK", DialogResult = DialogResult.OK };
                buttons.Controls.AddRange(new Control[] { apply, cancel, ok });
                form.Controls.Add(tabs);
                form.Controls.Add(buttons);
                form.AcceptButton = ok;
                form.CancelButton = cancel;
                ok.Click += (s, e) => Host.Try(() => Apply(pages));
                apply.Click += (s, e) => Host.Try(() => Apply(pages));
                EventHandler idle = (s, e) => apply.Enabled = Dirty(pages);
                Application.Idle += idle;
                try
                {
                    form.ShowDialog(owner);
                }
                finally
                {
                    Application.Idle -= idle;
                }
            }
        }

        private static bool Dirty(PropertyPages pages)
        {
            foreach (object page in pages)
                if (page is PropertyPage p && p.Dirty) return true;
            return false;
        }

        private static void Apply(PropertyPages pages)
        {
            foreach (object page in pages)
                if (page is PropertyPage p && p.Dirty) p.Apply();
        }
    }
}
