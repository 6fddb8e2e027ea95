/*
 * Builds a read-only snapshot of one mail-store item from a row of a messaging table, using a
 * Properties object to pull each named column out of the row. The constructor reads every cheap
 * field at once and uses the message class to decide which dates and address fields apply. After
 * that, the properties only return or format those stored values. The body and the attachment list
 * are not taken from the row: they are fetched on demand by reopening the item through the current
 * MapiSession with the stored store and entry IDs, so both IDs must have been read for those
 * members to work.
 */
using System;
using CYVETO.Framework.VSTO.Outlook.Core.Objects;

namespace CYVETO.Framework.VSTO.Outlook.Core.MAPI
{
    /// <summary>
    /// Nothing changes after construction except the cached body; every public member is a getter.
    /// </summary>
    public class MAPIItem : Core.Objects.IItem
    {
        private string _bcc;
        /// <summary>
        /// Null means the body has not been fetched yet; Body replaces it with a string, possibly
        /// empty, on first access and never fetches it again.
        /// </summary>
        private string _body;
        private string[] _categories;
        private string _cc;
        private string _companyName;
        private DateTime _creationTimeUtc;
        private DateTime _deliveryTimeUtc;
        private string _displayName;
        private DateTime _displayTimeUtc;
        /// <summary>
        /// Always three slots filled by the constructor; any slot may be null or empty, and Combine
        /// skips such slots.
        /// </summary>
        private string[] _emailAddrs;
        /// <summary>
        /// Together with _storeEntryId, this is the pair that Body, Attachments and AttachmentInfo
        /// use to reopen the item in the store.
        /// </summary>
        private string _entryId;
        private bool _hasAttachments;
        /// <summary>
        /// Raw integer from the row; Importance maps it to an Outlook importance value.
        /// </summary>
        private int _importance;
        private int _flagIcon;
        private string _messageClass;
        private DateTime _modificationTimeUtc;
        /// <summary>
        /// Kept only for the Body getter.
        /// </summary>
        private NameSpace _nsObj;
        private string _parent;
        private string[] _phoneNumbers;
        private string _sender;
        private string _senderEmail;
        private int _size;
        private string _storeEntryId;
        private string[] _streetAddresses;
        private string _subject;
        private string _title;
        private string _to;

        public IAttachment[] Attachments
        {
            get
            {
                try
                {
                    // The item is opened afresh on every access, so each call builds a new set of
                    // wrappers; the opened item is disposed when this block ends.
                    using (MapiLib.MapiItem item = MapiLib.MapiSession.CurrentSession.GetItemFromId(StoreID, EntryID))
                    {
                        MapiLib.MapiAttachment[] attachs = item.get_Attachments(32);
                        // A null or empty attachment array falls through to return null, as does
                        // any exception, which is only logged; callers get null rather than an
                        // empty array.
                        if (attachs != null && attachs.Length > 0)
                        {
                            MAPIAttachment[] objects = new MAPIAttachment[attachs.Length];
                            for (int i = 0; i < attachs.Length; i++)
                            {
                                objects[i] = new MAPIAttachment(attachs[i]);
                            }
                            return objects;
                        }
                    }
                }
                catch (System.Exception ex)
                {
                    Diagnostics.Log.Error("MAPI attachments threw exception: {0}", ex.Message);
                }
                return null;
            }
        }

        public string BCC
        {
            get 
            {
                return Item.CleanAddress(_bcc);
            }
        }

        public string Body 
        { 
            get 
            {
                // Checked so that the store is contacted only once per instance; after the first
                // successful access even an empty body stays cached.
                if (_body == null) 
                {
                    // Outlook 12+ seems to work better here for some formats i.e.: Newsletters
                    MapiLib.MapiSession session = MapiLib.MapiSession.CurrentSession;
                    // MapiSession.GetItemFromId takes the store ID first. If it throws, the
                    // exception leaves Body with _body still null, so the next access tries again.
                    using (MapiLib.MapiItem item = session.GetItemFromId(_storeEntryId, _entryId))
                    {
                        if (item != null) _body = item.Body;

                        // A missing item or a missing body becomes the empty string, which also
                        // marks the body as fetched.
                        if (_body == null) _body = "";
                    }

                    if (_body == null)
                    {
                        Core.Objects.Item idobj = null;
                        try
                        {
                            // NameSpace.GetItemFromID takes the entry ID first, the reverse of the
                            // MapiSession call above.
                            idobj = _nsObj.GetItemFromID(_entryId, _storeEntryId);

                            using (Core.Objects.Item obj = _nsObj.GetItemFromID(_entryId, _storeEntryId))
                            {
                                if (idobj != null)
                                {
                                    _body = idobj.Body;
                                    if (_body == null) _body = "";
                                }
                                else
                                {
                                    Diagnostics.Log.Info("GetItemFromID({0}, {1}) returned not supported object type", _entryId, _storeEntryId);
                                    _body = "";
                                }
                            }
                        }
                        catch (System.Runtime.InteropServices.COMException exc)
                        {
                            // GetException turns the COM error into a typed exception; network
                            // failures are rethrown to the caller, while any other COM error is
                            // cached as an empty body.
                            Exceptions.COMException textExc = Exceptions.COMException.GetException("Error fetching item body", exc);
                            if (textExc is Exceptions.NetworkException)
                            {
                                throw textExc;
                            }
                            _body = "";
                        }
                    }
                }
                return _body;
            }
        }

        public string Categories
        {
            get
            {
                // Joins the categories with single spaces, e.g. {"Red", "Work"} gives "Red Work";
                // a null array yields the empty string.
                string s = "";
                for (int i = 0; _categories != null && i < _categories.Length; i++)
                {
                    if (i > 0) s += " ";
                    s += _categories[i];
                }
                return s;
            }
        }

        public string CC
        {
            get
            {
                return Item.CleanAddress(_cc);
            }
        }

        public string CompanyName
        {
            get
            {
                return _companyName;
            }
        }

        public DateTime CreationTimeUtc
        {
            get
            {
                return _creationTimeUtc;
            }
        }
        
        public DateTime DisplayTimeUtc
        {
            get
            {
                // The constructor chooses this value by item type: delivery time for mail, start
                // time for appointments, and modification time for everything else.
                return _displayTimeUtc;
            }
        }

        public string EmailAddresses
        {
            get
            {
                return Combine(_emailAddrs);
            }
        }

        public string EntryID 
        { 
            get 
            { 
                return _entryId; 
            } 
        }

        public string FullName
        {
            get 
            {
                return _displayName;
            }
        }

        public bool HasAttachments
        {
            get
            {
                return _hasAttachments;
            }
        }

        public Microsoft.Office.Interop.Outlook.OlImportance Importance
        {
            get
            {
                // Maps the raw value 0 to low, 1 to normal and 2 to high; any other value reads as
                // normal.
                switch (_importance)
                {
                    case 0:
                        return Microsoft.Office.Interop.Outlook.OlImportance.olImportanceLow;
                    case 1:
                        return Microsoft.Office.Interop.Outlook.OlImportance.olImportanceNormal;
                    case 2:
                        return Microsoft.Office.Interop.Outlook.OlImportance.olImportanceHigh;
                    default:
                        return Microsoft.Office.Interop.Outlook.OlImportance.olImportanceNormal;
                }
            }
        }

        public Microsoft.Office.Interop.Outlook.OlFlagIcon FlagIcon
        {
            get
            {
                // Maps the raw values 0 through 6 of the row's flag icon (0 none, 1 purple,
                // 2 orange, 3 green, 4 yellow, 5 blue, 6 red) onto the flag icons listed; any value
                // outside that range gives no flag.
                switch (_flagIcon)
                {
                    case 0:
                        return Microsoft.Office.Interop.Outlook.OlFlagIcon.olNoFlagIcon;
                    case 1:
                        return Microsoft.Office.Interop.Outlook.OlFlagIcon.olPurpleFlagIcon;
                    case 2:
                        return Microsoft.Office.Interop.Outlook.OlFlagIcon.olOrangeFlagIcon;
                    case 3:
                        return Microsoft.Office.Interop.Outlook.OlFlagIcon.olGreenFlagIcon;
                    case 4:
                        return Microsoft.Office.Interop.Outlook.OlFlagIcon.olYellowFlagIcon;
                    case 5:
                        return Microsoft.Office.Interop.Outlook.OlFlagIcon.olBlueFlagIcon;
                    case 6:
                        return Microsoft.Office.Interop.Outlook.OlFlagIcon.olRedFlagIcon;
                    default:
                        return Microsoft.Office.Interop.Outlook.OlFlagIcon.olNoFlagIcon;
                }
            }
        }
        
        public string JobTitle
        {
            get
            {
                return _title;
            }
        }

        public DateTime LastModificationTimeUtc
        {
            get
            {
                return _modificationTimeUtc;
            }
        }

        public string MessageClass
        {
            get
            {
                return _messageClass;
            }
        }

        public string ParentFolderName
        {
            get
            {
                return _parent;
            }
        }
        
        public string PhoneNumbers
        {
            get
            {
                return Combine(_phoneNumbers);
            }
        }

        public string SenderEmail
        {
            get
            {
                return _senderEmail;
            }
        }

        public string SenderName
        {
            get
            {
                return Item.CleanAddress(_sender);
            }
        }

        public DateTime SentOnUtc
        {
            get
            {
                // Returns the delivery time, which the constructor has already replaced with the
                // creation time when the row had none.
                return _deliveryTimeUtc;
            }
        }

        public int Size
        {
            get 
            {
                return _size;
            }
        }

        public string StoreID
        {
            get
            {
                return _storeEntryId;
            }
        }
        
        public string StreetAddresses
        {
            get
            {
                return Combine(_streetAddresses);
            }
        }

        public string Subject
        {
            get
            {
                return _subject;
            }
        }

        public string To 
        { 
            get 
            {
                return Item.CleanAddress(_to);
            }
        }

        
        public MAPIItem(NameSpace nsObj, object MAPIRow, Properties props, string parentName)
        {
            // If any read from the row throws, construction ends early but still yields an object:
            // fields read before the failure keep their values and the rest keep their defaults,
            // such as null strings and DateTime.MinValue.
            try
            {
                _nsObj = nsObj;
                _parent = parentName;

                object[] row = (object[])MAPIRow;
                _entryId = props.ExtractStringFromTable("entryIdFromTable", ref row);
                // The table's own entry ID column is preferred; a null or empty value falls back
                // to the plain entryId column.
                if (_entryId == null || _entryId.Length == 0) _entryId = props.ExtractStringFromTable("entryId", ref row);
                _storeEntryId = props.ExtractStringFromTable("storeEntryId", ref row);
                _messageClass = props.ExtractStringFromTable("messageClass", ref row);
                // The type only decides which dates and address fields are read; unrecognised
                // classes come back as mail.
                Microsoft.Office.Interop.Outlook.OlItemType type = MessageClassToItemType(_messageClass);
                switch (type)
                {
                    case Microsoft.Office.Interop.Outlook.OlItemType.olMailItem:
                        _creationTimeUtc = props.ExtractDateFromTable("creationTime", ref row);
                        // SetDateTime treats DateTime.MinValue as missing, so a row with no
                        // delivery time gets the creation time instead.
                        _deliveryTimeUtc = SetDateTime(props.ExtractDateFromTable("deliveryTime", ref row), _creationTimeUtc);
                        // This fallback uses the creation time as read from the row, so it must be
                        // computed before the next line overwrites _creationTimeUtc.
                        _modificationTimeUtc = SetDateTime(props.ExtractDateFromTable("modificationTime", ref row), _creationTimeUtc);
                        // For mail, the reported creation time becomes the delivery time, e.g. an
                        // item created at 9:00 and delivered at 9:05 reports 9:05 for creation,
                        // sent and display time.
                        _creationTimeUtc = _deliveryTimeUtc;
                        _displayTimeUtc = _deliveryTimeUtc;
                        break;
                    case Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem:
                        _creationTimeUtc = props.ExtractDateFromTable("creationTime", ref row);
                        _deliveryTimeUtc = SetDateTime(props.ExtractDateFromTable("deliveryTime", ref row), _creationTimeUtc);
                        _modificationTimeUtc = SetDateTime(props.ExtractDateFromTable("modificationTime", ref row), _creationTimeUtc);
                        // Appointments display their start time, again falling back to the
                        // creation time when the start time is missing.
                        _displayTimeUtc = SetDateTime(props.ExtractDateFromTable("startTime", ref row), _creationTimeUtc);
                        break;
                    default:
                        _creationTimeUtc = props.ExtractDateFromTable("creationTime", ref row);
                        _deliveryTimeUtc = SetDateTime(props.ExtractDateFromTable("deliveryTime", ref row), _creationTimeUtc);
                        _modificationTimeUtc = SetDateTime(props.ExtractDateFromTable("modificationTime", ref row), _creationTimeUtc);
                        _displayTimeUtc = _modificationTimeUtc;
                        break;
                }
                // Address and sender fields are read only for mail, which includes any
                // unrecognised message class; other types get empty strings, so the address
                // properties never receive null from this branch.
                if (type == Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
                {
                    _to = props.ExtractStringFromTable("to", ref row);
                    _cc = props.ExtractStringFromTable("cc", ref row);
                    _bcc = props.ExtractStringFromTable("bcc", ref row);
                    _sender = props.ExtractStringFromTable("sender", ref row);
                    _senderEmail = props.ExtractStringFromTable("senderEmail", ref row);
                }
                else
                {
                    _to =  string.Empty;
                    _cc = string.Empty;
                    _bcc = string.Empty;
                    _sender = string.Empty;
                    _senderEmail = string.Empty;
                }
                _hasAttachments = props.ExtractBoolFromTable("hasAttachments", ref row);
                _subject = props.ExtractStringFromTable("subject", ref row);
                _title = props.ExtractStringFromTable("title", ref row);
                _displayName = props.ExtractStringFromTable("displayName", ref row);
                _companyName = props.ExtractStringFromTable("companyName", ref row);
                _importance = props.ExtractIntFromTable("importance", ref row);
                _flagIcon = props.ExtractIntFromTable("flagIcon", ref row);
                _size = props.ExtractIntFromTable("size", ref row);
                _categories = props.ExtractStringArrayFromTable("categories", ref row);
                // Left null so that Body fetches it from the store later.
                _body = null; // only fetched on demand
                // Each of these arrays always has three slots in this fixed order, whether or not
                // the row holds values.
                _emailAddrs = new string[] {
                    props.ExtractStringFromTable("emailAddress1", ref row),
                    props.ExtractStringFromTable("emailAddress2", ref row),
                    props.ExtractStringFromTable("emailAddress3", ref row) };
                _phoneNumbers = new string[] {
                    props.ExtractStringFromTable("workPhone", ref row),
                    props.ExtractStringFromTable("cellPhone", ref row),
                    props.ExtractStringFromTable("homePhone", ref row) };
                _streetAddresses = new string[] {
                    props.ExtractStringFromTable("homeAddress", ref row),
                    props.ExtractStringFromTable("workAddress", ref row),
                    props.ExtractStringFromTable("otherAddress", ref row) };
            }
            catch (Exception)
            {
            }
        }
        
        /// <summary>
        /// Returns the number of non-null attachments and fills three space-separated lists of
        /// their names, file names and extensions. All three outputs are set to empty strings
        /// first, so they are valid even when 0 is returned.
        /// </summary>
        public int AttachmentInfo(out string namelist, out string filelist, out string extlist)
        {
            int count = 0;
            extlist = namelist = filelist = "";
            // Uses the HasAttachments flag cached from the row, so the store is never opened for
            // an item that reports no attachments.
            if (!HasAttachments) return 0;

            using (MapiLib.MapiItem item = MapiLib.MapiSession.CurrentSession.GetItemFromId(StoreID, EntryID))
            {
                // A missing item or a null attachment array yields 0 with empty lists.
                if (item != null)
                {
                    MapiLib.MapiAttachment[] attachs = item.get_Attachments(32);
                    if (attachs == null) return 0;

                    foreach (MapiLib.MapiAttachment attach in attachs)
                    {
                        if (attach == null) continue;
                        string name = attach.Name;
                        if (name != null && name.Length > 0)
                        {
                            if (namelist.Length > 0) namelist += " ";
                            namelist += name;
                        }
                        string file = attach.Filename;
                        if (file != null && file.Length > 0)
                        {
                            if (filelist.Length > 0) filelist += " ";
                            filelist += file;
                        }
                        string ext = attach.Extension;
                        if (ext != null && ext.Length > 0)
                        {
                            if (extlist.Length > 0) extlist += " ";
                            extlist += ext;
                        }

                        // An attachment is counted even when its name, file name and extension are
                        // all empty, e.g. two attachments where only one has a file name give a
                        // count of 2 but a single entry in filelist.
                        count++;
                    }
                }
            }
            return count;
        }

        /// <summary>
        /// Joins the non-empty strings with semicolons, skipping null and empty entries, e.g. {"a",
        /// null, "b"} gives "a;b" and an all-empty array gives the empty string.
        /// </summary>
        private string Combine(string[] strings)
        {
            string s = "";
            foreach (string @string in strings)
            {
                if (@string != null && @string.Length > 0)
                {
                    if (s.Length > 0)
                    {
                        s += ";";
                    }
                    s += @string;
                }
            }
            return s;
        }

        /// <summary>
        /// Compares the whole message class exactly and case-sensitively, e.g. "IPM.Appointment"
        /// gives an appointment, but any class not listed, including a longer variant of a listed
        /// one, falls to the last branch and is treated as mail.
        /// </summary>
        private Microsoft.Office.Interop.Outlook.OlItemType MessageClassToItemType(string messageClass)
        {
            if (messageClass == @"IPM.Note")
                return Microsoft.Office.Interop.Outlook.OlItemType.olMailItem;
            else if (messageClass == @"IPM.Appointment")
                return Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem;
            else if (messageClass == @"IPM.Contact")
                return Microsoft.Office.Interop.Outlook.OlItemType.olContactItem;
            else if (messageClass == @"IPM.DistList")
                return Microsoft.Office.Interop.Outlook.OlItemType.olDistributionListItem;
            else if (messageClass == @"IPM.PostItem")
                return Microsoft.Office.Interop.Outlook.OlItemType.olPostItem;
            else if (messageClass == @"IPM.Task")
                return Microsoft.Office.Interop.Outlook.OlItemType.olTaskItem;
            else
                return Microsoft.Office.Interop.Outlook.OlItemType.olMailItem;
        }

        /// <summary>
        /// Treats DateTime.MinValue as not set and returns the fallback in that case; any other
        /// value passes through unchanged.
        /// </summary>
        private DateTime SetDateTime(DateTime t, DateTime fallback)
        {
            if (t == DateTime.MinValue) return fallback;
            return t;
        }
    }
}
