/*
 * Stand-in for Outlook 2003's Application (Microsoft.Office.Interop.Outlook): the Application
 * interfaces, and ApplicationClass over a mailbox kept in one XML file (see NameSpace.cs).
 * Outlook runs once per user, so `new ApplicationClass()` attaches to the running one; the
 * constructor with a path opens that mailbox file and makes it the running one. Besides Outlook's
 * members, a host program playing Outlook's part uses: MailboxPath, Save() (the mailbox is also
 * written whenever an item or folder is saved), RaiseOptionsPagesAdd() for Tools > Options, and
 * Session.Offline for Work Offline.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;

namespace Microsoft.Office.Interop.Outlook
{
    public delegate void ApplicationEvents_11_ItemSendEventHandler(object Item, ref bool Cancel);
    public delegate void ApplicationEvents_11_NewMailEventHandler();
    public delegate void ApplicationEvents_11_OptionsPagesAddEventHandler(PropertyPages Pages);

    public interface _Application
    {
        Application Application { get; }
        NameSpace Session { get; }
        string Name { get; }
        string Version { get; }
        Explorers Explorers { get; }
        Inspectors Inspectors { get; }
        Microsoft.Office.Core.COMAddIns COMAddIns { get; }
        NameSpace GetNamespace(string Type);
        Explorer ActiveExplorer();
        Inspector ActiveInspector();
        object CreateItem(OlItemType ItemType);
        void Quit();
    }

    public interface ApplicationEvents_11_Event
    {
        event ApplicationEvents_11_ItemSendEventHandler ItemSend;
        event ApplicationEvents_11_NewMailEventHandler NewMail;
        event ApplicationEvents_11_OptionsPagesAddEventHandler OptionsPagesAdd;
    }

    public interface Application : _Application, ApplicationEvents_11_Event
    {
    }

    public class ApplicationClass : Application
    {
        private static NameSpace running;
        private readonly NameSpace ns;

        /// <summary>The mailbox file `new ApplicationClass()` opens when no Outlook runs:
        /// $OUTLOOK_MAILBOX, else Outlook/mailbox.xml in the user's application data.</summary>
        public static string DefaultMailboxPath { get; set; } = Environment.GetEnvironmentVariable("OUTLOOK_MAILBOX")
            ?? Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Outlook", "mailbox.xml");

        /// <summary>Attaches to the running Outlook, or starts one on DefaultMailboxPath.</summary>
        public ApplicationClass()
        {
            ns = running ?? (running = new NameSpace(this, DefaultMailboxPath));
        }

        /// <summary>Starts Outlook on the mailbox file at mailboxPath (made with the default
        /// folders when it does not exist yet).</summary>
        public ApplicationClass(string mailboxPath)
        {
            ns = running = new NameSpace(this, mailboxPath);
        }

        public Application Application => this;
        public NameSpace Session => ns;
        public string Name => "Outlook";
        public string Version => "11.0.8217";
        public Explorers Explorers => ns.Explorers;
        public Inspectors Inspectors => ns.Inspectors;
        public Microsoft.Office.Core.COMAddIns COMAddIns => ns.COMAddIns;
        public string MailboxPath => ns.Path;

        public NameSpace GetNamespace(string Type) => ns;

        public Explorer ActiveExplorer() => ns.Explorers.Active;

        public Inspector ActiveInspector() => ns.Inspectors.Active;

        public object CreateItem(OlItemType ItemType)
        {
            if (ItemType == OlItemType.olPostItem)
                return new PostItem(ns, ns.GetDefaultFolder(OlDefaultFolders.olFolderInbox));
            if (ItemType == OlItemType.olMailItem)
                return new MailItem(ns, ns.GetDefaultFolder(OlDefaultFolders.olFolderDrafts));
            throw new NotSupportedException("this Outlook makes mail and post items only");
        }

        /// <summary>Closes every window (open items are saved), writes the mailbox and stops.</summary>
        public void Quit()
        {
            foreach (Inspector inspector in ns.Inspectors) inspector.Close(OlInspectorClose.olSave);
            foreach (Explorer explorer in ns.Explorers) explorer.Close();
            ns.Write();
            if (running == ns) running = null;
        }

        /// <summary>Writes the mailbox file.</summary>
        public void Save() => ns.Write();

        /// <summary>What Tools > Options does: raises OptionsPagesAdd and gives back the pages
        /// the add-ins added, for the host to show.</summary>
        public PropertyPages RaiseOptionsPagesAdd()
        {
            var pages = new PropertyPages(this);
            ns.OptionsPagesAdd?.Invoke(pages);
            return pages;
        }

        public event ApplicationEvents_11_ItemSendEventHandler ItemSend { add => ns.ItemSend += value; remove => ns.ItemSend -= value; }
        public event ApplicationEvents_11_NewMailEventHandler NewMail { add => ns.NewMail += value; remove => ns.NewMail -= value; }
        public event ApplicationEvents_11_OptionsPagesAddEventHandler OptionsPagesAdd { add => ns.OptionsPagesAdd += value; remove => ns.OptionsPagesAdd -= value; }
    }

    public interface PropertyPage
    {
        bool Dirty { get; }
        void Apply();
        void GetPageInfo(ref string HelpFile, ref int HelpContext);
    }

    public interface PropertyPageSite
    {
        void OnStatusChange();
    }

    public class PropertyPages : IEnumerable
    {
        private readonly List<object> pages = new List<object>();
        private readonly List<string> titles = new List<string>();

        internal PropertyPages(Application parent) { Parent = parent; }

        public Application Parent { get; }
        public int Count => pages.Count;
        public object this[object Index] => pages[Convert.ToInt32(Index) - 1];

        /// <summary>The tab caption a page was added with (1-based, as Item).</summary>
        public string Title(int Index) => titles[Index - 1];

        public void Add(object Page, string Title)
        {
            pages.Add(Page);
            titles.Add(Title);
        }

        public void Remove(object Index)
        {
            int i = Convert.ToInt32(Index) - 1;
            pages.RemoveAt(i);
            titles.RemoveAt(i);
        }

        public IEnumerator GetEnumerator() => pages.ToArray().GetEnumerator();
    }
}
