/*
 * Defines read-only contracts for mail-store objects. ISubFolders covers anything that lists child
 * folders, and NameSpace implements it; IItem covers the properties and attachment summary of a
 * stored item; and IItemActions covers operations on an item, each paired with a Supports check.
 * Times are given in UTC, and recipient lists are single strings. The olImp alias shortens the
 * Outlook interop importance enum.
 */
namespace CYVETO.Framework.VSTO.Outlook.Core.Objects
{
    using System;
    using olDef = Microsoft.Office.Interop.Outlook.OlDefaultFolders;
    using olImp = Microsoft.Office.Interop.Outlook.OlImportance;

    /// <summary>
    /// Interface that represents a SubFolders entity.
    /// </summary>
    public interface ISubFolders
    {
        /// <summary>
        /// List of subfolders associated with this folder.
        /// </summary>
        /// <value>The subfolders.</value>
        FolderList Folders
        { 
            // NameSpace's implementation builds a new FolderList over the interop collection on
            // every read, so callers should not count on getting the same instance twice.
            get;
        }
    }

    /// <summary>
    /// Interface that represents an Item.
    /// </summary>
    public interface IItem
    {
        /// <summary>
        /// List of attachment objects, if any exist on this Item.
        /// </summary>
        /// <value>An array of attachment objects.</value>
        IAttachment[] Attachments
        {
            // Elements are IAttachment, which offers only Body, DisplayName, Extension and
            // FileName.
            get;
        }

        /// <summary>
        /// List of people in the BCC field.
        /// </summary>
        /// <value></value>
        string BCC
        {
            // One string for the whole BCC line, not a list of recipient objects.
            get;
        }

        /// <summary>
        /// The body of the item.
        /// </summary>
        /// <value>The body.</value>
        string Body
        {
            get;
        }

        /// <summary>
        /// Comma-separated list of categories associated with the item.
        /// </summary>
        /// <value>The categories.</value>
        string Categories
        {
            get;
        }

        /// <summary>
        /// List of people in the CC list.
        /// </summary>
        /// <value></value>
        string CC
        {
            get;
        }

        /// <summary>
        /// The name of the company associated with the item.
        /// </summary>
        /// <value>The company name.</value>
        string CompanyName
        {
            get;
        }

        /// <summary>
        /// Creation date in UTC.
        /// </summary>
        /// <value>The creation time in UTC.</value>
        DateTime CreationTimeUtc
        {
            // Meant in UTC, like every time in this interface, so compare it only with other UTC
            // values.
            get;
        }

        /// <summary>
        /// The date that should be displayed with this item in a UI, in UTC.
        /// </summary>
        /// <value></value>
        DateTime DisplayTimeUtc
        {
            get;
        }

        /// <summary>
        /// E-mail addresses of the associated contact.
        /// </summary>
        /// <value>The e-mail addresses.</value>
        string EmailAddresses
        {
            get;
        }

        /// <summary>
        /// Outlook entry ID for this Item.
        /// </summary>
        /// <value></value>
        string EntryID
        {
            // Together with StoreID, this is what NameSpace.GetItemFromID needs to find the item
            // again; that method throws ArgumentNullException when either one is null.
            get;
        }

        /// <summary>
        /// The full name of the associated contact.
        /// </summary>
        /// <value>The user's full name.</value>
        string FullName
        {
            get;
        }

        /// <summary>
        /// True if the item has any attachments.
        /// </summary>
        /// <value></value>
        bool HasAttachments
        {
            get;
        }

        /// <summary>
        /// The importance of the item.
        /// </summary>
        /// <value></value>
        olImp Importance
        {
            // Uses the interop OlImportance enum through the olImp alias, so callers need the
            // Outlook interop assembly.
            get;
        }

        /// <summary>
        /// The job title of the associated contact.
        /// </summary>
        /// <value>The job title.</value>
        string JobTitle
        {
            get;
        }

        /// <summary>
        /// Date of last modification in UTC.
        /// </summary>
        /// <value>The last modification time in UTC.</value>
        DateTime LastModificationTimeUtc
        {
            get;
        }
        
        /// <summary>
        /// The message class of the item.
        /// </summary>
        /// <value>The message class.</value>
        string MessageClass
        {
            get;
        }

        /// <summary>
        /// Name of the folder in which this item is currently stored.
        /// </summary>
        /// <value></value>
        string ParentFolderName
        {
            get;
        }

        /// <summary>
        /// Phone numbers of the associated contact.
        /// </summary>
        /// <value>The phone numbers.</value>
        string PhoneNumbers
        {
            get;
        }

        /// <summary>
        /// E-mail address of the item's sender.
        /// </summary>
        /// <value>The sender's e-mail address.</value>
        string SenderEmail
        {
            // NameSpace.SetupCurrentUser reads this from the last mail in Sent Items when MAPI
            // gives no address for the current user.
            get;
        }

        /// <summary>
        /// Name of the item's sender.
        /// </summary>
        /// <value>The sender's name.</value>
        string SenderName
        {
            get;
        }

        /// <summary>
        /// The date on which this item was sent, added to the folder or delivered in UTC.
        /// </summary>
        /// <value></value>
        DateTime SentOnUtc
        {
            get;
        }

        /// <summary>
        /// Gets the complete correspondance size in total bytes:  header (Item.Properties) + body(Item.Body) + attachments (Item.Attachments).
        /// </summary>
        /// <value></value>
        int Size
        {
            // An int, so the largest size it can report is 2,147,483,647 bytes.
            get;
        }

        /// <summary>
        /// Outlook store ID for the store containing this Item.
        /// </summary>
        /// <value></value>
        string StoreID
        {
            // Identifies the store holding the item; a store ID string is what
            // NameSpace.GetStoreFromId takes to open a store.
            get;
        }

        /// <summary>
        /// The street addresses of the associated contact.
        /// </summary>
        /// <value>The street addresses.</value>
        string StreetAddresses
        {
            get;
        }

        /// <summary>
        /// The subject line of the item.
        /// </summary>
        /// <value>The subject.</value>
        string Subject
        {
            get;
        }

        /// <summary>
        /// List of people in the To list.
        /// </summary>
        /// <value></value>
        string To
        {
            // Like CC and BCC, a single string for the whole line.
            get;
        }

        /// <summary>
        /// Returns string representations of an aggregated list of attachment information.
        /// </summary>
        /// <param name="namelist">All display names of all attachments, separated by spaces.</param>
        /// <param name="filelist">All file names of all attachments (with extension), separated by spaces.</param>
        /// <param name="extlist">All extensions of all attachments, separated by spaces.</param>
        /// <returns></returns>
        int AttachmentInfo(out string namelist, out string filelist, out string extlist);

    }

    /// <summary>
    /// Interface that represents actions on an Item.
    /// </summary>
    public interface IItemActions
    {
        /// <summary>
        /// Copies an Item object to another folder.
        /// </summary>
        /// <param name="folder">The folder in which to copy this Item.</param>
        void Copy(Folder folder);

        /// <summary>
        /// Deletes an item.
        /// </summary>
        void Delete();

        /// <summary>
        /// Displays this item, either modal or not.
        /// </summary>
        /// <param name="modal"></param>
        void Display(bool modal);

        /// <summary>
        /// Forwards this item
        /// </summary>
        void Forward();

        /// <summary>
        /// Moves an Item object to another folder.
        /// </summary>
        /// <param name="folder">The folder in which to move this Item.</param>
        void Move(Folder folder);

        /// <summary>
        /// Prints the item.
        /// </summary>
        void Print();

        /// <summary>
        /// Replies to this item
        /// </summary>
        void Reply();

        /// <summary>
        /// Replies to all recipients of this item.
        /// </summary>
        void ReplyAll();

        /// <summary>
        /// True if Copy or SaveAs is valid.
        /// </summary>
        bool SupportsCopy();

        /// <summary>
        /// True if Delete is valid.
        /// </summary>
        bool SupportsDelete();

        /// <summary>
        /// True if Move is valid.
        /// </summary>
        bool SupportsMove();

        /// <summary>
        /// True if Print is valid.
        /// </summary>
        bool SupportsPrint();

        /// <summary>
        /// True if Reply is valid.
        /// </summary>
        bool SupportsReply();
    }
}
