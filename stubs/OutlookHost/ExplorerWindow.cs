/*
 * Part of the Outlook host stand-in: the explorer window. The folder tree of every store (the
 * mailbox and Public Folders), the current folder's items (subject, from, received, size; the
 * selected rows are the explorer's Selection, both ways), and the explorer's command bars.
 * A double-click or Enter opens the item in an inspector (item.Display()). The explorer's Activate
 * shows the window, its Close closes it; closing the window closes the explorer.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Office.Interop.Outlook;

namespace OutlookHost
{
    public class ExplorerWindow : Form
    {
        private readonly Explorer explorer;
        private readonly TreeView tree = new TreeView { Dock = DockStyle.Fill, HideSelection = false };
        private readonly ListView list = new ListView
        {
            Dock = DockStyle.Fill, View = System.Windows.Forms.View.Details, FullRowSelect = true, MultiSelect = true, HideSelection = false
        };
        private readonly ToolStripStatusLabel status = new ToolStripStatusLabel();
        private Items shownItems;
        private string treeShape;
        private bool syncing, released;

        internal ExplorerWindow(Explorer explorer)
        {
            this.explorer = explorer;
            Width = 900;
            Height = 600;
            // This window has no reading pane, unlike Outlook 2003, so an item's content appears
            // only when it is opened in an inspector.
            list.Columns.Add("Subject", 300);
            list.Columns.Add("From", 160);
            list.Columns.Add("Received", 140);
            list.Columns.Add("Size", 70, HorizontalAlignment.Right);
            var split = new SplitContainer { Dock = DockStyle.Fill, Size = ClientSize };
            split.SplitterDistance = 220;
            split.Panel1.Controls.Add(tree);
            split.Panel2.Controls.Add(list);
            Controls.Add(split);
            Controls.Add(new StatusStrip { Items = { status } });
            new BarView(this, explorer.CommandBars);

            tree.AfterSelect += (s, e) => { if (!syncing && e.Node.Tag is MAPIFolder f) Host.Try(() => explorer.SelectFolder(f)); };
            list.SelectedIndexChanged += (s, e) => { if (!syncing) Host.Try(SelectionToExplorer); };
            list.ItemActivate += (s, e) => Host.Try(() => ((ItemBase)list.FocusedItem?.Tag)?.Display());
            explorer.FolderSwitch += ShowFolder;
            explorer.SelectionChange += SelectionFromExplorer;
            var events = (ExplorerEvents_Event)explorer;
            events.Activate += () => { if (!Visible) Show(); };
            events.Close += () =>
            {
                if (released) return;
                released = true;
                Close();
            };
            ShowFolder();
        }

        protected override void OnActivated(EventArgs e)
        {
            base.OnActivated(e);
            ShowTree();
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            if (!released)
            {
                released = true;
                explorer.Close();
            }
            base.OnFormClosing(e);
        }

        private void ShowFolder()
        {
            Text = explorer.Caption;
            ShowTree();
            if (shownItems != null)
            {
                shownItems.ItemAdd -= ItemsChanged;
                shownItems.ItemChange -= ItemsChanged;
                shownItems.ItemRemove -= ItemsChanged;
            }
            shownItems = explorer.CurrentFolder.Items;
            shownItems.ItemAdd += ItemsChanged;
            shownItems.ItemChange += ItemsChanged;
            shownItems.ItemRemove += ItemsChanged;
            ShowItems();
        }

        private void ItemsChanged(object item) => ShowItems();

        private void ItemsChanged() => ShowItems();

        /// <summary>Rebuilds the tree when folders were added, moved or renamed; marks the current one.</summary>
        private void ShowTree()
        {
            var paths = new List<string>();
            foreach (MAPIFolder store in explorer.Session.Folders) Walk(store, f => paths.Add(f.FullFolderPath));
            string shape = string.Join("\n", paths);
            syncing = true;
            if (shape != treeShape)
            {
                treeShape = shape;
                tree.BeginUpdate();
                tree.Nodes.Clear();
                foreach (MAPIFolder store in explorer.Session.Folders) tree.Nodes.Add(Node(store));
                tree.ExpandAll();
                tree.EndUpdate();
            }
            tree.SelectedNode = Nodes(tree.Nodes).FirstOrDefault(n => n.Tag == explorer.CurrentFolder);
            syncing = false;
        }

        private static void Walk(MAPIFolder folder, Action<MAPIFolder> action)
        {
            action(folder);
            foreach (MAPIFolder child in folder.Folders) Walk(child, action);
        }

        private static TreeNode Node(MAPIFolder folder)
        {
            var node = new TreeNode(folder.Name) { Tag = folder };
            foreach (MAPIFolder child in folder.Folders) node.Nodes.Add(Node(child));
            return node;
        }

        private static IEnumerable<TreeNode> Nodes(TreeNodeCollection nodes) =>
            nodes.Cast<TreeNode>().SelectMany(n => new[] { n }.Concat(Nodes(n.Nodes)));

        private void ShowItems()
        {
            syncing = true;
            list.BeginUpdate();
            list.Items.Clear();
            foreach (ItemBase item in explorer.CurrentFolder.Items)
            {
                string received = item.ReceivedTime.Year == 4501 ? "None" : item.ReceivedTime.ToString("g");
                var row = new ListViewItem(new[] { item.Subject, item.SenderName, received, (item.Size + 1023) / 1024 + " KB" }) { Tag = item };
                if (item.UnRead) row.Font = new Font(list.Font, FontStyle.Bold);
                list.Items.Add(row);
            }
            list.EndUpdate();
            syncing = false;
            status.Text = list.Items.Count + " Items";
            SelectionFromExplorer();
        }

        private void SelectionToExplorer()
        {
            syncing = true;
            try
            {
                var wanted = list.SelectedItems.Cast<ListViewItem>().Select(r => r.Tag).ToList();
                var had = explorer.Selection.Cast<object>().ToList();
                foreach (object item in had.Except(wanted)) explorer.RemoveFromSelection(item);
                foreach (object item in wanted.Except(had)) explorer.AddToSelection(item);
            }
            finally
            {
                syncing = false;
            }
        }

        private void SelectionFromExplorer()
        {
            if (syncing) return;
            syncing = true;
            var selected = explorer.Selection.Cast<object>().ToList();
            foreach (ListViewItem row in list.Items) row.Selected = selected.Contains(row.Tag);
            syncing = false;
        }
    }
}
