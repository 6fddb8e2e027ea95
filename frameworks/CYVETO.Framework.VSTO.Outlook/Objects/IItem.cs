/*
 * Read-only contract for an item: attachment summary and list, addresses, sender, times, size,
 * store and entry IDs, and text fields. Item implements it, and there several of these properties
 * also have setters. Code that holds only an IItem can read the item but not change it.
 */
using System;

namespace CYVETO.Framework.VSTO.Outlook.Objects
{
	public interface IItem
	{
		int AttachmentInfo( out string namelist, out string filelist, out string extlist );

		Core.IAttachment[] Attachments
		{
			get;
		}
		string BCC
		{
			get;
		}
		string Body
		{
			get;
		}
		string Categories
		{
			get;
		}
		string CC
		{
			get;
		}
		string CompanyName
		{
			get;
		}
		DateTime CreationTimeUtc
		{
			get;
		}
		DateTime DisplayTimeUtc
		{
			get;
		}
		string EmailAddresses
		{
			get;
		}
		string EntryID
		{
			get;
		}
		string FullName
		{
			get;
		}
		bool HasAttachments
		{
			get;
		}
		OlImportance Importance
		{
			get;
		}
		string JobTitle
		{
			get;
		}
		DateTime LastModificationTimeUtc
		{
			get;
		}
		string MessageClass
		{
			get;
		}
		string ParentFolderName
		{
			get;
		}
		string PhoneNumbers
		{
			get;
		}
		string SenderEmail
		{
			get;
		}
		string SenderName
		{
			get;
		}
		DateTime SentOnUtc
		{
			get;
		}
		int Size
		{
			get;
		}
		string StoreID
		{
			get;
		}
		string StreetAddresses
		{
			get;
		}
		string Subject
		{
			get;
		}
		string To
		{
			get;
		}
	}
}
