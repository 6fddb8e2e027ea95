/*
 * Part of the Outlook host stand-in: shows a window's Office CommandBars as Windows Forms strips,
 * the menu bar as a MenuStrip and each visible toolbar as a ToolStrip, popups as drop-downs. A
 * click calls the control's Execute(), which raises Click as Office does. The strips are rebuilt
 * after CommandBars.OnUpdate, once the window's messages are next handled.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using Microsoft.Office.Core;

namespace OutlookHost
{
    internal sealed class BarView
    {
        private readonly Form form;
        private readonly CommandBars bars;
        private readonly List<ToolStrip> strips = new List<ToolStrip>();
        private bool pending;

        internal BarView(Form form, CommandBars bars)
        {
            this.form = form;
            this.bars = bars;
            bars.OnUpdate += Changed;
            form.HandleCreated += (s, e) => Rebuild();
            form.FormClosed += (s, e) => bars.OnUpdate -= Changed;
        }

        private void Changed()
        {
            if (pending || !form.IsHandleCreated || form.IsDisposed) return;
            pending = true;
            form.BeginInvoke((MethodInvoker)Rebuild);
        }

        private void Rebuild()
        {
            pending = false;
            if (form.IsDisposed) return;
            form.SuspendLayout();
            foreach (ToolStrip strip in strips)
            {
                form.Controls.Remove(strip);
                strip.Dispose();
            }
            strips.Clear();
            CommandBar menuBar = bars.ActiveMenuBar;
            if (menuBar != null && menuBar.Visible)
            {
                var menu = new MenuStrip();
                AddItems(menu.Items, menuBar, true);
                strips.Add(menu);
                form.MainMenuStrip = menu;
            }
            foreach (CommandBar bar in bars)
            {
                // Every normal bar is docked along the top in collection order in this stub,
                // unlike Office, which places each bar by its Position and RowIndex, at the left,
                // right, bottom or floating.
                if (bar.Type != MsoBarType.msoBarTypeNormal || !bar.Visible || !bar.Enabled) continue;
                var tool = new ToolStrip { Text = bar.Name };
                AddItems(tool.Items, bar, false);
                strips.Add(tool);
            }
            // The control added last docks first: the menu goes on top, the toolbars in order below.
            for (int i = strips.Count - 1; i >= 0; i--)
            {
                strips[i].Dock = DockStyle.Top;
                form.Controls.Add(strips[i]);
            }
            form.ResumeLayout();
        }

        private static void AddItems(ToolStripItemCollection items, CommandBar bar, bool menu)
        {
            foreach (CommandBarControl control in bar.Controls)
            {
                if (!control.Visible) continue;
                if (control.BeginGroup && items.Count > 0) items.Add(new ToolStripSeparator());
                items.Add(Item(control, menu));
            }
        }

        private static ToolStripItem Item(CommandBarControl control, bool menu)
        {
            ToolStripItem item;
            if (control is CommandBarPopup popup)
            {
                var dropDown = menu ? new ToolStripMenuItem(control.Caption) : (ToolStripDropDownItem)new ToolStripDropDownButton(control.Caption);
                AddItems(dropDown.DropDownItems, popup.CommandBar, true);
                item = dropDown;
            }
            else if (control is CommandBarComboBox box)
            {
                var combo = new ToolStripComboBox { ToolTipText = control.Caption };
                combo.DropDownStyle = control.Type == MsoControlType.msoControlDropdown ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown;
                for (int i = 1; i <= box.ListCount; i++) combo.Items.Add(box.List(i));
                combo.Text = box.Text;
                combo.SelectedIndexChanged += (s, e) => Change(box, combo.Text);
                combo.KeyDown += (s, e) => { if (e.KeyCode == Keys.Enter) Change(box, combo.Text); };
                item = combo;
            }
            else
            {
                bool down = ((CommandBarButton)control).State == MsoButtonState.msoButtonDown;
                // Buttons show only their caption in this stub, while Office also draws the FaceId
                // image and follows the button's Style.
                item = menu ? new ToolStripMenuItem(control.Caption) { Checked = down } : (ToolStripItem)new ToolStripButton(control.Caption) { Checked = down };
                item.Click += (s, e) => Host.Try(control.Execute);
            }
            item.Enabled = control.Enabled;
            if (control.TooltipText.Length > 0) item.ToolTipText = control.TooltipText;
            return item;
        }

        private static void Change(CommandBarComboBox box, string text)
        {
            if (text == box.Text) return;
            box.Text = text;
            Host.Try(box.Execute);
        }
    }
}
