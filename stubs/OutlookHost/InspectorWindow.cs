/*
 * Part of the Outlook host stand-in: the inspector window of one item. From, To, Subject and the
 * body (an HTML body shown as its text), editable while the item is unsent, and the inspector's
 * command bars. The inspector's Activate shows the window, its Close closes it; closing the
 * window closes the inspector, which may ask to save changes and may be cancelled.
 */
using System;
using System.Windows.Forms;
using Microsoft.Office.Interop.Outlook;

namespace OutlookHost
{
    public class InspectorWindow : Form
    {
        private readonly Inspector inspector;
        private readonly ItemBase item;
        private readonly TextBox from = new TextBox { ReadOnly = true, Dock = DockStyle.Fill };
        private readonly TextBox to = new TextBox { Dock = DockStyle.Fill };
        private readonly TextBox subject = new TextBox { Dock = DockStyle.Fill };
        private readonly TextBox body = new TextBox { Multiline = true, ScrollBars = ScrollBars.Both, Dock = DockStyle.Fill };
        private bool loading, closing, released;

        internal InspectorWindow(Inspector inspector)
        {
            this.inspector = inspector;
            item = (ItemBase)inspector.CurrentItem;
            Width = 700;
            Height = 500;
            var fields = new TableLayoutPanel { Dock = DockStyle.Top, ColumnCount = 2, AutoSize = true };
            fields.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 70));
            fields.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100));
            Field(fields, "From:", from);
            // Only a To line is shown for mail in this stub, while Outlook's mail inspector also
            // has a Cc line, and a Bcc line when chosen.
            if (item is MailItem) Field(fields, "To:", to);
            Field(fields, "Subject:", subject);
            Controls.Add(body);
            Controls.Add(fields);
            new BarView(this, inspector.CommandBars);

            bool editable = item.ReceivedTime.Year == 4501;
            to.ReadOnly = subject.ReadOnly = body.ReadOnly = !editable;
            to.TextChanged += (s, e) => { if (!loading) ((MailItem)item).To = to.Text; };
            subject.TextChanged += (s, e) => { if (!loading) item.Subject = subject.Text; Text = inspector.Caption; };
            body.TextChanged += (s, e) => { if (!loading) item.Body = body.Text; };
            var events = (InspectorEvents_Event)inspector;
            events.Activate += () => { if (!Visible) Show(); };
            events.Close += () =>
            {
                released = true;
                if (!closing) Close();
            };
            ShowItem();
        }

        protected override void OnActivated(EventArgs e)
        {
            base.OnActivated(e);
            if (item.Saved) ShowItem();
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            if (!released)
            {
                closing = true;
                inspector.Close(OlInspectorClose.olPromptForSave);
                closing = false;
                e.Cancel = !released;
            }
            base.OnFormClosing(e);
        }

        private void ShowItem()
        {
            loading = true;
            Text = inspector.Caption;
            from.Text = item.SenderName.Length > 0 ? item.SenderName : item.Session.CurrentUser.Name;
            if (item is MailItem mail && to.Text != mail.To) to.Text = mail.To;
            if (subject.Text != item.Subject) subject.Text = item.Subject;
            if (body.Text != item.Body) body.Text = item.Body;
            loading = false;
        }

        private static void Field(TableLayoutPanel fields, string caption, TextBox box)
        {
            fields.Controls.Add(new Label { Text = caption, AutoSize = true, Anchor = AnchorStyles.Left });
            fields.Controls.Add(box);
        }
    }
}
