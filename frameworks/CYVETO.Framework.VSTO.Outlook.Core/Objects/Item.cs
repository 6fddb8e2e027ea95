/*
 * Wraps an Outlook item COM object and exposes its fields as plain .NET values, reading most of
 * them by property name through the base class helpers (Prop, StringProp, DateTimeProp, BoolProp).
 * Sender and recipient fields come instead from a MapiItem, which is opened lazily through the
 * MAPI session and only for mail items. That MapiItem is found from the store ID, taken from the
 * parent folder, and the item's entry ID. Attachments are wrapped lazily in an AttachmentList, and
 * every action such as Move, Reply or Print is passed to the ItemActions object built in the
 * constructor.
 */
using System;
using Microsoft.Office.Interop.Outlook;
using MapiLib;
using CYVETO.Framework.VSTO.Outlook.Core;
using CYVETO.Framework.VSTO.Outlook.Core.Diagnostics;

namespace CYVETO.Framework.VSTO.Outlook.Core.Objects
{
	public class Item : IDObject, IItem, IItemActions
	{
		private ItemActions itemActions;
		private AttachmentList m_attachments;
		private MapiItem mapiItem;
		/// <summary>
		/// Built on first read and cached. If reading or wrapping the Attachments property throws,
		/// the field stays null, so callers see null and the next read tries again.
		/// </summary>
		private AttachmentList AttachmentList
		{
			get
			{
				if (m_attachments == null)
				{
					try
					{
						object attachments = Prop("Attachments");
						if (attachments != null)
							m_attachments = new AttachmentList(attachments);
					}
					catch
					{
						m_attachments = null;
					}
				}
				return m_attachments;
			}
		}
		public string Body
		{
			get
			{
				return StringProp("Body");
			}
		}
		public string Categories
		{
			get
			{
				return StringProp("Categories");
			}
		}
		public OlObjectClass Class
		{
			get
			{
				return (OlObjectClass)Prop("Class");
			}
		}
		public DateTime CreationTimeUtc
		{
			get
			{
				// Times go through ToUtc, so a property that comes back as DateTime.MinValue or
				// MaxValue keeps that value instead of being shifted.
				return ToUtc(DateTimeProp("CreationTime"));
			}
		}
		public bool IsConflict
		{
			get
			{
				return BoolProp("IsConflict", false);
			}
		}
		public bool IsFromMe
		{
			get
			{
				// Compares the name from SenderName with the current user's name, ignoring case.
				// For non-mail items SenderName is empty.
				return String.Compare(SenderName, NameSpace.Current.CurrentUserName, true) == 0;
			}
		}
		public DateTime LastModificationTimeUtc
		{
			get
			{
				return ToUtc(DateTimeProp("LastModificationTime"));
			}
		}
		public string MessageClass
		{
			get
			{
				return StringProp("MessageClass", "Unknown");
			}
		}
		/// <summary>
		/// Opened once per wrapper from StoreID and EntryID and cached until Dispose. Non-mail
		/// items get null, which is why BCC, CC and To check for null before using it.
		/// </summary>
		protected MapiItem Safe
		{
			get
			{
				if (comobj is MailItem)
				{
					if (mapiItem == null)
						mapiItem = MapiSession.CurrentSession.GetItemFromId(StoreID, EntryID);
					return mapiItem;
				}
				else
					return null;
			}
		}
		public string SenderEmail
		{
			get
			{
				if (comobj is MailItem)
				{
					return Safe.SenderSmtpAddress;
				}
				else
					return string.Empty;
			}
		}
		public DateTime SentOnUtc
		{
			get
			{
				return ToUtc(DateTimeProp("SentOn"));
			}
		}
		public int Size
		{
			get
			{
				return (int)Prop("Size", 0);
			}
		}
		public DateTime StartTimeUtc
		{
			get
			{
				return ToUtc(DateTimeProp("Start"));
			}
		}
		public string Subject
		{
			get
			{
				return StringProp("Subject");
			}
		}
		/// <summary>
		/// The time an item is listed by, as MAPIItem takes it: mail by delivery, appointments by
		/// start, anything else by its last change.
		/// </summary>
		public DateTime DisplayTimeUtc
		{
			get
			{
				if (comobj is MailItem)
					return ToUtc(DateTimeProp("ReceivedTime"));
				DateTime start = StartTimeUtc;
				return start != DateTime.MinValue ? start : LastModificationTimeUtc;
			}
		}
		public string EmailAddresses
		{
			get { return Combine("Email1Address", "Email2Address", "Email3Address"); }
		}
		public string ParentFolderName
		{
			get
			{
				using (Folder parent = Parent)
				{
					return parent != null ? parent.Name : string.Empty;
				}
			}
		}
		public string PhoneNumbers
		{
			get { return Combine("BusinessTelephoneNumber", "MobileTelephoneNumber", "HomeTelephoneNumber"); }
		}
		public string StreetAddresses
		{
			get { return Combine("HomeAddress", "BusinessAddress", "OtherAddress"); }
		}
		/// <summary>
		/// Joins the non-empty string properties with ";", as MAPIItem does; items without them
		/// give an empty string.
		/// </summary>
		private string Combine(params string[] properties)
		{
			string s = "";
			foreach (string property in properties)
			{
				string value = StringProp(property);
				if (value != null && value.Length > 0)
					s += (s.Length > 0 ? ";" : "") + value;
			}
			return s;
		}
		public virtual IAttachment[] Attachments
		{
			get
			{
				// Builds a new array on every read. An item with no attachments yields null rather
				// than an empty array.
				AttachmentList list = AttachmentList;
				if (list != null && list.Count > 0)
				{
					Attachment[] attachments = new Attachment[list.Count];
					int i = 0;
					foreach (Attachment attachment in list)
						attachments[i++] = attachment;
					return attachments;
				}
				else
					return null;
			}
		}
		public virtual string BCC
		{
			get
			{
				if (Safe != null)
				{
					// Recipient strings pass through CleanAddress, which strips single quotes and
					// trims.
					return Item.CleanAddress(Safe.Bcc);
				}
				else
					return string.Empty;
			}
		}
		public virtual string CC
		{
			get
			{
				if (Safe != null)
				{
					return Item.CleanAddress(Safe.Cc);
				}
				else
					return string.Empty;
			}
		}
		public virtual string CompanyName
		{
			get
			{
				try
				{
					return StringProp("CompanyName");
				}
				catch
				{
					return string.Empty;
				}
			}
		}
		public virtual string ConversationTopic
		{
			get { return StringProp("ConversationTopic").Trim(); }
		}
		public virtual string FullName
		{
			get
			{
				try
				{
					return StringProp("FullName");
				}
				catch
				{
					return string.Empty;
				}
			}
		}
		public virtual bool HasAttachments
		{
			get
			{
				if (this.AttachmentList != null && this.AttachmentList.Count > 0)
					return true;
				else
					return false;
			}
		}
		public virtual OlImportance Importance
		{
			get
			{
				return (OlImportance)Prop("Importance", OlImportance.olImportanceNormal);
			}
		}
		public virtual OlFlagIcon FlagIcon
		{
			get
			{
				// olNoFlagIcon is passed to Prop as the fallback value.
				return (OlFlagIcon)Prop("FlagIcon", OlFlagIcon.olNoFlagIcon);
			}
		}
		public virtual string JobTitle
		{
			get
			{
				try
				{
					return StringProp("Jobtitle");
				}
				catch
				{
					return string.Empty;
				}
			}
		}
		public virtual string SenderName
		{
			get
			{
				if (comobj is MailItem && Safe != null)
				{
					return Item.CleanAddress(Safe.SenderName);
				}
				else
					return string.Empty;
			}
		}
		private string storeid;
		public override string StoreID
		{
			get
			{
				// Read from the parent folder once and cached, and the temporary Folder wrapper is
				// disposed straight away. Safe depends on this value to open the MAPI item.
				if (storeid == null)
				{
					using (Folder parent = Parent)
					{
						storeid = parent.StoreID;
					}
				}
				return storeid;
			}
		}
		public virtual string To
		{
			get
			{
				if (Safe != null)
				{
					return Item.CleanAddress(Safe.To);
				}
				else
					return string.Empty;
			}
		}
		public virtual bool UnRead
		{
			get
			{
				return (bool)Prop("UnRead", false);
			}
		}
		public Item(object olobj) : base(olobj)
		{
			// Cleared here so that the first StoreID read goes to the parent folder.
			this.storeid = null;
			itemActions = new ItemActions(olobj);
		}
		public int AttachmentInfo(out string namelist, out string filelist, out string extlist)
		{
			// The out strings start empty, so callers get empty strings and a count of 0 when the
			// item has no attachment list.
			extlist = namelist = filelist = "";

			AttachmentList list = AttachmentList;
			if (list != null)
				return list.AttachmentInfo(out namelist, out filelist, out extlist);
			else
				return 0;
		}
		public void Copy(Folder folder)
		{
			itemActions.Copy(folder);
		}
		public void Delete()
		{
			itemActions.Delete();
		}
		public void Display(bool modal)
		{
			itemActions.Display(modal);
		}
		public void Forward()
		{
			itemActions.Forward();
		}
		public void Move(Folder folder)
		{
			itemActions.Move(folder);
		}
		public void Print()
		{
			itemActions.Print();
		}
		public void Reply()
		{
			itemActions.Reply();
		}
		public void ReplyAll()
		{
			itemActions.ReplyAll();
		}
		public bool SupportsCopy()
		{
			return true;
		}
		public bool SupportsDelete()
		{
			return true;
		}
		public bool SupportsMove()
		{
			return true;
		}
		public bool SupportsPrint()
		{
			return true;
		}
		public bool SupportsReply()
		{
			// Only mail and meeting items report reply support. Reply and ReplyAll still pass
			// through to ItemActions for any item.
			if (comobj is MailItem)
				return true;
			if (comobj is MeetingItem)
				return true;

			return false;
		}
		protected override void Dispose(bool disposing)
		{
			// Only the managed path releases the cached wrappers, and the base class is disposed
			// last. Each wrapper is set to null after disposal, so a second call skips it.
			if (disposing)
			{
				if (m_attachments != null)
				{
					m_attachments.Dispose();
					m_attachments = null;
				}
				if (itemActions != null)
				{
					itemActions.Dispose();
					itemActions = null;
				}
				if (mapiItem != null)
				{
					mapiItem.Dispose();
					mapiItem = null;
				}
				base.Dispose(disposing);
			}
		}
		public override string ToString()
		{
			return Subject;
		}
		/// <summary>
		/// Removes every single quote and trims both ends, so "'Sales Team' " becomes "Sales Team".
		/// Null becomes an empty string.
		/// </summary>
		public static string CleanAddress(string address)
		{
			try
			{
				if (address == null)
					return string.Empty;
				return address.Replace("'", "").Trim();
			}
			catch (System.Exception)
			{
				return address;
			}
		}
		static DateTime ToUtc(DateTime local)
		{
			// MinValue and MaxValue are returned untouched so callers can still compare against
			// them. Any other value goes through ToUniversalTime, so 10:00 at UTC+2 becomes 08:00.
			if (local == DateTime.MinValue || local == DateTime.MaxValue)
				return local;
			else
				return local.ToUniversalTime();
		}
	}
}
