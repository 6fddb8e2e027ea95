/*
 * Wraps the session's MAPI namespace as one process-wide object: CreateNameSpace builds it once
 * from the application, Current hands it out, and Cleanup disposes it and closes the MAPI session.
 * Folder, item and store lookups call the interop namespace or the MAPI session and wrap non-null
 * results in Folder, Item or Store objects, returning null otherwise. The current user's name and
 * address are static caches filled on first read by SetupCurrentUser. It tries the MAPI session
 * first and then, for an empty address, the sender of the last message in Sent Items.
 */
namespace CYVETO.Framework.VSTO.Outlook.Core.Objects
{
	using System;
	using System.Runtime.InteropServices;
	using olns = Microsoft.Office.Interop.Outlook.NameSpace;
	using OlDefaultFolders = Microsoft.Office.Interop.Outlook.OlDefaultFolders;

	using CYVETO.Framework.VSTO.Outlook.Core.Exceptions;
	using CYVETO.Framework.VSTO.Outlook.Core.Diagnostics;

	using MapiLib;

	/// <summary>
	/// Summary description for NameSpace.
	/// </summary>
	public class NameSpace : COMObject, ISubFolders
	{
        /// <summary>
        /// Address string used when no address is available.
        /// </summary>
        public const string UnknownAddress = "unknown@unknown.com";

        /// <summary>
        /// Name string used when no name is available.
        /// </summary>
        public const string UnknownUser = "Unknown User";

		#region Properties

		/// <summary>
		/// Outlook application object.
		/// </summary>
		/// <value>The Outlook application object.</value>
		public Microsoft.Office.Interop.Outlook.Application Application
		{
			get
			{
				return olns.Application;
			}
		}

        /// <summary>
        /// Name of the current MAPI profile used by Outlook.
        /// </summary>
        /// <value>The profile name.</value>
        public string CurrentProfileName
        {
            get
            {
                // Each read goes to the MAPI session; unlike the user name and address, nothing is
                // cached here.
                MapiSession mapi = MapiSession.CurrentSession;

                return mapi.CurrentProfileName;
            }
        }


		/// <summary>
		/// E-mail address of the Outlook user.
		/// </summary>
		/// <value>The e-mail address.</value>
		public string CurrentUserAddress
	    {
			get
			{
                // Null means not yet looked up. SetupCurrentUser assigns both the name and the
                // address, so the first read of either one does the lookup for both.
                if (currentuseraddr == null)
                {
                    SetupCurrentUser();
                }

				return currentuseraddr;
			}
            set
            {
                // Assigning the placeholder is ignored, so a known address can't be replaced by
                // it. Any other value, including null, replaces the cache, and null makes the next
                // read run the lookup again.
                if (value != UnknownAddress)
                    currentuseraddr = value;
            }

        }


		/// <summary>
		/// Full name of the Outlook user.
		/// </summary>
		/// <value>The user's full name.</value>
		public string CurrentUserName
		{
			get
			{
                if (currentusername == null)
                {
                    SetupCurrentUser();
                }

				return currentusername;
			}
            set
            {
                // Same rule as the address setter: UnknownUser is dropped and any other value is
                // stored.
                if (value != UnknownUser)
                    currentusername = value;
            }
        }


		/// <summary>
		/// Folders in the Outlook NameSpace.
		/// </summary>
		/// <value>The folder list.</value>
        public FolderList Folders
        {
            get
            {
                // A new FolderList wrapper is built over the live interop Folders collection on
                // every read.
                FolderList folders = new FolderList(olns.Folders);

                return folders;
            }
        }


		/// <summary>
		/// The Outlook mailbox root in the NameSpace.
		/// </summary>
		/// <value>The mailbox folder.</value>
        public Folder Mailbox
        {
            get
            {
                // The Inbox wrapper is disposed when the using block ends, after its Parent has
                // been taken, so only the returned parent folder is left for the caller.
                using (Folder folder = GetDefaultFolder(OlDefaultFolders.olFolderInbox))
				{
					return folder.Parent;
				}
            }
        }


        /// <summary>
        /// Returns Outlook's current offline mode
        /// </summary>
        /// <value>True if Outlook is running disconnected.</value>
        public bool Offline
        {
            get
            {
                // Offline only works from Outlook version 10 on.
                if (ApplicationObject.CurrentOutlookVersion >= 10)
                    return olns.Application.Session.Offline;
                else
                    return false;
            }
        }


		/// <summary>
		/// Shortcut to the interopolated object
		/// </summary>
		/// <value>The interopolated Outlook NameSpace.</value>
		private olns olns
		{
			get
			{
				// Every interop call in this class goes through this cast of the wrapped COM
				// object, which the constructor set to the application's MAPI namespace.
				return (olns)comobj;
			}
		}


		/// <summary>
		/// The default Outbox in the NameSpace.
		/// </summary>
		/// <value>The Outbox folder.</value>
		public Folder Outbox
		{
			get
			{
				return GetDefaultFolder(OlDefaultFolders.olFolderOutbox);
			}
		}


		/// <summary>
		/// The default SentItems in the NameSpace.
		/// </summary>
		/// <value>The SentItems folder.</value>
		public Folder SentItems
		{
			get
			{
				return GetDefaultFolder(OlDefaultFolders.olFolderSentMail);
			}
		}

		/// <summary>
		/// Static, so every NameSpace instance shows the same cached user. Cleanup does not reset
		/// these, so the values outlive the namespace.
		/// </summary>
		private static string currentuseraddr = null;
		private static string currentusername = null;
		/// <summary>
		/// Set only by CreateNameSpace and reset by Cleanup; Current is null before the first
		/// CreateNameSpace and again after Cleanup.
		/// </summary>
		private static NameSpace globalNamespace = null;

        /// <summary>
        /// Returns the current, global, namespace object.
        /// </summary>
        /// <value></value>
        new public static NameSpace Current
        {
            get
            {
                return globalNamespace;
            }
        }


		#endregion

		#region Constructors

		/// <summary>
		/// Prevents direct construction.
		/// </summary>
		private NameSpace(Microsoft.Office.Interop.Outlook.Application olApp)
			: base(olApp.GetNamespace("MAPI"))
		{
		}

		#endregion

		#region Methods


		/// <summary>
		/// Get the default folder for your mail system
		/// </summary>
		/// <param name="foldertype"></param>
		/// <returns></returns>
		public Folder GetDefaultFolder(OlDefaultFolders foldertype)
		{
			// The interop result is held as an object and cast to MAPIFolder only when non-null,
			// so a missing default folder yields null rather than a wrapper around nothing.
			object fldobj = olns.GetDefaultFolder(foldertype);

			if (fldobj != null)
				return new Folder((Microsoft.Office.Interop.Outlook.MAPIFolder)fldobj);

            return null;
		}


		/// <summary>
		/// Locate a Folder object given its EntryID and its StoreID. 
		/// </summary>
		/// <param name="EntryID">The unique ID of the folder.</param>
		/// <param name="StoreID">The unique ID of the store.</param>
		/// <returns></returns>
		public Folder GetFolderFromID(string EntryID, string StoreID)
		{
			Folder folder;

			if (EntryID==null)
				throw new ArgumentNullException("EntryID","EntryID cannot be null");

			if (StoreID == null)
				throw new ArgumentNullException("StoreID","StoreID cannot be null");

			Microsoft.Office.Interop.Outlook.MAPIFolder olFolder = null;

			// This can mysteriously throw errors on brand new Outlooks
			try
			{
				// A COMException here is turned by Exceptions.COMException.GetException into the
				// matching typed framework exception, keeping the original as InnerException. For
				// example, a low error word of 5 becomes SecurityException.
				olFolder = olns.GetFolderFromID(EntryID, StoreID);
			}
			catch (System.Runtime.InteropServices.COMException comEx)
			{
				Exceptions.COMException fwex = Exceptions.COMException.GetException("Could not access folder", comEx);
				throw fwex;
			}

			if (olFolder != null)
				folder = new Folder(olFolder);
			else
				folder = null;
	
			return folder;
		}


		/// <summary>
		/// Locate an Item object given its EntryID and its StoreID.
		/// </summary>
		/// <param name="EntryID">The unique ID of the Item.</param>
		/// <param name="StoreID">The unique ID of the Store.</param>
		/// <returns></returns>
		public Item GetItemFromID(string EntryID, string StoreID)
		{
            if (EntryID == null)
                throw new ArgumentNullException("EntryID", "EntryID cannot be null");

            if (StoreID == null)
                throw new ArgumentNullException("StoreID", "StoreID cannot be null");

            // Unlike GetFolderFromID, COM errors from this lookup are not translated and reach the
            // caller as System.Runtime.InteropServices.COMException.
            object item = olns.GetItemFromID(EntryID, StoreID);
            if (item!=null)
            {
                return new Item(item);
            }
			
			return null;
		}

        /// <summary>
        /// Locate a Store object given its StoreID.
        /// </summary>
        /// <param name="StoreID">The unique ID of the Store.</param>
        /// <returns></returns>
        public Store GetStoreFromId(string StoreID)
        {
            if (StoreID == null)
                throw new ArgumentNullException("StoreID", "StoreID cannot be null");

            try
            {
                // A MapiException from the session is rethrown as StoreException with the same
                // message; a null store falls through to the final return of null.
                MapiStore store = MapiSession.CurrentSession.GetStoreFromId(StoreID);

                if (store != null)
                {
                    return new Store(store);
                }
            }
            catch (MapiException e)
            {
                throw new StoreException(e.Message, e);
            }

            return null;
        }


		/// <summary>
		/// Displays a dialog box that allows the user to select a folder.
		/// </summary>
		/// <returns></returns>
		public Folder PickFolder()
		{
			Folder fld;
			Microsoft.Office.Interop.Outlook.MAPIFolder olFld = olns.PickFolder();

			if (olFld==null)
				fld = null;
			else
				fld = new Folder(olFld);

			return fld;
		}


		/// <summary>
		/// Determine the current Outlook user
		/// </summary>
		private void SetupCurrentUser()
		{
			// The placeholders go in first. If any later step throws, the empty catch leaves the
			// caches holding UnknownUser and UnknownAddress rather than null, so the lookup is not
			// repeated on the next read.
			currentusername = UnknownUser;
			currentuseraddr = UnknownAddress;

            try
            {
                MapiSession mapi = MapiSession.CurrentSession;

                currentusername = mapi.CurrentUserName;
                currentuseraddr = mapi.CurrentUserEmail;
				
                // Still empty?
				if (currentuseraddr.Length == 0)
				{
					// Outlook item collections are 1-based, so Items[Count] is the last entry;
					// with 3 items in Sent Items it reads Items[3]. A last entry that is not a
					// MailItem leaves the address empty.
					Microsoft.Office.Interop.Outlook.MAPIFolder folder = olns.GetDefaultFolder(OlDefaultFolders.olFolderSentMail);

					if (folder != null)
						// If there are items, wrap the last one.  We'll take who sent that.  Sorry, no support for delegates.
						if (folder.Items.Count > 0)
						{
							Microsoft.Office.Interop.Outlook.MailItem item = folder.Items[folder.Items.Count] as Microsoft.Office.Interop.Outlook.MailItem;

							if (item != null)
							{
								Item item2 = new Item(item);

								currentuseraddr = item2.SenderEmail;
							}
						}
				}
			}
			catch 
			{
			}
		}


		/// <summary>
		/// Clean up this collection of COM objects
		/// </summary>
		public static void Cleanup()
		{
			// Disposing releases the wrapped namespace, and clearing the field lets a later
			// CreateNameSpace build a fresh one.
			if (globalNamespace != null)
			{
				globalNamespace.Dispose();
				globalNamespace = null;
			}

            // Runs even when no namespace was ever created, so the MAPI session is closed either
            // way.
            MapiSession.Cleanup();
        }


		public override string ToString()
		{
			// Goes through Mailbox, so each call makes interop calls for the Inbox and its parent.
			return String.Format("NameSpace({0})", Mailbox.ToString());
		}

		#endregion

        /// <summary>
        /// Creates the global NameSpace object. Should not be used in normal
        /// circumstances, except for perhaps in the top-level ThisAddIn class.
        /// </summary>
        new public static NameSpace CreateNameSpace(Microsoft.Office.Interop.Outlook.Application olApp)
        {
            // Later calls return the existing object and ignore olApp, so the first application
            // passed in is the only one used until Cleanup.
            if (globalNamespace==null)
            {
                globalNamespace = new NameSpace(olApp);
            }

            return globalNamespace;
        }
    }
}
