/*
 * Stand-in for Outlook 2003's MAPI NameSpace (Microsoft.Office.Interop.Outlook). It is also the
 * running Outlook's state: the mailbox loaded from and written to one XML file, the open windows,
 * the add-ins, the address book and Send/Receive. The file holds the owner, the address book
 * entries and two stores: "Mailbox - <owner>" (Inbox, Outbox, Sent Items, Deleted Items, Drafts,
 * Saved Items) and "Public Folders" (Favorites, All Public Folders), each folder with its views and
 * items. A missing file starts with those folders. Attachments are kept as files in the folder
 * "<mailbox>.files" beside it.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Xml.Linq;

namespace Microsoft.Office.Interop.Outlook
{
    public class NameSpace
    {
        internal const int NotFound = unchecked((int)0x8004010F);
        internal readonly string Path;
        internal readonly Explorers Explorers;
        internal readonly Inspectors Inspectors;
        internal readonly Microsoft.Office.Core.COMAddIns COMAddIns = new Microsoft.Office.Core.COMAddIns();
        internal readonly List<MAPIFolder> Roots = new List<MAPIFolder>();
        internal readonly List<string[]> AddressBook = new List<string[]>();
        internal string OwnerName, OwnerAddress;
        internal ApplicationEvents_11_ItemSendEventHandler ItemSend;
        internal ApplicationEvents_11_NewMailEventHandler NewMail;
        internal ApplicationEvents_11_OptionsPagesAddEventHandler OptionsPagesAdd;
        private readonly SyncObjects syncObjects;

        internal NameSpace(ApplicationClass application, string path)
        {
            Application = application;
            Path = System.IO.Path.GetFullPath(path);
            Explorers = new Explorers(this);
            Inspectors = new Inspectors(this);
            syncObjects = new SyncObjects(this);
            Load();
        }

        public Application Application { get; }
        public NameSpace Session => this;
        public object Parent => Application;
        public string Type => "MAPI";
        public OlObjectClass Class => OlObjectClass.olNamespace;
        public Folders Folders => new Folders(this, null);
        public SyncObjects SyncObjects => syncObjects;
        public AddressLists AddressLists => new AddressLists(this);

        /// <summary>Work Offline; the host's command sets it. Offline, sent mail waits in the
        /// Outbox for Send/Receive.</summary>
        public bool Offline { get; set; }

        public OlExchangeConnectionMode ExchangeConnectionMode => Offline ? OlExchangeConnectionMode.olOffline : OlExchangeConnectionMode.olOnline;

        public Recipient CurrentUser => new Recipient(this, null, OwnerName) { Address = OwnerAddress, Resolved = true };

        public Recipient CreateRecipient(string RecipientName) => new Recipient(this, null, RecipientName);

        /// <summary>
        /// Logon does nothing in this stub and ignores every argument. In Outlook it logs on to a
        /// MAPI profile and can show the profile dialog.
        /// </summary>
        public void Logon(object Profile = null, object Password = null, object ShowDialog = null, object NewSession = null)
        {
        }

        /// <summary>
        /// Logoff does nothing in this stub. In Outlook it ends the MAPI session.
        /// </summary>
        public void Logoff()
        {
        }

        public MAPIFolder GetDefaultFolder(OlDefaultFolders FolderType)
        {
            return AllFolders().FirstOrDefault(f => f.DefaultFolder == (int)FolderType)
                ?? throw new COMException("The default folder " + FolderType + " does not exist.", NotFound);
        }

        public MAPIFolder GetFolderFromID(string EntryIDFolder, object EntryIDStore = null)
        {
            // EntryIDStore is ignored here, so the search covers the folders of every store. In
            // Outlook the store ID picks the store to look in.
            return AllFolders().FirstOrDefault(f => f.EntryID == EntryIDFolder)
                ?? throw new COMException("The folder could not be found.", NotFound);
        }

        public object GetItemFromID(string EntryIDItem, object EntryIDStore = null)
        {
            // EntryIDStore is ignored here as well, so the search covers the items of all folders
            // in all stores.
            return AllFolders().SelectMany(f => f.ItemList).FirstOrDefault(i => i.EntryID == EntryIDItem)
                ?? throw new COMException("The item could not be found.", NotFound);
        }

        /// <summary>Shows the Select Folder dialog; null when cancelled.</summary>
        public MAPIFolder PickFolder() => Dialogs.PickFolder(this);

        internal IEnumerable<MAPIFolder> AllFolders() => Roots.SelectMany(r => r.SelfAndBelow());

        internal static string NewId() => Guid.NewGuid().ToString("N").ToUpperInvariant();

        internal string AttachmentDirectory => System.IO.Path.ChangeExtension(Path, ".files");

        /// <summary>Writes the mailbox: every folder, view and item as last saved.</summary>
        internal void Write()
        {
            var root = new XElement("mailbox", new XAttribute("owner", OwnerName), new XAttribute("address", OwnerAddress),
                AddressBook.Select(e => new XElement("entry", new XAttribute("name", e[0]), new XAttribute("address", e[1]))),
                Roots.Select(r => r.ToXml()));
            Directory.CreateDirectory(System.IO.Path.GetDirectoryName(Path));
            new XDocument(root).Save(Path);
        }

        private void Load()
        {
            if (File.Exists(Path))
            {
                XElement root = XDocument.Load(Path).Root;
                OwnerName = (string)root.Attribute("owner");
                OwnerAddress = (string)root.Attribute("address");
                foreach (XElement e in root.Elements("entry"))
                    AddressBook.Add(new[] { (string)e.Attribute("name"), (string)e.Attribute("address") });
                foreach (XElement f in root.Elements("folder"))
                    Roots.Add(MAPIFolder.FromXml(this, null, f));
                return;
            }
            OwnerName = Environment.UserName;
            OwnerAddress = Environment.UserName + "@localhost";
            AddressBook.Add(new[] { OwnerName, OwnerAddress });
            MAPIFolder mailbox = NewRoot("Mailbox - " + OwnerName);
            mailbox.AddFolder("Inbox", OlItemType.olMailItem, OlDefaultFolders.olFolderInbox);
            mailbox.AddFolder("Outbox", OlItemType.olMailItem, OlDefaultFolders.olFolderOutbox);
            mailbox.AddFolder("Sent Items", OlItemType.olMailItem, OlDefaultFolders.olFolderSentMail);
            mailbox.AddFolder("Deleted Items", OlItemType.olMailItem, OlDefaultFolders.olFolderDeletedItems);
            mailbox.AddFolder("Drafts", OlItemType.olMailItem, OlDefaultFolders.olFolderDrafts);
            mailbox.AddFolder("Saved Items", OlItemType.olMailItem, 0);
            MAPIFolder publicFolders = NewRoot("Public Folders");
            publicFolders.AddFolder("Favorites", OlItemType.olPostItem, 0);
            publicFolders.AddFolder("All Public Folders", OlItemType.olPostItem, OlDefaultFolders.olPublicFoldersAllPublicFolders);
        }

        private MAPIFolder NewRoot(string name)
        {
            var root = new MAPIFolder(this, null, name, OlItemType.olMailItem) { StoreId = NewId() };
            Roots.Add(root);
            return root;
        }

        /// <summary>Address book lookup by name, address or alias; else an SMTP address as typed.</summary>
        internal bool Resolve(string text, out string name, out string address)
        {
            text = (text ?? "").Trim();
            var angle = System.Text.RegularExpressions.Regex.Match(text, @"^(.*)<([^>]+@[^>]+)>$");
            if (angle.Success)
            {
                name = angle.Groups[1].Value.Trim().Trim('"');
                address = angle.Groups[2].Value.Trim();
                return true;
            }
            foreach (string[] e in AddressBook)
            {
                string alias = e[1].Split('@')[0];
                if (Same(e[0], text) || Same(e[1], text) || Same(alias, text))
                {
                    name = e[0];
                    address = e[1];
                    return true;
                }
            }
            name = text;
            address = text.Contains("@") ? text : "";
            return address.Length > 0;
        }

        internal static bool Same(string a, string b) => string.Equals(a, b, StringComparison.OrdinalIgnoreCase);
    }

    /// <summary>The address book: one list, the Global Address List.</summary>
    public class AddressLists : IEnumerable
    {
        private readonly AddressList[] lists;

        internal AddressLists(NameSpace ns) { lists = new[] { new AddressList(ns, "Global Address List") }; }

        public int Count => lists.Length;

        /// <summary>A 1-based position or a list name; null when there is no such list.</summary>
        public AddressList this[object Index] => Index is string name ? lists.FirstOrDefault(l => l.Name == name)
            : Convert.ToInt32(Index) >= 1 && Convert.ToInt32(Index) <= lists.Length ? lists[Convert.ToInt32(Index) - 1] : null;

        public IEnumerator GetEnumerator() => lists.GetEnumerator();
    }

    public class AddressList
    {
        internal AddressList(NameSpace ns, string name) { Name = name; }

        public string Name { get; }
    }

    public delegate void SyncObjectEvents_SyncStartEventHandler();
    public delegate void SyncObjectEvents_ProgressEventHandler(OlSyncState State, string Description, int Value, int Max);
    public delegate void SyncObjectEvents_OnErrorEventHandler(int Code, string Description);
    public delegate void SyncObjectEvents_SyncEndEventHandler();

    public interface SyncObjectEvents_Event
    {
        event SyncObjectEvents_SyncStartEventHandler SyncStart;
        event SyncObjectEvents_ProgressEventHandler Progress;
        event SyncObjectEvents_OnErrorEventHandler OnError;
        event SyncObjectEvents_SyncEndEventHandler SyncEnd;
    }

    public interface _SyncObject
    {
        string Name { get; }
        void Start();
        void Stop();
    }

    public interface SyncObject : _SyncObject, SyncObjectEvents_Event
    {
    }

    public class SyncObjects : IEnumerable
    {
        private readonly SyncObject[] all;

        internal SyncObjects(NameSpace ns) { all = new SyncObject[] { new SyncObjectClass(ns, "All Accounts") }; }

        public int Count => all.Length;
        public SyncObject this[object Index] => Index is string name ? all.First(s => s.Name == name) : all[Convert.ToInt32(Index) - 1];
        public IEnumerator GetEnumerator() => all.GetEnumerator();
    }

    /// <summary>Send/Receive: sends what waits in the Outbox, raising SyncStart, Progress,
    /// OnError (when working offline) and SyncEnd.</summary>
    public class SyncObjectClass : SyncObject
    {
        private readonly NameSpace ns;

        internal SyncObjectClass(NameSpace ns, string name)
        {
            this.ns = ns;
            Name = name;
        }

        public string Name { get; }
        public event SyncObjectEvents_SyncStartEventHandler SyncStart;
        public event SyncObjectEvents_ProgressEventHandler Progress;
        public event SyncObjectEvents_OnErrorEventHandler OnError;
        public event SyncObjectEvents_SyncEndEventHandler SyncEnd;

        public void Start()
        {
            SyncStart?.Invoke();
            if (ns.Offline)
                OnError?.Invoke(unchecked((int)0x8004011D), "Outlook is working offline: the server is not available.");
            else
            {
                List<MailItem> waiting = ns.GetDefaultFolder(OlDefaultFolders.olFolderOutbox).ItemList.OfType<MailItem>().ToList();
                Progress?.Invoke(OlSyncState.olSyncStarted, "Sending", 0, waiting.Count);
                for (int i = 0; i < waiting.Count; i++)
                {
                    waiting[i].Deliver();
                    Progress?.Invoke(OlSyncState.olSyncStarted, "Sending", i + 1, waiting.Count);
                }
            }
            Progress?.Invoke(OlSyncState.olSyncStopped, "Completed", 1, 1);
            SyncEnd?.Invoke();
        }

        /// <summary>
        /// Stop does nothing in this stub, because Start runs to its end before it returns. In
        /// Outlook, Stop halts a Send/Receive that is still running.
        /// </summary>
        public void Stop()
        {
        }
    }
}
