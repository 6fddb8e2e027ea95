/*
 * Wraps one Outlook item object in two ways at once. The base class holds it for by-name property
 * and method calls, and a Core.Objects.Item built on the same object serves most reads. Getters
 * mostly go to that core object. Setters write through the inherited SetProp by property name, and
 * Delete, Save, Forward, Reply and ReplyAll call the named method. Calls that return a new item
 * wrap the result in a fresh Item, and features that only apply to mail check the underlying type
 * first.
 */
using System;
using MapiLib;
using CYVETO.Framework.VSTO.Outlook.Core;

namespace CYVETO.Framework.VSTO.Outlook.Objects
{
	public class Item : IDObject, IItem
	{
		/// <summary>
		/// Cached MAPI view of the item, filled on the first read of Safe and reused after that.
		/// </summary>
		private MapiItem mapiItem;
		/// <summary>
		/// Core wrapper over the same Outlook object; most getters and the Copy, Move, Print and
		/// Display calls go through it.
		/// </summary>
		private Core.Objects.Item itemObj;
		/// <summary>
		/// Raw Outlook object, kept for type tests and casts to MailItem or PostItem.
		/// </summary>
		private object olobj;

		/// <summary>
		/// The base class and itemObj get the same object, so reads through either side see the
		/// same item.
		/// </summary>
		public Item(object olobj) : base(olobj)
		{
			itemObj = new Core.Objects.Item(olobj);
			this.olobj = olobj;
		}

		#region Methods
		public int AttachmentInfo( out string namelist, out string filelist, out string extlist )
		{
			return itemObj.AttachmentInfo (out namelist, out filelist, out extlist);
		}

		/// <summary>
		/// Static, so it can be used without an item; the cleaning rules are those of the core
		/// item.
		/// </summary>
		public static string CleanAddress(string address)
		{
			return Core.Objects.Item.CleanAddress (address);
		}

		/// <summary>
		/// A null folder throws before anything reaches Outlook, because its folderObj is read
		/// first.
		/// </summary>
		public void Copy(Folder folder)
		{
			itemObj.Copy (folder.folderObj);
		}

		public void Delete()
		{
			Method("Delete");
		}

		/// <summary>
		/// Virtual, so subclasses can add work around the by-name Save call.
		/// </summary>
		public virtual void Save()
		{
			object[] iltracevars = new object[]{this.ToString()};
			Method("Save");
		}

		public void Display(bool modal)
		{
			itemObj.Display (modal);
		}

		/// <summary>
		/// Calls Forward by name and wraps the new item it returns, so later changes go to that new
		/// item, not to this one.
		/// </summary>
		public Item Forward()
		{
			object[] iltracevars = new object[]{this.ToString()};
			object obj = Method("Forward");
			Item item = new Item(obj);
			return item;
		}

		public void Move(Folder folder)
		{
			itemObj.Move (folder.folderObj);
		}

		public void Print()
		{
			itemObj.Print ();
		}

		public Item Reply()
		{
			object[] iltracevars = new object[]{this.ToString()};
			object obj = Method("Reply");
			return new Item(obj);
		}
		
		public Item ReplyAll()
		{
			object[] iltracevars = new object[]{this.ToString()};
			object obj = Method("ReplyAll");
			return new Item(obj);
		}

		/// <summary>
		/// Only mail items are touched, and for other types the call does nothing. The index goes
		/// straight to Recipients.Remove, and Outlook collections start at 1.
		/// </summary>
		public void RemoveRecipient(int index)
		{
			if (comobj is Microsoft.Office.Interop.Outlook.MailItem)
			{
				Microsoft.Office.Interop.Outlook.MailItem item = (Microsoft.Office.Interop.Outlook.MailItem)olobj;
				item.Recipients.Remove (index);
			}
		}

		public bool SupportsCopy()
		{
			return itemObj.SupportsCopy ();
		}

		public bool SupportsDelete()
		{
			return itemObj.SupportsDelete ();
		}

		public bool SupportsMove()
		{
			return itemObj.SupportsMove ();
		}

		public bool SupportsPrint()
		{
			return itemObj.SupportsPrint ();
		}

		/// <summary>
		/// Post items can always be replied to. A mail item with a null or empty sender name gives
		/// false. Every other case, including mail with a sender, takes the core object's answer.
		/// </summary>
		public bool SupportsReply()
		{
			if (olobj is Microsoft.Office.Interop.Outlook.PostItem)
				return true;
			else if (olobj is Microsoft.Office.Interop.Outlook.MailItem)
			{
				Microsoft.Office.Interop.Outlook.MailItem mailItem = (Microsoft.Office.Interop.Outlook.MailItem)olobj;
				string sender = mailItem.SenderName;
				if (sender == null || sender == "")
					return false;
			}
			return itemObj.SupportsReply ();
		}

		/// <summary>
		/// Unlike SupportsReply, this decides on its own: true only for a mail item whose sender
		/// name is not empty, and false for every other item type, including posts.
		/// </summary>
		public bool SupportsReplyAll()
		{
			if (comobj is Microsoft.Office.Interop.Outlook.MailItem)
			{
				Microsoft.Office.Interop.Outlook.MailItem mailItem = (Microsoft.Office.Interop.Outlook.MailItem)comobj;
				string sender = mailItem.SenderName;
				if (sender == null || sender == "")
					return false;
				else
					return true;
			}
			else
				return false;
		}

		public override string ToString()
		{
			return itemObj.ToString ();
		}
		#endregion

		#region Properties
		public virtual Core.IAttachment[] Attachments
		{
			get
			{
				return itemObj.Attachments;
			}
		}
		public virtual string BCC
		{
			get
			{
				return itemObj.BCC;
			}
			set
			{
				SetProp("BCC", value);
			}
		}
		public string Body
		{
			get
			{
				return itemObj.Body;
			}
			set
			{
				SetProp("Body", value);
			}
		}
		public Microsoft.Office.Interop.Outlook.OlBodyFormat BodyFormat
		{
			get
			{
				Microsoft.Office.Interop.Outlook.OlBodyFormat bodyFormat = (Microsoft.Office.Interop.Outlook.OlBodyFormat)this.Prop("BodyFormat");
				return bodyFormat;
			}
			set
			{
				SetProp("BodyFormat", value);
			}
		}

		public OlItemType ItemType
		{
			get
			{
				return (OlItemType)this.Prop("ItemType");
			}
		}
		public string Categories
		{
			get
			{
				return itemObj.Categories;
			}
		}
		public virtual string CC
		{
			get
			{
				return itemObj.CC;
			}
			set
			{
				SetProp("CC", value);
			}
		}
		public Microsoft.Office.Interop.Outlook.OlObjectClass Class
		{
			get
			{
				return itemObj.Class;
			}
		}
		public virtual string CompanyName
		{
			get
			{
				return itemObj.CompanyName;
			}
		}
		public virtual string ConversationTopic
		{
			get
			{
				return itemObj.ConversationTopic; 
			}
		}
		public DateTime CreationTimeUtc
		{
			get
			{
				return itemObj.CreationTimeUtc;
			}
		}
		public DateTime DisplayTimeUtc
		{
			get
			{
				return itemObj.DisplayTimeUtc;
			}
		}
		public string EmailAddresses
		{
			get
			{
				return itemObj.EmailAddresses;
			}
		}
		public virtual string FullName
		{
			get
			{
				return itemObj.FullName;
			}
		}
		public virtual bool HasAttachments
		{
			get
			{
				return itemObj.HasAttachments;
			}
		}
		public virtual OlImportance Importance
		{
			get
			{
				return (OlImportance)itemObj.Importance;
			}
			set
			{
				SetProp( "Importance", value );
			}
		}
		public virtual Microsoft.Office.Interop.Outlook.OlFlagIcon FlagIcon
		{
			get
			{
				return itemObj.FlagIcon;
			}
			set
			{
                SetProp("FlagIcon", value);
			}
		}
		public bool IsConflict
		{
			get
			{
				return itemObj.IsConflict;
			}
		}
		public bool IsFromMe
		{
			get
			{
				return itemObj.IsFromMe;
			}
		}
		public virtual string JobTitle
		{
			get
			{
				return itemObj.JobTitle;
			}
		}
		public DateTime LastModificationTimeUtc
		{
			get
			{
				return itemObj.LastModificationTimeUtc;
			}
		}
		public string MessageClass
		{
			get
			{
				return itemObj.MessageClass;
			}
		}
		public string ParentFolderName
		{
			get
			{
				return itemObj.ParentFolderName;
			}
		}
		public string PhoneNumbers
		{
			get
			{
				return itemObj.PhoneNumbers;
			}
		}
		/// <summary>
		/// Gives a MAPI view for mail items only and null for any other type. The first read looks
		/// the item up in the current MAPI session by StoreID and EntryID and caches it in
		/// mapiItem, so later reads return that same object.
		/// </summary>
		protected MapiItem Safe
		{
			get
			{
				if (comobj is Microsoft.Office.Interop.Outlook.MailItem)
				{
					if (mapiItem == null)
						mapiItem = MapiSession.CurrentSession.GetItemFromId (StoreID, EntryID);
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
				return itemObj.SenderEmail;
			}
		}
		public virtual string SenderName
		{
			get
			{
				// Passes an empty string as the fallback value to StringProp.
				return this.StringProp("SenderName", "");
			}
		}
		public DateTime SentOnUtc
		{
			get
			{
				return itemObj.SentOnUtc;
			}
		}
		public int Size
		{
			get
			{
				return itemObj.Size;
			}
		}
		public DateTime StartTimeUtc
		{
			get
			{
				return itemObj.StartTimeUtc;
			}
		}
		/// <summary>
		/// Overrides the base StoreID with the core item's value; Safe uses it to find the MAPI
		/// item.
		/// </summary>
		public override string StoreID
		{
			get
			{
				return itemObj.StoreID;
			}
		}
		public string StreetAddresses
		{
			get
			{
				return itemObj.StreetAddresses;
			}
		}
		public string Subject
		{
			get
			{
				return itemObj.Subject;
			}
			set
			{
				SetProp("Subject", value);
			}
		}
		/// <summary>
		/// Reads Permission by casting the item to a mail item. Any failure, including the cast
		/// failing for a non-mail item, gives UndefinedPermission, as does a value other than the
		/// three mapped ones.
		/// </summary>
		public PermissionTypes ItemPermission
		{
			get
			{
				try
				{
					Microsoft.Office.Interop.Outlook.MailItem itemMail = ((Microsoft.Office.Interop.Outlook.MailItem)olobj);
					if (itemMail.Permission == Microsoft.Office.Interop.Outlook.OlPermission.olDoNotForward)
						return PermissionTypes.DontForwardPermission;
					else if (itemMail.Permission == Microsoft.Office.Interop.Outlook.OlPermission.olPermissionTemplate)
						return PermissionTypes.TemplatePermission;
					else if (itemMail.Permission == Microsoft.Office.Interop.Outlook.OlPermission.olUnrestricted)
						return PermissionTypes.UnrestrictedPermission;
					else
						return PermissionTypes.UndefinedPermission;
				}
				catch
				{
					return PermissionTypes.UndefinedPermission;
				}
			}
		}
		/// <summary>
		/// A COM error on read is absorbed and gives an empty string; a COM error on write is
		/// passed on to the caller.
		/// </summary>
		public virtual string To
		{
			get
			{
				try
				{
					return this.StringProp("To");						
				}
				catch(System.Runtime.InteropServices.COMException)
				{
					return string.Empty;
				}
			}
			set
			{
				SetProp("To", value, true);
			}
		}
	
		public virtual bool UnRead
		{
			get
			{
				return itemObj.UnRead;
			}
		}

		public string HTMLBody
		{
			get
			{
				return (string)Prop ("HTMLBody", "");
			}
			set
			{
				SetProp ("HTMLBody", value);
			}
		}

		/// <summary>
		/// Returns the raw Outlook object given to the constructor, for callers that need interop
		/// members this wrapper does not offer.
		/// </summary>
		public object OutlookItem 
		{
			get
			{
				return olobj;
			}
		}

		/// <summary>
		/// Builds a new wrapper on every read, so two reads give two wrapper objects over the
		/// item's property collection.
		/// </summary>
		public virtual UserProperties UserProperties
		{
			get
			{
				return new UserProperties( (Microsoft.Office.Interop.Outlook.UserProperties)Prop ("UserProperties"));
			}
		}
		#endregion
	}

	/// <summary>
	/// The values match Outlook's own item type numbers; ItemList.Add passes one straight to
	/// Items.Add.
	/// </summary>
	public enum OlItemType
	{
		olMailItem = 0,
		olAppointmentItem = 1,
		olContactItem = 2,
		olTaskItem = 3,
		olJournalItem = 4,
		olNoteItem = 5,
		olPostItem = 6,
		olDistributionListItem = 7
	}

	/// <summary>
	/// UndefinedPermission is what ItemPermission returns when the item is not mail, the read
	/// fails, or the value is not one of the other three.
	/// </summary>
	public enum PermissionTypes
	{
		UnrestrictedPermission = 0,
		DontForwardPermission = 1,
		TemplatePermission = 2,
		UndefinedPermission = 9,
	}

	public enum OlImportance
	{
		olImportanceLow = 0,
		olImportanceNormal = 1,
		olImportanceHigh = 2,
	}

	public enum OlInspectorClose
	{
		SaveAndClose = 0,
		DiscardChangesAndSave = 1,
		PromptForSaveBeforeClosing = 2,
		olPromptForSave = PromptForSaveBeforeClosing,
	}
}
