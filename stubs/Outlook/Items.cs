/*
 * Stand-in for Outlook 2003's items (Microsoft.Office.Interop.Outlook): MailItem, PostItem and
 * MeetingItem on a shared base, with recipients, user properties and attachments (kept as files).
 * An item keeps the state it was last saved with; Save (and Move, Copy, Send, Post) stores the
 * current state and writes the mailbox file, closing with olDiscard goes back to the saved state.
 * Sending raises ItemSend and moves the mail to Sent Items (to the Outbox when working offline,
 * until Send/Receive); mail addressed to the mailbox owner also arrives in the Inbox. A reply or
 * forward takes the original's body format.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;
using System.Xml.Linq;

namespace Microsoft.Office.Interop.Outlook
{
    public delegate void ItemEvents_10_CloseEventHandler(ref bool Cancel);
    public delegate void ItemEvents_10_OpenEventHandler(ref bool Cancel);
    public delegate void ItemEvents_10_WriteEventHandler(ref bool Cancel);
    public delegate void ItemEvents_10_SendEventHandler(ref bool Cancel);

    public interface ItemEvents_10_Event
    {
        event ItemEvents_10_CloseEventHandler Close;
        event ItemEvents_10_OpenEventHandler Open;
        event ItemEvents_10_WriteEventHandler Write;
        event ItemEvents_10_SendEventHandler Send;
    }

    public abstract class ItemBase : ItemEvents_10_Event
    {
        internal static readonly DateTime None = new DateTime(4501, 1, 1);
        internal readonly NameSpace ns;
        internal MAPIFolder folder;
        internal bool Stored;
        internal XElement SavedXml;
        internal readonly List<UserProperty> PropertyList = new List<UserProperty>();
        internal readonly List<Attachment> AttachmentList = new List<Attachment>();
        private string subject = "", body = "", htmlBody = "", categories = "", messageClass;
        private OlBodyFormat bodyFormat = OlBodyFormat.olFormatPlain;
        private OlImportance importance = OlImportance.olImportanceNormal;
        private OlFlagIcon flagIcon;
        private bool unRead;
        private ItemEvents_10_CloseEventHandler close;
        private ItemEvents_10_OpenEventHandler open;
        private ItemEvents_10_WriteEventHandler write;
        private ItemEvents_10_SendEventHandler send;

        internal ItemBase(NameSpace ns, MAPIFolder folder, string messageClass)
        {
            this.ns = ns;
            this.folder = folder;
            this.messageClass = messageClass;
            CreationTime = LastModificationTime = DateTime.Now;
        }

        public string EntryID { get; private set; } = "";
        public abstract OlObjectClass Class { get; }
        public MAPIFolder Parent => folder;
        public NameSpace Session => ns;
        public Application Application => ns.Application;
        public bool Saved { get; private set; }
        /// <summary>
        /// Always false in this stub; Outlook reports true for an item that is in conflict with
        /// another copy of it.
        /// </summary>
        public bool IsConflict => false;
        public DateTime CreationTime { get; private set; }
        public DateTime LastModificationTime { get; private set; }
        public DateTime SentOn { get; internal set; } = None;
        public DateTime ReceivedTime { get; internal set; } = None;
        public string SenderName { get; internal set; } = "";
        public string SenderEmailAddress { get; internal set; } = "";
        /// <summary>
        /// Here only an estimate: the character length of the item's saved XML (or its current XML
        /// when it was never saved) plus the byte length of each attachment file still on disk.
        /// Outlook reports the stored message's size in bytes, so the numbers do not match
        /// Outlook's.
        /// </summary>
        public int Size => (SavedXml ?? ToXml()).ToString().Length + AttachmentList.Sum(a => a.Size);
        public UserProperties UserProperties => new UserProperties(this);
        public Attachments Attachments => new Attachments(this);
        public Inspector GetInspector => ns.Inspectors.For(this) ?? ns.Inspectors.Add(this);
        public string ConversationTopic => Regex.Replace(subject, @"^((RE|FW|FWD)\s*:\s*)+", "", RegexOptions.IgnoreCase);

        public string MessageClass { get => messageClass; set => Set(ref messageClass, value); }
        public string Subject { get => subject; set => Set(ref subject, value ?? ""); }
        public string Categories { get => categories; set => Set(ref categories, value ?? ""); }
        public OlImportance Importance { get => importance; set => Set(ref importance, value); }
        public OlFlagIcon FlagIcon { get => flagIcon; set => Set(ref flagIcon, value); }
        public bool UnRead { get => unRead; set => Set(ref unRead, value); }

        public string Body
        {
            get => body;
            set
            {
                Set(ref body, value ?? "");
                if (bodyFormat == OlBodyFormat.olFormatHTML) htmlBody = ToHtml(body);
            }
        }

        /// <summary>Setting it makes the item an HTML one; Body then holds its text.</summary>
        public string HTMLBody
        {
            get => bodyFormat == OlBodyFormat.olFormatHTML ? htmlBody : ToHtml(body);
            set
            {
                Set(ref htmlBody, value ?? "");
                bodyFormat = OlBodyFormat.olFormatHTML;
                body = ToText(htmlBody);
            }
        }

        public OlBodyFormat BodyFormat
        {
            get => bodyFormat;
            set
            {
                if (value == OlBodyFormat.olFormatHTML && bodyFormat != value) htmlBody = ToHtml(body);
                Set(ref bodyFormat, value);
            }
        }

        /// <summary>Stores the item's current state in its folder and writes the mailbox.</summary>
        public void Save()
        {
            bool cancel = false;
            write?.Invoke(ref cancel);
            if (cancel) return;
            LastModificationTime = DateTime.Now;
            if (Stored)
            {
                Commit();
                folder.ItemChange?.Invoke(this);
            }
            else
                Move(folder);
        }

        /// <summary>Moves the item into Deleted Items; there, removes it for good.</summary>
        public void Delete()
        {
            if (!Stored) return;
            MAPIFolder deleted = ns.GetDefaultFolder(OlDefaultFolders.olFolderDeletedItems);
            if (folder.SelfAndParents().Contains(deleted))
                Remove();
            else
                Move(deleted);
        }

        public object Move(MAPIFolder DestFldr)
        {
            if (Stored)
            {
                folder.ItemList.Remove(this);
                folder.ItemRemove?.Invoke();
            }
            else
                EntryID = NameSpace.NewId();
            folder = DestFldr;
            folder.ItemList.Add(this);
            Stored = true;
            Commit();
            folder.Added(this);
            return this;
        }

        /// <summary>A saved copy of the item in the same folder.</summary>
        public object Copy()
        {
            ItemBase copy = Clone(folder);
            copy.Move(folder);
            return copy;
        }

        public void Display(object Modal = null) => GetInspector.Display(Modal);

        public void Close(OlInspectorClose SaveMode)
        {
            Inspector inspector = ns.Inspectors.For(this);
            if (inspector != null)
                inspector.Close(SaveMode);
            else if (RaiseClose())
                Conclude(SaveMode);
        }

        /// <summary>
        /// Always throws in this stub, whether or not a printer exists; Outlook prints the item
        /// with its default print settings.
        /// </summary>
        public void PrintOut() => throw new COMException("No printer is installed.");

        public override string ToString() => subject;

        internal void Set<T>(ref T field, T value)
        {
            field = value;
            Saved = false;
        }

        internal void Touch() => Saved = false;

        /// <summary>Raises the item's Close event; false when a handler cancelled.</summary>
        internal bool RaiseClose()
        {
            bool cancel = false;
            close?.Invoke(ref cancel);
            return !cancel;
        }

        internal bool RaiseOpen()
        {
            bool cancel = false;
            open?.Invoke(ref cancel);
            return !cancel;
        }

        internal bool RaiseSend()
        {
            bool cancel = false;
            send?.Invoke(ref cancel);
            return !cancel;
        }

        /// <summary>Saves, drops or (asking) saves or drops unsaved changes; false for Cancel.</summary>
        internal bool Conclude(OlInspectorClose mode)
        {
            if (Saved) return true;
            if (mode == OlInspectorClose.olPromptForSave)
            {
                bool? answer = Dialogs.AskToSave(this);
                if (answer == null) return false;
                mode = answer.Value ? OlInspectorClose.olSave : OlInspectorClose.olDiscard;
            }
            if (mode == OlInspectorClose.olSave)
                Save();
            else if (SavedXml != null)
            {
                ReadXml(SavedXml);
                Saved = true;
            }
            return true;
        }

        internal void Remove()
        {
            folder.ItemList.Remove(this);
            Stored = false;
            ns.Write();
            folder.ItemRemove?.Invoke();
        }

        internal ItemBase Clone(MAPIFolder target)
        {
            ItemBase copy = FromXml(ns, target, ToXml());
            copy.EntryID = "";
            copy.Stored = false;
            copy.SavedXml = null;
            copy.Saved = false;
            return copy;
        }

        private void Commit()
        {
            SavedXml = ToXml();
            Saved = true;
            ns.Write();
        }

        /// <summary>A property by name, or else a user property, for filters and sorting.</summary>
        internal object GetValue(string name)
        {
            PropertyInfo property = GetType().GetProperty(name, BindingFlags.Public | BindingFlags.Instance | BindingFlags.IgnoreCase);
            if (property != null && property.GetIndexParameters().Length == 0)
                return property.GetValue(this, null);
            return PropertyList.Find(p => NameSpace.Same(p.Name, name))?.Value;
        }

        internal virtual XElement ToXml()
        {
            return new XElement("item",
                new XAttribute("type", GetType().Name), new XAttribute("id", EntryID), new XAttribute("class", messageClass),
                new XAttribute("created", CreationTime), new XAttribute("modified", LastModificationTime),
                new XAttribute("senton", SentOn), new XAttribute("received", ReceivedTime),
                new XAttribute("sender", SenderName), new XAttribute("senderaddress", SenderEmailAddress),
                new XAttribute("importance", (int)importance), new XAttribute("flag", (int)flagIcon),
                new XAttribute("unread", unRead), new XAttribute("format", (int)bodyFormat),
                new XAttribute("categories", categories),
                new XElement("subject", subject), new XElement("body", body), new XElement("html", htmlBody),
                PropertyList.Select(p => p.ToXml()), AttachmentList.Select(a => a.ToXml()));
        }

        internal virtual void ReadXml(XElement e)
        {
            EntryID = (string)e.Attribute("id");
            messageClass = (string)e.Attribute("class");
            CreationTime = (DateTime)e.Attribute("created");
            LastModificationTime = (DateTime)e.Attribute("modified");
            SentOn = (DateTime)e.Attribute("senton");
            ReceivedTime = (DateTime)e.Attribute("received");
            SenderName = (string)e.Attribute("sender");
            SenderEmailAddress = (string)e.Attribute("senderaddress");
            importance = (OlImportance)(int)e.Attribute("importance");
            flagIcon = (OlFlagIcon)(int)e.Attribute("flag");
            unRead = (bool)e.Attribute("unread");
            bodyFormat = (OlBodyFormat)(int)e.Attribute("format");
            categories = (string)e.Attribute("categories");
            subject = (string)e.Element("subject");
            body = (string)e.Element("body");
            htmlBody = (string)e.Element("html");
            PropertyList.Clear();
            PropertyList.AddRange(e.Elements("property").Select(p => UserProperty.FromXml(this, p)));
            AttachmentList.Clear();
            AttachmentList.AddRange(e.Elements("attachment").Select(a => Attachment.FromXml(this, a)));
        }

        internal static ItemBase FromXml(NameSpace ns, MAPIFolder folder, XElement e)
        {
            string type = (string)e.Attribute("type");
            ItemBase item = type == "PostItem" ? new PostItem(ns, folder) : type == "MeetingItem" ? new MeetingItem(ns, folder) : (ItemBase)new MailItem(ns, folder);
            item.ReadXml(e);
            item.SavedXml = e;
            item.Stored = true;
            item.Saved = true;
            return item;
        }

        internal static string ToHtml(string text) =>
            "<html><body>" + WebUtility.HtmlEncode(text).Replace("\r\n", "\n").Replace("\n", "<br>") + "</body></html>";

        internal static string ToText(string html)
        {
            string text = Regex.Replace(html, @"<(head|style|script)[^>]*>.*?</\1>", "", RegexOptions.Singleline | RegexOptions.IgnoreCase);
            text = Regex.Replace(text, @"<(br|/p|/div|/tr|/h\d)[^>]*>", "\r\n", RegexOptions.IgnoreCase);
            return WebUtility.HtmlDecode(Regex.Replace(text, "<[^>]*>", "")).Trim();
        }

        internal MailItem Answer(string prefix, IEnumerable<Recipient> to, IEnumerable<Recipient> cc)
        {
            var answer = new MailItem(ns, ns.GetDefaultFolder(OlDefaultFolders.olFolderDrafts)) { Subject = prefix + Subject };
            answer.Body = "\r\n\r\n-----Original Message-----\r\nFrom: " + SenderName + "\r\nSent: " + SentOn
                + "\r\nSubject: " + Subject + "\r\n\r\n" + Body;
            answer.BodyFormat = bodyFormat;
            // The owner is left out, except in an answer to the owner's own mail (one in Sent
            // Items), which Outlook 2003 addresses to its sender, the owner, first.
            bool own = !string.IsNullOrEmpty(SenderEmailAddress) && NameSpace.Same(SenderEmailAddress, ns.OwnerAddress);
            foreach (Recipient r in to.Concat(cc))
                if (own || !NameSpace.Same(r.Address, ns.OwnerAddress) || r.Address.Length == 0)
                    answer.RecipientList.Add(new Recipient(ns, answer, r.Name) { Address = r.Address, Resolved = r.Resolved, Type = r.Type });
            return answer;
        }

        internal Recipient SenderRecipient() => new Recipient(ns, null, SenderName) { Address = SenderEmailAddress, Resolved = SenderEmailAddress.Length > 0 };

        event ItemEvents_10_CloseEventHandler ItemEvents_10_Event.Close { add => close += value; remove => close -= value; }
        event ItemEvents_10_OpenEventHandler ItemEvents_10_Event.Open { add => open += value; remove => open -= value; }
        event ItemEvents_10_WriteEventHandler ItemEvents_10_Event.Write { add => write += value; remove => write -= value; }
        event ItemEvents_10_SendEventHandler ItemEvents_10_Event.Send { add => send += value; remove => send -= value; }
    }

    public class MailItem : ItemBase
    {
        internal readonly List<Recipient> RecipientList = new List<Recipient>();

        internal MailItem(NameSpace ns, MAPIFolder folder) : base(ns, folder, "IPM.Note") { }

        public override OlObjectClass Class => OlObjectClass.olMail;
        public bool Sent { get; private set; }
        public bool Submitted { get; private set; }
        public OlPermission Permission { get; set; }
        public Recipients Recipients => new Recipients(this);
        public string To { get => Names(OlMailRecipientType.olTo); set => SetNames(OlMailRecipientType.olTo, value); }
        public string CC { get => Names(OlMailRecipientType.olCC); set => SetNames(OlMailRecipientType.olCC, value); }
        public string BCC { get => Names(OlMailRecipientType.olBCC); set => SetNames(OlMailRecipientType.olBCC, value); }

        /// <summary>Raises ItemSend; then sends (offline: puts it in the Outbox until Send/Receive).</summary>
        public void Send()
        {
            bool cancel = false;
            ns.ItemSend?.Invoke(this, ref cancel);
            if (cancel || !RaiseSend()) return;
            if (RecipientList.Count == 0 || !RecipientList.All(r => r.Resolved || r.Resolve()))
                throw new COMException("Outlook does not recognize one or more names.");
            ns.Inspectors.For(this)?.CloseWindow();
            Submitted = true;
            if (ns.Offline)
                Move(ns.GetDefaultFolder(OlDefaultFolders.olFolderOutbox));
            else
                Deliver();
        }

        public MailItem Reply() => Answer("RE: ", new[] { SenderRecipient() }, new Recipient[0]);

        public MailItem ReplyAll() => Answer("RE: ", new[] { SenderRecipient() }.Concat(RecipientList.Where(r => r.Type != (int)OlMailRecipientType.olBCC)), new Recipient[0]);

        public MailItem Forward()
        {
            MailItem forward = Answer("FW: ", new Recipient[0], new Recipient[0]);
            forward.AttachmentList.AddRange(AttachmentList.Select(a => a.CopyFor(forward)));
            return forward;
        }

        /// <summary>Into Sent Items; a copy to the Inbox when the owner is among the recipients.</summary>
        internal void Deliver()
        {
            Sent = true;
            Submitted = false;
            SentOn = ReceivedTime = DateTime.Now;
            SenderName = ns.OwnerName;
            SenderEmailAddress = ns.OwnerAddress;
            UnRead = false;
            Move(ns.GetDefaultFolder(OlDefaultFolders.olFolderSentMail));
            if (RecipientList.Any(r => NameSpace.Same(r.Address, ns.OwnerAddress)))
            {
                ItemBase received = Clone(ns.GetDefaultFolder(OlDefaultFolders.olFolderInbox));
                received.UnRead = true;
                received.Move(received.folder);
                ns.NewMail?.Invoke();
            }
        }

        private string Names(OlMailRecipientType type) =>
            string.Join("; ", RecipientList.Where(r => r.Type == (int)type).Select(r => r.Name));

        private void SetNames(OlMailRecipientType type, string names)
        {
            RecipientList.RemoveAll(r => r.Type == (int)type);
            foreach (string name in (names ?? "").Split(';').Select(n => n.Trim()).Where(n => n.Length > 0))
                RecipientList.Add(new Recipient(ns, this, name) { Type = (int)type });
            Touch();
        }

        internal override XElement ToXml()
        {
            XElement e = base.ToXml();
            e.Add(new XAttribute("sent", Sent), new XAttribute("submitted", Submitted), new XAttribute("permission", (int)Permission),
                RecipientList.Select(r => r.ToXml()));
            return e;
        }

        internal override void ReadXml(XElement e)
        {
            base.ReadXml(e);
            Sent = (bool)e.Attribute("sent");
            Submitted = (bool)e.Attribute("submitted");
            Permission = (OlPermission)(int)e.Attribute("permission");
            RecipientList.Clear();
            RecipientList.AddRange(e.Elements("recipient").Select(r => Recipient.FromXml(ns, this, r)));
        }
    }

    public class PostItem : ItemBase
    {
        internal PostItem(NameSpace ns, MAPIFolder folder) : base(ns, folder, "IPM.Post") { }

        public override OlObjectClass Class => OlObjectClass.olPost;

        /// <summary>Posts the item into its folder.</summary>
        public void Post()
        {
            SentOn = ReceivedTime = DateTime.Now;
            SenderName = ns.OwnerName;
            SenderEmailAddress = ns.OwnerAddress;
            ns.Inspectors.For(this)?.CloseWindow();
            Save();
        }

        public MailItem Reply() => Answer("RE: ", new[] { SenderRecipient() }, new Recipient[0]);

        public MailItem Forward() => Answer("FW: ", new Recipient[0], new Recipient[0]);
    }

    public class MeetingItem : ItemBase
    {
        internal MeetingItem(NameSpace ns, MAPIFolder folder) : base(ns, folder, "IPM.Schedule.Meeting.Request") { }

        public override OlObjectClass Class => OlObjectClass.olMeetingRequest;
    }

    public class Recipients : IEnumerable
    {
        private readonly MailItem item;

        internal Recipients(MailItem item) { this.item = item; }

        public object Parent => item;
        public int Count => item.RecipientList.Count;

        /// <summary>A 1-based position or a name.</summary>
        public Recipient this[object Index] => Index is string name ? item.RecipientList.Find(r => NameSpace.Same(r.Name, name))
            : item.RecipientList[Convert.ToInt32(Index) - 1];

        public Recipient Add(string Name)
        {
            var recipient = new Recipient(item.ns, item, Name);
            item.RecipientList.Add(recipient);
            item.Touch();
            return recipient;
        }

        public void Remove(int Index)
        {
            item.RecipientList.RemoveAt(Index - 1);
            item.Touch();
        }

        public bool ResolveAll() => item.RecipientList.Aggregate(true, (all, r) => r.Resolve() && all);

        public IEnumerator GetEnumerator() => item.RecipientList.ToArray().GetEnumerator();
    }

    public class Recipient
    {
        private readonly NameSpace ns;
        private readonly MailItem item;
        private readonly string typed;

        internal Recipient(NameSpace ns, MailItem item, string name)
        {
            this.ns = ns;
            this.item = item;
            typed = Name = name ?? "";
        }

        public string Name { get; internal set; }
        public string Address { get; internal set; } = "";
        public bool Resolved { get; internal set; }
        public int Type { get; set; } = (int)OlMailRecipientType.olTo;
        public object Parent => item;
        public OlObjectClass Class => OlObjectClass.olRecipient;
        public int Index => item == null ? 0 : item.RecipientList.IndexOf(this) + 1;

        /// <summary>Looks the name up in the address book (name, address or alias) or takes it
        /// as an e-mail address.</summary>
        public bool Resolve()
        {
            if (ns.Resolve(typed, out string name, out string address))
            {
                Name = name;
                Address = address;
                Resolved = true;
                item?.Touch();
            }
            return Resolved;
        }

        public void Delete()
        {
            item.RecipientList.Remove(this);
            item.Touch();
        }

        internal XElement ToXml() => new XElement("recipient", new XAttribute("name", Name), new XAttribute("address", Address),
            new XAttribute("type", Type), new XAttribute("resolved", Resolved));

        internal static Recipient FromXml(NameSpace ns, MailItem item, XElement e) => new Recipient(ns, item, (string)e.Attribute("name"))
        {
            Address = (string)e.Attribute("address"), Type = (int)e.Attribute("type"), Resolved = (bool)e.Attribute("resolved")
        };
    }

    public class UserProperties : IEnumerable
    {
        private readonly ItemBase item;

        internal UserProperties(ItemBase item) { this.item = item; }

        public object Parent => item;
        public int Count => item.PropertyList.Count;

        /// <summary>A 1-based position, or a name (null when the item has no such property).</summary>
        public UserProperty this[object Index] => Index is string name ? Find(name) : item.PropertyList[Convert.ToInt32(Index) - 1];

        /// <summary>
        /// Custom is ignored and only the item's user properties are searched; in Outlook, passing
        /// false for Custom also searches the item's built-in properties.
        /// </summary>
        public UserProperty Find(string Name, object Custom = null) => item.PropertyList.Find(p => NameSpace.Same(p.Name, Name));

        /// <summary>
        /// AddToFolderFields and DisplayFormat are ignored here. In Outlook, AddToFolderFields
        /// (true by default) also adds the property to the folder's fields, and DisplayFormat picks
        /// how the value is shown.
        /// </summary>
        public UserProperty Add(string Name, OlUserPropertyType Type, object AddToFolderFields = null, object DisplayFormat = null)
        {
            UserProperty property = Find(Name);
            if (property != null)
            {
                if (property.Type != Type) throw new COMException("The property " + Name + " exists with another type.", unchecked((int)0x80020005));
                return property;
            }
            property = new UserProperty(item, Name, Type, null);
            item.PropertyList.Add(property);
            item.Touch();
            return property;
        }

        public void Remove(int Index)
        {
            item.PropertyList.RemoveAt(Index - 1);
            item.Touch();
        }

        public IEnumerator GetEnumerator() => item.PropertyList.ToArray().GetEnumerator();
    }

    public class UserProperty
    {
        private readonly ItemBase item;
        private object value;

        internal UserProperty(ItemBase item, string name, OlUserPropertyType type, object value)
        {
            this.item = item;
            Name = name;
            Type = type;
            this.value = Coerce(value);
        }

        public string Name { get; }
        public OlUserPropertyType Type { get; }
        public object Parent => item;
        public OlObjectClass Class => OlObjectClass.olUserProperty;

        /// <summary>Converted to the property's type: text, number, date, yes/no, integer or currency.</summary>
        public object Value
        {
            get => value;
            set
            {
                this.value = Coerce(value);
                item.Touch();
            }
        }

        public void Delete()
        {
            item.PropertyList.Remove(this);
            item.Touch();
        }

        private object Coerce(object v)
        {
            switch (Type)
            {
                case OlUserPropertyType.olNumber:
                case OlUserPropertyType.olPercent:
                    return v == null ? 0.0 : Convert.ToDouble(v);
                case OlUserPropertyType.olCurrency:
                    return v == null ? 0m : Convert.ToDecimal(v);
                case OlUserPropertyType.olInteger:
                case OlUserPropertyType.olDuration:
                    return v == null ? 0 : Convert.ToInt32(v);
                case OlUserPropertyType.olDateTime:
                    return v == null ? ItemBase.None : Convert.ToDateTime(v);
                case OlUserPropertyType.olYesNo:
                    return v != null && Convert.ToBoolean(v);
                default:
                    return v == null ? "" : Convert.ToString(v);
            }
        }

        internal XElement ToXml() => new XElement("property", new XAttribute("name", Name), new XAttribute("type", (int)Type),
            value is DateTime d ? XmlConvertDate(d) : Convert.ToString(value, CultureInfo.InvariantCulture));

        private static string XmlConvertDate(DateTime d) => System.Xml.XmlConvert.ToString(d, System.Xml.XmlDateTimeSerializationMode.RoundtripKind);

        internal static UserProperty FromXml(ItemBase item, XElement e)
        {
            var type = (OlUserPropertyType)(int)e.Attribute("type");
            object v = e.Value;
            if (type == OlUserPropertyType.olDateTime)
                v = System.Xml.XmlConvert.ToDateTime(e.Value, System.Xml.XmlDateTimeSerializationMode.RoundtripKind);
            else if (type != OlUserPropertyType.olText && type != OlUserPropertyType.olYesNo && type != OlUserPropertyType.olKeywords)
                v = decimal.Parse(e.Value, NumberStyles.Float, CultureInfo.InvariantCulture);
            return new UserProperty(item, (string)e.Attribute("name"), type, v);
        }
    }

    public class Attachments : IEnumerable
    {
        private readonly ItemBase item;

        internal Attachments(ItemBase item) { this.item = item; }

        public object Parent => item;
        public int Count => item.AttachmentList.Count;
        public Attachment this[object Index] => item.AttachmentList[Convert.ToInt32(Index) - 1];

        /// <summary>Copies the file at Source into the mailbox's attachment files.</summary>
        public Attachment Add(object Source, object Type = null, object Position = null, object DisplayName = null)
        {
            // Type and Position are ignored, and Source must be a file path string; anything else
            // throws on this cast. Outlook also accepts an Outlook item as Source and honours
            // Type, such as olByReference or olEmbeddeditem, whereas every attachment here is a
            // copied file reported as olByValue.
            string source = (string)Source;
            string relative = Path.Combine(NameSpace.NewId(), Path.GetFileName(source));
            string stored = Path.Combine(item.ns.AttachmentDirectory, relative);
            Directory.CreateDirectory(Path.GetDirectoryName(stored));
            File.Copy(source, stored);
            var attachment = new Attachment(item, DisplayName as string ?? Path.GetFileName(source), Path.GetFileName(source), relative);
            item.AttachmentList.Add(attachment);
            item.Touch();
            return attachment;
        }

        public void Remove(int Index)
        {
            item.AttachmentList.RemoveAt(Index - 1);
            item.Touch();
        }

        public IEnumerator GetEnumerator() => item.AttachmentList.ToArray().GetEnumerator();
    }

    public class Attachment
    {
        private readonly ItemBase item;
        private readonly string relative;

        internal Attachment(ItemBase item, string displayName, string fileName, string relative)
        {
            this.item = item;
            DisplayName = displayName;
            FileName = fileName;
            this.relative = relative;
        }

        public string DisplayName { get; set; }
        public string FileName { get; }
        public string PathName => "";
        public OlAttachmentType Type => OlAttachmentType.olByValue;
        public object Parent => item;
        public OlObjectClass Class => OlObjectClass.olAttachment;
        public int Index => item.AttachmentList.IndexOf(this) + 1;
        internal int Size => File.Exists(StoredPath) ? (int)new FileInfo(StoredPath).Length : 0;
        private string StoredPath => Path.Combine(item.ns.AttachmentDirectory, relative);

        public void SaveAsFile(string Path) => File.Copy(StoredPath, Path, true);

        public void Delete()
        {
            item.AttachmentList.Remove(this);
            item.Touch();
        }

        internal Attachment CopyFor(ItemBase other) => new Attachment(other, DisplayName, FileName, relative);

        internal XElement ToXml() => new XElement("attachment", new XAttribute("name", DisplayName), new XAttribute("file", FileName),
            new XAttribute("path", relative));

        internal static Attachment FromXml(ItemBase item, XElement e) =>
            new Attachment(item, (string)e.Attribute("name"), (string)e.Attribute("file"), (string)e.Attribute("path"));
    }
}
