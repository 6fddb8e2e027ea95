/*
 * Stand-in for Collaboration Data Objects 1.21 (CDO, cdo.dll; ProgId MAPI.Session): a session on
 * the running Outlook's profile, whose messages are read from the Outlook stand-in's mailbox.
 * A message's fields answer PR_URL_NAME, the item's Exchange URL path worked out from its folders
 * and subject.
 */
using System.Runtime.InteropServices;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace Interop.MAPI
{
    public class Session
    {
        internal const int NotFound = unchecked((int)0x8004010F), NotInitialized = unchecked((int)0x80040605);
        private Outlook.NameSpace profile;

        /// <summary>Logs on to the running Outlook's profile (the only one there is).</summary>
        public void Logon(object ProfileName = null, object ProfilePassword = null, object ShowDialog = null, object NewSession = null,
            object ParentWindow = null, object NoMail = null, object ProfileInfo = null)
        {
            profile = new Outlook.ApplicationClass().Session;
        }

        public void Logoff()
        {
            profile = null;
        }

        /// <summary>The message with that entry ID; a missing one fails with MAPI_E_NOT_FOUND.</summary>
        public Message GetMessage(object ID, object StoreID = null)
        {
            if (profile == null) throw Error("MAPI_E_NOT_INITIALIZED", NotInitialized);
            try
            {
                return new Message((Outlook.ItemBase)profile.GetItemFromID((string)ID, StoreID));
            }
            catch (COMException e) when (e.ErrorCode == NotFound)
            {
                throw Error("MAPI_E_NOT_FOUND", NotFound);
            }
        }

        internal static COMException Error(string name, int code) =>
            new COMException("[Collaboration Data Objects - [" + name + "(" + code.ToString("X8") + ")]]", code);
    }

    [ProgId("MAPI.Session")]
    public class SessionClass : Session
    {
    }

    public class Message
    {
        internal Message(Outlook.ItemBase item)
        {
            Item = item;
            Fields = new Fields(this);
        }

        internal Outlook.ItemBase Item { get; }
        public Fields Fields { get; }
    }

    public class Fields
    {
        /// <summary>PR_URL_NAME (PT_STRING8).</summary>
        internal const int PR_URL_NAME = 0x6707001E;
        private readonly Message message;

        internal Fields(Message message) { this.message = message; }

        /// <summary>The field with that property tag; one the message lacks fails with
        /// MAPI_E_NOT_FOUND.</summary>
        public Field this[object Index, object PropsetID = null]
        {
            get
            {
                long tag = Index is string ? 0 : System.Convert.ToInt64(Index);
                if (tag != PR_URL_NAME) throw Session.Error("MAPI_E_NOT_FOUND", Session.NotFound);
                return new Field { ID = PR_URL_NAME, Value = UrlName(message.Item) };
            }
        }

        /// <summary>The item's path below its store's top folder (for public folders, below All
        /// Public Folders), e.g. "/Team/Release 1/Subject.EML"; "/" in a name is "_xF8FF_".</summary>
        private static string UrlName(Outlook.ItemBase item)
        {
            string top = null;
            try
            {
                top = item.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olPublicFoldersAllPublicFolders).EntryID;
            }
            catch (COMException)
            {
            }
            string path = "/" + Escape(item.Subject) + ".EML";
            for (Outlook.MAPIFolder f = item.Parent; f.Parent is Outlook.MAPIFolder above && f.EntryID != top; f = above)
                path = "/" + Escape(f.Name) + path;
            return path;
        }

        private static string Escape(string name) => name.Replace("/", "_xF8FF_");
    }

    public class Field
    {
        public int ID { get; internal set; }
        public object Value { get; internal set; }
    }
}
