/*
 * Stand-in for Outlook 2003's windows (Microsoft.Office.Interop.Outlook): explorers (a folder
 * view with a selection) and inspectors (one item), each owning Office CommandBars with Outlook's
 * menu bar and Standard toolbar. The host program shows them: Explorers.Add / Inspectors.Add
 * raise NewExplorer / NewInspector; Display() (first time: ViewSwitch for an explorer, the item's
 * Open for an inspector) and Activate() raise Activate, which is the host's cue to show the window;
 * Close() raises Close. Built-in buttons that the stand-in can carry out (Send/Receive, New, Send,
 * Save, Close) have their BuiltInAction set; the host sets the others (Tools > Options...).
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Office.Core;

namespace Microsoft.Office.Interop.Outlook
{
    public delegate void ExplorersEvents_NewExplorerEventHandler(Explorer Explorer);
    public delegate void ExplorerEvents_CloseEventHandler();
    public delegate void ExplorerEvents_ViewSwitchEventHandler();
    public delegate void ExplorerEvents_FolderSwitchEventHandler();
    public delegate void ExplorerEvents_SelectionChangeEventHandler();
    public delegate void ExplorerEvents_ActivateEventHandler();
    public delegate void InspectorsEvents_NewInspectorEventHandler(Inspector Inspector);
    public delegate void InspectorEvents_CloseEventHandler();
    public delegate void InspectorEvents_ActivateEventHandler();

    public interface ExplorersEvents_Event
    {
        event ExplorersEvents_NewExplorerEventHandler NewExplorer;
    }

    public class Explorers : ExplorersEvents_Event, IEnumerable
    {
        private readonly NameSpace ns;
        internal readonly List<Explorer> List = new List<Explorer>();
        internal Explorer Activated;

        internal Explorers(NameSpace ns) { this.ns = ns; }

        public event ExplorersEvents_NewExplorerEventHandler NewExplorer;

        public Application Parent => ns.Application;
        public int Count => List.Count;
        public Explorer this[object Index] => List[Convert.ToInt32(Index) - 1];

        /// <summary>The explorer last activated, else the first open one; null when none is open.</summary>
        internal Explorer Active => Activated != null && List.Contains(Activated) ? Activated : List.FirstOrDefault();

        /// <summary>A new explorer on Folder, not yet displayed.</summary>
        public Explorer Add(object Folder, OlFolderDisplayMode DisplayMode = OlFolderDisplayMode.olFolderDisplayNormal)
        {
            // DisplayMode is never read in this stub, so every explorer has the same layout. In
            // Outlook it sets how the folder view is shown, for example without the navigation
            // pane.
            var explorer = new Explorer(ns, (MAPIFolder)Folder);
            List.Add(explorer);
            NewExplorer?.Invoke(explorer);
            return explorer;
        }

        public IEnumerator GetEnumerator() => List.ToArray().GetEnumerator();
    }

    public interface ExplorerEvents_Event
    {
        event ExplorerEvents_CloseEventHandler Close;
        event ExplorerEvents_ViewSwitchEventHandler ViewSwitch;
        event ExplorerEvents_FolderSwitchEventHandler FolderSwitch;
        event ExplorerEvents_SelectionChangeEventHandler SelectionChange;
        event ExplorerEvents_ActivateEventHandler Activate;
    }

    public interface _Explorer
    {
        CommandBars CommandBars { get; }
        MAPIFolder CurrentFolder { get; set; }
        Selection Selection { get; }
        string Caption { get; }
        void Activate();
        void Display();
        void Close();
    }

    public class Explorer : _Explorer, ExplorerEvents_Event
    {
        private readonly NameSpace ns;
        private readonly List<object> selected = new List<object>();
        private MAPIFolder current;
        private bool displayed;
        private ExplorerEvents_CloseEventHandler close;
        private ExplorerEvents_ActivateEventHandler activate;

        internal Explorer(NameSpace ns, MAPIFolder folder)
        {
            this.ns = ns;
            current = folder;
            CommandBars = StandardBars.ForExplorer(ns);
        }

        public event ExplorerEvents_ViewSwitchEventHandler ViewSwitch;
        public event ExplorerEvents_FolderSwitchEventHandler FolderSwitch;
        public event ExplorerEvents_SelectionChangeEventHandler SelectionChange;

        public CommandBars CommandBars { get; }
        public NameSpace Session => ns;
        public Application Application => ns.Application;
        public OlObjectClass Class => OlObjectClass.olExplorer;
        public string Caption => current.Name + " - Microsoft Outlook";
        public View CurrentView => current.CurrentView;
        public Selection Selection => new Selection(this, selected.ToArray());

        /// <summary>Switching folders clears the selection and raises FolderSwitch and ViewSwitch.</summary>
        public MAPIFolder CurrentFolder
        {
            get => current;
            set
            {
                if (value == current) return;
                current = value;
                selected.Clear();
                FolderSwitch?.Invoke();
                ViewSwitch?.Invoke();
                SelectionChange?.Invoke();
            }
        }

        public void SelectFolder(MAPIFolder Folder) => CurrentFolder = Folder;

        public void AddToSelection(object Item)
        {
            if (!selected.Contains(Item)) selected.Add(Item);
            SelectionChange?.Invoke();
        }

        public void RemoveFromSelection(object Item)
        {
            selected.Remove(Item);
            SelectionChange?.Invoke();
        }

        public void ClearSelection()
        {
            selected.Clear();
            SelectionChange?.Invoke();
        }

        public void SelectAllItems()
        {
            selected.Clear();
            selected.AddRange(current.ItemList);
            SelectionChange?.Invoke();
        }

        /// <summary>Shows the window: the first time its folder's view comes up (ViewSwitch).</summary>
        public void Display()
        {
            Activate();
            if (!displayed)
            {
                displayed = true;
                ViewSwitch?.Invoke();
            }
        }

        public void Activate()
        {
            ns.Explorers.Activated = this;
            activate?.Invoke();
        }

        public void Close()
        {
            if (ns.Explorers.List.Remove(this))
                close?.Invoke();
        }

        internal void RaiseViewSwitch() => ViewSwitch?.Invoke();

        event ExplorerEvents_CloseEventHandler ExplorerEvents_Event.Close { add => close += value; remove => close -= value; }
        event ExplorerEvents_ActivateEventHandler ExplorerEvents_Event.Activate { add => activate += value; remove => activate -= value; }
    }

    public class Selection : IEnumerable
    {
        private readonly object[] items;

        internal Selection(Explorer parent, object[] items)
        {
            Parent = parent;
            this.items = items;
        }

        public Explorer Parent { get; }
        public OlObjectClass Class => OlObjectClass.olSelection;
        public int Count => items.Length;
        public object this[object Index] => items[Convert.ToInt32(Index) - 1];
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public interface InspectorsEvents_Event
    {
        event InspectorsEvents_NewInspectorEventHandler NewInspector;
    }

    public class Inspectors : InspectorsEvents_Event, IEnumerable
    {
        private readonly NameSpace ns;
        internal readonly List<Inspector> List = new List<Inspector>();
        internal Inspector Activated;

        internal Inspectors(NameSpace ns) { this.ns = ns; }

        public event InspectorsEvents_NewInspectorEventHandler NewInspector;

        public Application Parent => ns.Application;
        public int Count => List.Count;
        public Inspector this[object Index] => List[Convert.ToInt32(Index) - 1];

        internal Inspector Active => Activated != null && List.Contains(Activated) ? Activated : List.LastOrDefault();

        /// <summary>A new inspector on Item, not yet displayed.</summary>
        public Inspector Add(object Item)
        {
            var inspector = new Inspector(ns, (ItemBase)Item);
            List.Add(inspector);
            NewInspector?.Invoke(inspector);
            return inspector;
        }

        internal Inspector For(ItemBase item) => List.Find(i => i.CurrentItem == item);

        public IEnumerator GetEnumerator() => List.ToArray().GetEnumerator();
    }

    public interface InspectorEvents_Event
    {
        event InspectorEvents_CloseEventHandler Close;
        event InspectorEvents_ActivateEventHandler Activate;
    }

    public interface _Inspector
    {
        CommandBars CommandBars { get; }
        string Caption { get; }
        object CurrentItem { get; }
        OlEditorType EditorType { get; }
        object WordEditor { get; }
        bool IsWordMail();
        void Activate();
        void Display(object Modal = null);
        void Close(OlInspectorClose SaveMode);
    }

    public class Inspector : _Inspector, InspectorEvents_Event
    {
        private readonly NameSpace ns;
        private readonly ItemBase item;
        private bool displayed;
        private InspectorEvents_CloseEventHandler close;
        private InspectorEvents_ActivateEventHandler activate;

        internal Inspector(NameSpace ns, ItemBase item)
        {
            this.ns = ns;
            this.item = item;
            CommandBars = StandardBars.ForInspector(this, item);
        }

        public CommandBars CommandBars { get; }
        public object CurrentItem => item;
        public NameSpace Session => ns;
        public Application Application => ns.Application;
        public OlObjectClass Class => OlObjectClass.olInspector;
        public string Caption => (item.Subject.Length > 0 ? item.Subject : "Untitled") + (item is PostItem ? " - Discussion" : " - Message");
        /// <summary>
        /// This stub only gives the HTML or plain text editor. An RTF body gets the text editor
        /// here, while Outlook also reports olEditorRTF and olEditorWord.
        /// </summary>
        public OlEditorType EditorType => item.BodyFormat == OlBodyFormat.olFormatHTML ? OlEditorType.olEditorHTML : OlEditorType.olEditorText;
        /// <summary>
        /// This stub always returns null. In Outlook this returns the Word document of the item
        /// when Word is the editor.
        /// </summary>
        public object WordEditor => null;

        /// <summary>
        /// This stub always returns false. In Outlook this is true when Word is the e-mail editor.
        /// </summary>
        public bool IsWordMail() => false;

        /// <summary>Shows the item (raising its Open event the first time; a cancel closes it).</summary>
        public void Display(object Modal = null)
        {
            // Modal is never read in this stub, and Display returns at once. In Outlook a true
            // value shows the inspector as a modal window.
            if (!displayed)
            {
                if (!item.RaiseOpen())
                {
                    CloseWindow();
                    return;
                }
                displayed = true;
            }
            Activate();
        }

        public void Activate()
        {
            ns.Inspectors.Activated = this;
            activate?.Invoke();
        }

        /// <summary>Raises the item's Close event (which may cancel), saves or drops its changes
        /// as SaveMode says, then closes the window.</summary>
        public void Close(OlInspectorClose SaveMode)
        {
            if (item.RaiseClose() && item.Conclude(SaveMode))
                CloseWindow();
        }

        internal void CloseWindow()
        {
            if (ns.Inspectors.List.Remove(this))
                close?.Invoke();
        }

        event InspectorEvents_CloseEventHandler InspectorEvents_Event.Close { add => close += value; remove => close -= value; }
        event InspectorEvents_ActivateEventHandler InspectorEvents_Event.Activate { add => activate += value; remove => activate -= value; }
    }

    /// <summary>Outlook's own menu bar and Standard toolbar for its windows.</summary>
    internal static class StandardBars
    {
        internal static CommandBars ForExplorer(NameSpace ns)
        {
            var bars = new CommandBars();
            CommandBar menu = Bar(bars, "Menu Bar", true, "&File", "&Edit", "&View", "&Go", "&Tools", "&Actions", "&Help");
            Button(Popup(menu, "&File").Controls, "&New Mail Message", 1757, () => NewMail(ns));
            Button(Popup(menu, "&Tools").Controls, "Send/Re&ceive", 37, () => ns.SyncObjects[1].Start());
            Button(Popup(menu, "&Tools").Controls, "&Options...", 522, null);
            CommandBar standard = Bar(bars, "Standard", false);
            Button(standard.Controls, "&New", 1757, () => NewMail(ns));
            Button(standard.Controls, "Send/Re&ceive", 37, () => ns.SyncObjects[1].Start());
            return bars;
        }

        internal static CommandBars ForInspector(Inspector inspector, ItemBase item)
        {
            var bars = new CommandBars();
            CommandBar menu = Bar(bars, "Menu Bar", true, "&File", "&Edit", "&View", "&Insert", "F&ormat", "&Tools", "&Actions", "&Help");
            Button(Popup(menu, "&File").Controls, "&Save", 3, item.Save);
            Button(Popup(menu, "&File").Controls, "&Close", 923, () => inspector.Close(OlInspectorClose.olPromptForSave));
            CommandBar standard = Bar(bars, "Standard", false);
            if (item is MailItem mail)
                Button(standard.Controls, "&Send", 2617, mail.Send);
            if (item is PostItem post)
                Button(standard.Controls, "&Post", 2617, post.Post);
            Button(standard.Controls, "&Save", 3, item.Save);
            return bars;
        }

        private static CommandBar Bar(CommandBars bars, string name, bool menuBar, params string[] popups)
        {
            CommandBar bar = bars.Add(name, MsoBarPosition.msoBarTop, menuBar, false);
            bar.BuiltIn = true;
            bar.Visible = true;
            foreach (string caption in popups)
            {
                CommandBarControl popup = bar.Controls.Add(MsoControlType.msoControlPopup);
                popup.Caption = caption;
                popup.BuiltIn = true;
            }
            return bar;
        }

        private static CommandBarPopup Popup(CommandBar bar, string caption) => (CommandBarPopup)bar.Controls[caption];

        private static void Button(CommandBarControls controls, string caption, int faceId, Action action)
        {
            var button = (CommandBarButton)controls.Add(MsoControlType.msoControlButton);
            button.Caption = caption;
            button.FaceId = faceId;
            button.BuiltIn = true;
            button.BuiltInAction = action;
        }

        private static void NewMail(NameSpace ns) => ((MailItem)ns.Application.CreateItem(OlItemType.olMailItem)).Display();
    }

    /// <summary>The dialogs Outlook itself shows: Select Folder and "save changes?".</summary>
    internal static class Dialogs
    {
        internal static MAPIFolder PickFolder(NameSpace ns)
        {
            using (var form = new Form { Text = "Select Folder", Width = 320, Height = 400, StartPosition = FormStartPosition.CenterScreen })
            {
                var tree = new TreeView { Dock = DockStyle.Fill, HideSelection = false };
                foreach (MAPIFolder root in ns.Roots)
                    tree.Nodes.Add(Node(root));
                tree.ExpandAll();
                var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 36 };
                var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
                var ok = new Button { Text = "OK", DialogResult = DialogResult.OK };
                buttons.Controls.AddRange(new Control[] { cancel, ok });
                form.Controls.Add(tree);
                form.Controls.Add(buttons);
                form.AcceptButton = ok;
                form.CancelButton = cancel;
                // Read while the window is open: Mono's TreeView forgets its selection once it closes.
                MAPIFolder picked = null;
                form.FormClosing += (s, e) => picked = tree.SelectedNode?.Tag as MAPIFolder;
                return form.ShowDialog() == DialogResult.OK ? picked : null;
            }
        }

        private static TreeNode Node(MAPIFolder folder)
        {
            var node = new TreeNode(folder.Name) { Tag = folder };
            foreach (MAPIFolder child in folder.Children)
                node.Nodes.Add(Node(child));
            return node;
        }

        /// <summary>True to save, false to drop the changes, null for Cancel.</summary>
        internal static bool? AskToSave(ItemBase item)
        {
            DialogResult answer = MessageBox.Show("Do you want to save changes to " + (item.Subject.Length > 0 ? item.Subject : "Untitled") + "?",
                "Microsoft Office Outlook", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning);
            return answer == DialogResult.Cancel ? (bool?)null : answer == DialogResult.Yes;
        }
    }
}
