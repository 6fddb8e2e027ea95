/*
 * Stand-in for Outlook 2003's folders (Microsoft.Office.Interop.Outlook): MAPIFolder, Folders,
 * Items (with Find/Restrict filters such as "[Subject]='x' AND [UnRead]=True", and Sort) and the
 * folder views. Folder changes are written to the mailbox file at once, as a store does; ItemAdd
 * comes from the message loop, after the call that added the item.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;
using System.Xml.Linq;

namespace Microsoft.Office.Interop.Outlook
{
    public class MAPIFolder
    {
        internal readonly NameSpace ns;
        internal MAPIFolder parent;
        internal string StoreId;
        internal int DefaultFolder;
        internal readonly List<MAPIFolder> Children = new List<MAPIFolder>();
        internal readonly List<ItemBase> ItemList = new List<ItemBase>();
        internal readonly List<View> ViewList = new List<View>();
        internal string CurrentViewName = "Messages";
        internal ItemsEvents_ItemAddEventHandler ItemAdd;
        internal ItemsEvents_ItemChangeEventHandler ItemChange;
        internal ItemsEvents_ItemRemoveEventHandler ItemRemove;
        private string name, description = "";
        private bool inAppFolderSyncObject;

        internal MAPIFolder(NameSpace ns, MAPIFolder parent, string name, OlItemType itemType)
        {
            this.ns = ns;
            this.parent = parent;
            this.name = name;
            DefaultItemType = itemType;
            EntryID = NameSpace.NewId();
            ViewList.Add(new View(this, "Messages", OlViewType.olTableView, OlViewSaveOption.olViewSaveOptionThisFolderEveryone, null));
        }

        public string EntryID { get; private set; }
        public string StoreID => parent == null ? StoreId : parent.StoreID;
        public object Parent => (object)parent ?? ns;
        public NameSpace Session => ns;
        public Application Application => ns.Application;
        public OlObjectClass Class => OlObjectClass.olFolder;
        public OlItemType DefaultItemType { get; private set; }
        public string DefaultMessageClass => DefaultItemType == OlItemType.olPostItem ? "IPM.Post" : "IPM.Note";
        public string FullFolderPath => parent == null ? @"\\" + name : parent.FullFolderPath + @"\" + name;
        public string FolderPath => FullFolderPath;
        public int UnReadItemCount => ItemList.Count(i => i.UnRead);
        public Folders Folders => new Folders(ns, this);
        public Items Items => new Items(this, null);
        public Views Views => new Views(this);
        public View CurrentView => ViewList.Find(v => v.Name == CurrentViewName) ?? ViewList.FirstOrDefault();

        public string Name
        {
            get => name;
            set
            {
                if (Siblings().Any(f => f != this && NameSpace.Same(f.name, value)))
                    throw new COMException("A folder named " + value + " exists already.");
                name = value;
                ns.Write();
            }
        }

        public string Description { get => description; set { description = value ?? ""; ns.Write(); } }
        public bool InAppFolderSyncObject { get => inAppFolderSyncObject; set { inAppFolderSyncObject = value; ns.Write(); } }

        /// <summary>Opens the folder in a new explorer window.</summary>
        public void Display() => ns.Explorers.Add(this).Display();

        public Explorer GetExplorer(object DisplayMode = null) => ns.Explorers.Add(this);

        /// <summary>Moves the folder into Deleted Items; inside Deleted Items it is removed.</summary>
        public void Delete()
        {
            if (parent == null || DefaultFolder != 0)
                throw new COMException("Cannot delete this folder.");
            MAPIFolder deleted = ns.GetDefaultFolder(OlDefaultFolders.olFolderDeletedItems);
            if (SelfAndParents().Contains(deleted))
            {
                parent.Children.Remove(this);
                ns.Write();
            }
            else
                MoveTo(deleted);
        }

        public void MoveTo(MAPIFolder DestinationFolder)
        {
            if (DestinationFolder.SelfAndParents().Contains(this))
                throw new COMException("Cannot move a folder into itself.");
            parent.Children.Remove(this);
            parent = DestinationFolder;
            DestinationFolder.Children.Add(this);
            ns.Write();
        }

        public override string ToString() => name;

        internal MAPIFolder AddFolder(string folderName, OlItemType itemType, OlDefaultFolders defaultFolder)
        {
            if (Children.Any(f => NameSpace.Same(f.name, folderName)))
                throw new COMException("A folder named " + folderName + " exists already.");
            var folder = new MAPIFolder(ns, this, folderName, itemType) { DefaultFolder = (int)defaultFolder };
            Children.Add(folder);
            return folder;
        }

        internal IEnumerable<MAPIFolder> SelfAndBelow() => new[] { this }.Concat(Children.SelectMany(c => c.SelfAndBelow()));

        internal IEnumerable<MAPIFolder> SelfAndParents()
        {
            for (MAPIFolder f = this; f != null; f = f.parent)
                yield return f;
        }

        private IEnumerable<MAPIFolder> Siblings() => parent == null ? ns.Roots : parent.Children;

        /// <summary>Raises ItemAdd as Outlook does: once the call that added the item has returned,
        /// from the window's message loop (at once where the thread has none), for an item still
        /// in the folder then.</summary>
        internal void Added(ItemBase item)
        {
            System.Threading.SynchronizationContext loop = System.Threading.SynchronizationContext.Current;
            if (loop == null)
                ItemAdd?.Invoke(item);
            else
                loop.Post(_ => { if (item.folder == this && item.Stored) ItemAdd?.Invoke(item); }, null);
        }

        internal XElement ToXml()
        {
            return new XElement("folder",
                new XAttribute("name", name), new XAttribute("id", EntryID),
                StoreId == null ? null : new XAttribute("store", StoreId),
                new XAttribute("default", DefaultFolder), new XAttribute("itemtype", (int)DefaultItemType),
                new XAttribute("description", description), new XAttribute("sync", inAppFolderSyncObject),
                new XAttribute("view", CurrentViewName),
                ViewList.Select(v => v.ToXml()),
                ItemList.Select(i => i.SavedXml),
                Children.Select(c => c.ToXml()));
        }

        internal static MAPIFolder FromXml(NameSpace ns, MAPIFolder parent, XElement e)
        {
            var folder = new MAPIFolder(ns, parent, (string)e.Attribute("name"), (OlItemType)(int)e.Attribute("itemtype"))
            {
                EntryID = (string)e.Attribute("id"),
                StoreId = (string)e.Attribute("store"),
                DefaultFolder = (int)e.Attribute("default"),
                description = (string)e.Attribute("description") ?? "",
                inAppFolderSyncObject = (bool?)e.Attribute("sync") ?? false,
                CurrentViewName = (string)e.Attribute("view") ?? "Messages",
            };
            folder.ViewList.Clear();
            foreach (XElement v in e.Elements("view"))
                folder.ViewList.Add(View.FromXml(folder, v));
            foreach (XElement i in e.Elements("item"))
                folder.ItemList.Add(ItemBase.FromXml(ns, folder, i));
            foreach (XElement c in e.Elements("folder"))
                folder.Children.Add(FromXml(ns, folder, c));
            return folder;
        }
    }

    public interface _Folders
    {
        int Count { get; }
        MAPIFolder this[object Index] { get; }
        MAPIFolder Add(string Name, object Type = null);
        MAPIFolder GetFirst();
        MAPIFolder GetNext();
        MAPIFolder GetLast();
        MAPIFolder GetPrevious();
        void Remove(int Index);
    }

    /// <summary>The subfolders of a folder (or the stores, at the top); each object keeps its own
    /// GetFirst/GetNext position.</summary>
    public class Folders : _Folders, IEnumerable
    {
        private readonly NameSpace ns;
        private readonly MAPIFolder owner;
        private int position = -1;

        internal Folders(NameSpace ns, MAPIFolder owner)
        {
            this.ns = ns;
            this.owner = owner;
        }

        private List<MAPIFolder> List => owner == null ? ns.Roots : owner.Children;

        public object Parent => (object)owner ?? ns;
        public int Count => List.Count;

        /// <summary>A 1-based position or a folder name.</summary>
        public MAPIFolder this[object Index]
        {
            get
            {
                MAPIFolder found = Index is string name
                    ? List.Find(f => NameSpace.Same(f.Name, name))
                    : Convert.ToInt32(Index) >= 1 && Convert.ToInt32(Index) <= List.Count ? List[Convert.ToInt32(Index) - 1] : null;
                return found ?? throw new COMException("The folder " + Index + " could not be found.", NameSpace.NotFound);
            }
        }

        /// <summary>Type is an OlDefaultFolders value saying what the folder holds (mail if left out).</summary>
        public MAPIFolder Add(string Name, object Type = null)
        {
            if (owner == null) throw new COMException("Cannot add a store.");
            // When Type is left out, this stub makes a mail folder whatever the parent holds,
            // unlike Outlook, which gives the new folder the same item type as the folder it is
            // created in. Any given value other than olPublicFoldersAllPublicFolders also ends up
            // as a mail folder here, so olFolderCalendar, olFolderContacts or olFolderTasks do not
            // make a calendar, contacts or task folder, as they do in Outlook.
            var kind = Type is OlDefaultFolders d ? d : Type == null || Type is System.Reflection.Missing ? OlDefaultFolders.olFolderInbox : (OlDefaultFolders)Convert.ToInt32(Type);
            MAPIFolder folder = owner.AddFolder(Name, kind == OlDefaultFolders.olPublicFoldersAllPublicFolders ? OlItemType.olPostItem : OlItemType.olMailItem, 0);
            ns.Write();
            return folder;
        }

        public void Remove(int Index) => this[Index].Delete();

        public MAPIFolder GetFirst() => At(position = 0);
        public MAPIFolder GetNext() => At(++position);
        public MAPIFolder GetLast() => At(position = List.Count - 1);
        public MAPIFolder GetPrevious() => At(--position);

        private MAPIFolder At(int i) => i >= 0 && i < List.Count ? List[i] : null;

        public IEnumerator GetEnumerator() => List.ToArray().GetEnumerator();
    }

    public delegate void ItemsEvents_ItemAddEventHandler(object Item);
    public delegate void ItemsEvents_ItemChangeEventHandler(object Item);
    public delegate void ItemsEvents_ItemRemoveEventHandler();

    public interface ItemsEvents_Event
    {
        event ItemsEvents_ItemAddEventHandler ItemAdd;
        event ItemsEvents_ItemChangeEventHandler ItemChange;
        event ItemsEvents_ItemRemoveEventHandler ItemRemove;
    }

    public interface _Items
    {
        int Count { get; }
        object this[object Index] { get; }
        object Add(object Type = null);
        object Find(string Filter);
        object FindNext();
        object GetFirst();
        object GetNext();
        object GetLast();
        object GetPrevious();
        Items Restrict(string Filter);
        void Sort(string Property, object Descending = null);
        void Remove(int Index);
    }

    /// <summary>A view of a folder's items, perhaps restricted and sorted. The events are the
    /// folder's, whichever Items object they are hooked on.</summary>
    public class Items : _Items, ItemsEvents_Event, IEnumerable
    {
        private readonly MAPIFolder folder;
        private readonly Func<ItemBase, bool> restriction;
        private string sortProperty;
        private bool descending;
        private List<ItemBase> walk;
        private int position;

        internal Items(MAPIFolder folder, Func<ItemBase, bool> restriction)
        {
            this.folder = folder;
            this.restriction = restriction;
        }

        public object Parent => folder;
        public OlObjectClass Class => OlObjectClass.olItems;
        /// <summary>
        /// IncludeRecurrences is only stored in this stub and never changes Count, the indexer or
        /// enumeration, unlike Outlook, where setting it on a collection sorted by Start makes each
        /// occurrence of a recurring appointment appear as its own item.
        /// </summary>
        public bool IncludeRecurrences { get; set; }
        public int Count => List().Count;

        /// <summary>A 1-based position or a subject.</summary>
        public object this[object Index]
        {
            get
            {
                List<ItemBase> list = List();
                ItemBase found = Index is string subject
                    ? list.Find(i => i.Subject == subject)
                    : Convert.ToInt32(Index) >= 1 && Convert.ToInt32(Index) <= list.Count ? list[Convert.ToInt32(Index) - 1] : null;
                return found ?? throw new COMException("The item " + Index + " could not be found.", NameSpace.NotFound);
            }
        }

        /// <summary>A new, unsaved item that Save puts in this folder: an OlItemType or a message class.</summary>
        public object Add(object Type = null)
        {
            string messageClass = Type as string;
            bool post = messageClass != null ? messageClass.StartsWith("IPM.Post")
                : Type == null || Type is System.Reflection.Missing ? folder.DefaultItemType == OlItemType.olPostItem
                : Convert.ToInt32(Type) == (int)OlItemType.olPostItem;
            // Only mail and post items can be made in this stub. Any other OlItemType, such as
            // olAppointmentItem, olContactItem or olTaskItem, throws NotSupportedException, unlike
            // Outlook, which returns a new item of that kind.
            if (!post && messageClass == null && Type != null && !(Type is System.Reflection.Missing) && Convert.ToInt32(Type) != (int)OlItemType.olMailItem)
                throw new NotSupportedException("this Outlook makes mail and post items only");
            ItemBase item = post ? (ItemBase)new PostItem(folder.ns, folder) : new MailItem(folder.ns, folder);
            if (messageClass != null) item.MessageClass = messageClass;
            return item;
        }

        public object GetFirst() { walk = List(); return At(position = 0); }
        public object GetNext() => walk == null ? GetFirst() : At(++position);
        public object GetLast() { walk = List(); return At(position = walk.Count - 1); }
        public object GetPrevious() => walk == null ? GetLast() : At(--position);

        public object Find(string Filter)
        {
            walk = List().Where(ItemFilter.Parse(Filter)).ToList();
            return At(position = 0);
        }

        public object FindNext() => walk == null ? null : At(++position);

        public Items Restrict(string Filter)
        {
            Func<ItemBase, bool> test = ItemFilter.Parse(Filter);
            return new Items(folder, restriction == null ? test : i => restriction(i) && test(i)) { sortProperty = sortProperty, descending = descending };
        }

        public void Sort(string Property, object Descending = null)
        {
            sortProperty = Property.Trim().Trim('[', ']');
            descending = Descending != null && !(Descending is System.Reflection.Missing) && Convert.ToBoolean(Descending);
        }

        /// <summary>Deletes the item at the 1-based position for good.</summary>
        public void Remove(int Index) => ((ItemBase)this[Index]).Remove();

        public IEnumerator GetEnumerator() => List().GetEnumerator();

        public event ItemsEvents_ItemAddEventHandler ItemAdd { add => folder.ItemAdd += value; remove => folder.ItemAdd -= value; }
        public event ItemsEvents_ItemChangeEventHandler ItemChange { add => folder.ItemChange += value; remove => folder.ItemChange -= value; }
        public event ItemsEvents_ItemRemoveEventHandler ItemRemove { add => folder.ItemRemove += value; remove => folder.ItemRemove -= value; }

        private object At(int i) => walk != null && i >= 0 && i < walk.Count ? walk[i] : null;

        private List<ItemBase> List()
        {
            IEnumerable<ItemBase> items = restriction == null ? folder.ItemList : folder.ItemList.Where(restriction);
            if (sortProperty != null)
            {
                var byValue = Comparer<object>.Create((a, b) => a == null ? (b == null ? 0 : -1) : b == null ? 1 : Comparer.Default.Compare(a, b));
                items = descending ? items.OrderByDescending(i => i.GetValue(sortProperty), byValue) : items.OrderBy(i => i.GetValue(sortProperty), byValue);
            }
            return items.ToList();
        }
    }

    /// <summary>Outlook's item filters: [Property] op value, joined by AND, OR and NOT, with
    /// brackets; values in quotes, numbers, dates or True/False.</summary>
    internal static class ItemFilter
    {
        public static Func<ItemBase, bool> Parse(string filter)
        {
            var tokens = Regex.Matches(filter, @"\s*(\[[^\]]+\]|'(?:[^']|'')*'|""[^""]*""|<>|<=|>=|[=<>()]|[^\s=<>()]+)")
                .Cast<Match>().Select(m => m.Groups[1].Value).ToList();
            int at = 0;
            Func<ItemBase, bool> result = Or(tokens, ref at);
            if (at != tokens.Count) throw new COMException("Cannot parse condition: " + filter);
            return result;
        }

        private static Func<ItemBase, bool> Or(List<string> t, ref int at)
        {
            Func<ItemBase, bool> left = And(t, ref at);
            while (at < t.Count && NameSpace.Same(t[at], "OR"))
            {
                at++;
                Func<ItemBase, bool> l = left, r = And(t, ref at);
                left = i => l(i) || r(i);
            }
            return left;
        }

        private static Func<ItemBase, bool> And(List<string> t, ref int at)
        {
            Func<ItemBase, bool> left = Not(t, ref at);
            while (at < t.Count && NameSpace.Same(t[at], "AND"))
            {
                at++;
                Func<ItemBase, bool> l = left, r = Not(t, ref at);
                left = i => l(i) && r(i);
            }
            return left;
        }

        private static Func<ItemBase, bool> Not(List<string> t, ref int at)
        {
            if (at < t.Count && NameSpace.Same(t[at], "NOT"))
            {
                at++;
                Func<ItemBase, bool> inner = Not(t, ref at);
                return i => !inner(i);
            }
            if (at < t.Count && t[at] == "(")
            {
                at++;
                Func<ItemBase, bool> inner = Or(t, ref at);
                if (at >= t.Count || t[at++] != ")") throw new COMException("Cannot parse condition: missing )");
                return inner;
            }
            if (at + 2 >= t.Count) throw new COMException("Cannot parse condition.");
            string property = t[at].Trim('[', ']'), op = t[at + 1], literal = t[at + 2];
            at += 3;
            if (literal.StartsWith("'")) literal = literal.Substring(1, literal.Length - 2).Replace("''", "'");
            else if (literal.StartsWith("\"")) literal = literal.Substring(1, literal.Length - 2);
            return i => Test(Compare(i.GetValue(property), literal), op);
        }

        private static bool Test(int c, string op)
        {
            switch (op)
            {
                case "=": return c == 0;
                case "<>": return c != 0;
                case "<": return c < 0;
                case ">": return c > 0;
                case "<=": return c <= 0;
                case ">=": return c >= 0;
                default: throw new COMException("Cannot parse condition: operator " + op);
            }
        }

        private static int Compare(object value, string literal)
        {
            switch (value)
            {
                case DateTime d:
                    return d.CompareTo(DateTime.Parse(literal, CultureInfo.CurrentCulture));
                case bool b:
                    return b == (NameSpace.Same(literal, "True") || literal == "-1" || literal == "1") ? 0 : 1;
                case string s:
                    return string.Compare(s, literal, StringComparison.OrdinalIgnoreCase);
                case null:
                    return literal.Length == 0 ? 0 : -1;
                default:
                    return Convert.ToDouble(value).CompareTo(double.Parse(literal, CultureInfo.InvariantCulture));
            }
        }
    }

    public class View
    {
        private readonly MAPIFolder folder;
        private string xml;

        internal View(MAPIFolder folder, string name, OlViewType type, OlViewSaveOption saveOption, string xml)
        {
            this.folder = folder;
            Name = name;
            ViewType = type;
            SaveOption = saveOption;
            this.xml = xml ?? "<view type=\"" + new[] { "table", "card", "calendar", "icon", "timeline" }[(int)type]
                + "\"><viewname>" + System.Security.SecurityElement.Escape(name) + "</viewname>"
                + "<column><heading>From</heading><prop>urn:schemas:httpmail:fromname</prop></column>"
                + "<column><heading>Subject</heading><prop>urn:schemas:httpmail:subject</prop></column>"
                + "<column><heading>Received</heading><prop>urn:schemas:httpmail:datereceived</prop></column></view>";
        }

        public string Name { get; }
        public OlViewType ViewType { get; }
        public OlViewSaveOption SaveOption { get; }
        public object Parent => folder;
        /// <summary>
        /// Standard is fixed at false in this stub, even for the built-in "Messages" view that each
        /// folder starts with, unlike Outlook, which reports true for its built-in views.
        /// </summary>
        public bool Standard => false;

        /// <summary>The view's definition; only well-formed XML is taken.</summary>
        public string XML
        {
            get => xml;
            set
            {
                XDocument.Parse(value);
                xml = value;
            }
        }

        /// <summary>Makes this the folder's current view; explorers showing the folder switch to it.</summary>
        public void Apply()
        {
            folder.CurrentViewName = Name;
            folder.ns.Write();
            foreach (Explorer explorer in folder.ns.Explorers)
                if (explorer.CurrentFolder == folder) explorer.RaiseViewSwitch();
        }

        public void Save() => folder.ns.Write();

        /// <summary>Removes the view; a folder that showed it shows its standard view again.</summary>
        public void Delete()
        {
            folder.ViewList.Remove(this);
            if (folder.CurrentViewName == Name) folder.CurrentViewName = "Messages";
            folder.ns.Write();
        }

        internal XElement ToXml() => new XElement("view", new XAttribute("name", Name), new XAttribute("type", (int)ViewType),
            new XAttribute("save", (int)SaveOption), xml);

        internal static View FromXml(MAPIFolder folder, XElement e) => new View(folder, (string)e.Attribute("name"),
            (OlViewType)(int)e.Attribute("type"), (OlViewSaveOption)(int)e.Attribute("save"), e.Value);
    }

    public class Views : IEnumerable
    {
        private readonly MAPIFolder folder;

        internal Views(MAPIFolder folder) { this.folder = folder; }

        public object Parent => folder;
        public int Count => folder.ViewList.Count;

        /// <summary>A 1-based position or a view name; null when there is none.</summary>
        public View this[object Index] => Index is string name ? folder.ViewList.Find(v => v.Name == name)
            : Convert.ToInt32(Index) >= 1 && Convert.ToInt32(Index) <= Count ? folder.ViewList[Convert.ToInt32(Index) - 1] : null;

        public View Add(string Name, OlViewType ViewType, OlViewSaveOption SaveOption = OlViewSaveOption.olViewSaveOptionThisFolderEveryone)
        {
            if (this[Name] != null) throw new COMException("A view named " + Name + " exists already.");
            var view = new View(folder, Name, ViewType, SaveOption, null);
            folder.ViewList.Add(view);
            return view;
        }

        public void Remove(object Index) => (this[Index] ?? throw new COMException("The view " + Index + " could not be found.", NameSpace.NotFound)).Delete();

        public IEnumerator GetEnumerator() => folder.ViewList.ToArray().GetEnumerator();
    }
}
