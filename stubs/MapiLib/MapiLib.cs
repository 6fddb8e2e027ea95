/*
 * Stand-in for MapiLib, a managed Extended MAPI library: the session of the running Outlook
 * (its stores, items, attachments and current user), read from the Outlook stand-in's mailbox,
 * and MAPI's property tags with their MAPI values.
 */
using System;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using Microsoft.Office.Interop.Outlook;

namespace MapiLib
{
    public class MapiException : Exception
    {
        public MapiException(string message) : base(message) { }

        public MapiException(string message, Exception inner) : base(message, inner) { }
    }

    public class Logger
    {
        public enum LoggerLevel { LvError, LvInfo, LvWarning, LvMeta, LvDebug }
    }

    public enum MapiPropTags : uint
    {
        PT_SYSTIME = 0x0040, PT_STRING8 = 0x001E, PT_MV_FLAG = 0x1000,
        PR_IMPORTANCE = 0x00170003, PR_MESSAGE_CLASS = 0x001A001E, PR_SUBJECT = 0x0037001E,
        PR_SENDER_NAME = 0x0C1A001E, PR_SENDER_EMAIL_ADDRESS = 0x0C1F001E,
        PR_DISPLAY_BCC = 0x0E02001E, PR_DISPLAY_CC = 0x0E03001E, PR_DISPLAY_TO = 0x0E04001E,
        PR_MESSAGE_DELIVERY_TIME = 0x0E060040, PR_MESSAGE_FLAGS = 0x0E070003, PR_MESSAGE_SIZE = 0x0E080003,
        PR_PARENT_ENTRYID = 0x0E090102, PR_HASATTACH = 0x0E1B000B, PR_NORMALIZED_SUBJECT = 0x0E1D001E,
        PR_STORE_ENTRYID = 0x0FFB0102, PR_ENTRYID = 0x0FFF0102, PR_BODY = 0x1000001E,
        PR_CREATION_TIME = 0x30070040, PR_LAST_MODIFICATION_TIME = 0x30080040, PR_DISPLAY_NAME = 0x3001001E,
        PR_OFFICE_TELEPHONE_NUMBER = 0x3A08001E, PR_HOME_TELEPHONE_NUMBER = 0x3A09001E,
        PR_COMPANY_NAME = 0x3A16001E, PR_TITLE = 0x3A17001E, PR_CELLULAR_TELEPHONE_NUMBER = 0x3A1C001E
    }

    public enum MapiNamedProperty
    {
        PidLidEmail1EmailAddress, PidLidEmail2EmailAddress, PidLidEmail3EmailAddress, PidLidCategories,
        PidLidWorkAddress, PidLidHomeAddress, PidLidOtherAddress, PidLidAppointmentStartWhole
    }

    /// <summary>The MAPI session of the running Outlook (its profile and mailbox).</summary>
    public class MapiSession
    {
        private static MapiSession current;

        public static MapiSession CurrentSession => current ?? (current = new MapiSession());

        public static void Cleanup() => current = null;

        private static NameSpace Outlook => new ApplicationClass().Session;

        /// <summary>
        /// In this stub this is a fixed name, whatever profile the running Outlook uses; a real
        /// MAPI session reports its own profile's name.
        /// </summary>
        public string CurrentProfileName => "Outlook";
        public string CurrentUserName => Outlook.CurrentUser.Name;
        public string CurrentUserEmail => Outlook.CurrentUser.Address;

        /// <summary>The item, or null when the store holds no item with that entry ID.</summary>
        public MapiItem GetItemFromId(string storeId, string entryId)
        {
            try
            {
                return new MapiItem((ItemBase)Outlook.GetItemFromID(entryId, storeId));
            }
            catch (COMException)
            {
                return null;
            }
        }

        public MapiStore GetStoreFromId(string storeId)
        {
            MAPIFolder root = Outlook.Folders.Cast<MAPIFolder>().FirstOrDefault(f => f.StoreID == storeId);
            return root == null ? throw new MapiException("MAPI_E_NOT_FOUND: no store " + storeId) : new MapiStore(root);
        }

        public void ReleaseStore(MapiStore store)
        {
        }

        /// <summary>The property tag of a named property: its ID from the named range 0x8000 up.</summary>
        public uint LookupNamedProperty(string storeId, MapiNamedProperty property) => (0x8000u + (uint)property) << 16;
    }

    public class MapiStore
    {
        internal MapiStore(MAPIFolder root) { Root = root; }

        public MAPIFolder Root { get; }
    }

    public class MapiItem : IDisposable
    {
        private readonly ItemBase item;

        internal MapiItem(ItemBase item) { this.item = item; }

        private MailItem Mail => item as MailItem;

        public string Body => item.Body;
        public string SenderName => item.SenderName;
        public string SenderSmtpAddress => item.SenderEmailAddress;
        public string To => Mail?.To ?? "";
        public string Cc => Mail?.CC ?? "";
        public string Bcc => Mail?.BCC ?? "";

        /// <summary>The attachments; the flags only tune what a MAPI library reads ahead.</summary>
        public MapiAttachment[] get_Attachments(int flags) =>
            item.Attachments.Cast<Attachment>().Select(a => new MapiAttachment(a)).ToArray();

        public void Dispose()
        {
        }
    }

    public class MapiAttachment
    {
        private readonly Attachment attachment;

        internal MapiAttachment(Attachment attachment) { this.attachment = attachment; }

        public string Name => attachment.DisplayName;
        public string Filename => attachment.FileName;
        public string Extension => Path.GetExtension(attachment.FileName).TrimStart('.');

        /// <summary>The attached file's contents as text.</summary>
        public string Body
        {
            get
            {
                string copy = Path.GetTempFileName();
                try
                {
                    attachment.SaveAsFile(copy);
                    return File.ReadAllText(copy);
                }
                finally
                {
                    File.Delete(copy);
                }
            }
        }
    }
}
