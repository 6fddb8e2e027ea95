/*
 * Models the Outlook MAPI namespace as one shared instance and uses it to resolve folders, items
 * and stores. CreateNameSpace builds the instance once from an Application, and Current returns
 * it. Cleanup disposes it and cleans up the MapiSession, after which the next CreateNameSpace
 * starts afresh. Folder and item lookups go through the wrapped Outlook NameSpace, while store
 * lookup, profile name and user details come from MapiLib's MapiSession. The user name and address
 * are cached in static fields across instances, with a fallback that reads the sender of a Sent
 * Items message when MAPI returns no address.
 */
using System;
using CYVETO.Framework.VSTO.Outlook.Core;
using System.Runtime.InteropServices;
using CYVETO.Framework;
using MapiLib;

namespace CYVETO.Framework.VSTO.Outlook.Objects
{
	/// <summary>
	/// This class models the NameSpace object in the object model.
	/// </summary>
	public class NameSpace:COMObject, ISubFolders
	{
        /// <summary>
        /// Static caches shared by all instances. Null means not yet resolved, and Cleanup does not
        /// reset them.
        /// </summary>
        private static string currentuseraddr;
        private static string currentusername;
        private static NameSpace globalNamespace;
        /// <summary>
        /// Placeholders stored when the current user cannot be resolved; the public setters refuse
        /// to store them.
        /// </summary>
        public const string UnknownAddress = "unknown@unknown.com";

        public const string UnknownUser = "Unknown User";

        public static void Cleanup()
        {
            if (globalNamespace != null)
            {
                globalNamespace.Dispose();
                globalNamespace = null;
            }
            // MapiSession is cleaned up even when no namespace was ever created.
            MapiSession.Cleanup();
        }

        public static NameSpace CreateNameSpace(Microsoft.Office.Interop.Outlook.Application olApp)
        {
            // There is no locking here. Later calls ignore their olApp argument and return the
            // first instance.
            if (globalNamespace == null)
            {
                globalNamespace = new NameSpace(olApp);
            }
            return globalNamespace;
        }
        
        /// <summary>
		/// Returns the Public Folders
		/// </summary>
		public Folder PublicFolder
		{
			get{
				// Looks up the top-level folder by the exact display name "Public Folders" in the
				// session's Folders collection.
				return new Folder(olns.Session.Folders["Public Folders"]);
			}
		}

		/// <summary>
		/// Returns the requested default folder
		/// </summary>
		public Folder GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders foldertype)
		{
			// Returns null only when Outlook hands back null; otherwise the result is cast to
			// MAPIFolder and wrapped.
			object f = olns.GetDefaultFolder( foldertype );
			if(f != null)
				return new Folder((Microsoft.Office.Interop.Outlook.MAPIFolder)f);
			else
				return null;
		}

        public Folder GetFolderFromID(string EntryID, string StoreID)
        {
            // Both IDs are required. A COMException from Outlook is rewrapped as the framework
            // COMException with the message "Could not access folder".
            if (EntryID == null)
                throw new System.ArgumentNullException("EntryID", "EntryID cannot be null");
            if (StoreID == null)
                throw new System.ArgumentNullException("StoreID", "StoreID cannot be null");

            Microsoft.Office.Interop.Outlook.MAPIFolder folder = null;
            try
            {
                folder = olns.GetFolderFromID(EntryID, StoreID);
            }
            catch (System.Runtime.InteropServices.COMException e)
            {
                Outlook.Core.Exceptions.COMException ex = Outlook.Core.Exceptions.COMException.GetException("Could not access folder", e);
                throw ex;
            }

            if (folder != null)
                return new Folder(folder);
            else
                return null;
        }

        /// <summary>
        /// Returns a folder based on a full folder path.
        /// </summary>
        /// <param name="fullName">Full name of the folder. ex: \\*Public Folders\All Public Folders</param>
        /// <returns>A folder object if found otherwise null.</returns>
        public Folder GetFolderFromName(string fullName)
        {
            try
            {
                // Never creates folders, and turns every failure, including a malformed path, into
                // null.
                Folder folder = this.GetFolderFromName(fullName, false);
                return folder;
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// Returns a folder based on a full folder path.
        /// </summary>
        /// <param name="fullName">Full name of the folder. ex: \\*Public Folders\All Public Folders</param>
        /// <param name="create">Auto create the folder if it does not exist.</param>
        /// <returns>A folder object if found otherwise null.</returns>
        public Folder GetFolderFromName(string fullName, bool create)
        {
            try
            {
                Folder folder = null;

                // For "\\\\Store\\Inbox\\Sub" the split gives "", "", "Store", "Inbox", "Sub", so
                // parts[2] is the top folder name and path becomes "Inbox\\Sub". For "\\\\Store"
                // path is empty and the top folder itself is returned.
                string[] parts = fullName.Split(new char[] { '\\' });
                // With fewer than three parts, String.Join throws ArgumentOutOfRangeException
                // before parts[2] is read; the catch below maps that to a format error.
                string path = String.Join("\\", parts, 3, parts.Length - 3);

                string publicText = parts[2];
                switch(publicText)
                {
                    case "Public Folders":
                        folder = PublicFolder;
                        break;
                    default:
                        // Any other name is looked up among the namespace's top-level folders
                        // through the FolderList indexer.
                        folder = this.Folders[parts[2]];
						break;
                }

                if (path == "")
                {
                    return folder;
                }

                // The remaining relative path is passed whole to Folder.CreateSubFolder, or to
                // Folder.GetSubFolder when not creating.
                using (folder)
                {
                    if (create)
                    {
                        return folder.CreateSubFolder(path);
                    }
                    else
                    {
                        return folder.GetSubFolder(path);
                    }
                }
            }
            catch (ArgumentOutOfRangeException)
            {
                // Only ArgumentOutOfRangeException is mapped to the format ArgumentException;
                // every other failure is rethrown.
                throw new ArgumentException("The folder name is not of a valid format.", "fullName");
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

		public Item GetItemFromID(string EntryID, string StoreID)
		{
            if (EntryID == null)
                throw new System.ArgumentNullException("EntryID", "EntryID cannot be null");
            if (StoreID == null)
                throw new System.ArgumentNullException("StoreID", "StoreID cannot be null");

			// The raw item is wrapped in the generic Item type, whatever kind of item it is.
			object item = olns.GetItemFromID( EntryID, StoreID);
			if(item != null)
				return new Item(item);
			else
				return null;
		}

		public Store GetStoreFromId(string StoreID)
		{
            if (StoreID == null)
                throw new System.ArgumentNullException("StoreID", "StoreID cannot be null");

			try{
                // Stores are resolved through MapiLib rather than the Outlook namespace. A
                // MapiException is wrapped as StoreException, and a null store returns null.
                MapiStore store = MapiSession.CurrentSession.GetStoreFromId(StoreID);
				if(store != null)
					return new Store(store);
			}
			catch(MapiException ex){
				throw new Outlook.Core.Exceptions.StoreException(ex.Message,ex);
			}

			return null;
		}

        /// <summary>
        /// Shows a prompt to pick a folder.
        /// </summary>
        public Folder PickFolder()
        {
            // Shows Outlook's modal folder picker; a null result, as when no folder is chosen,
            // returns null.
            Microsoft.Office.Interop.Outlook.MAPIFolder folder = olns.PickFolder();
            if (folder == null)
                return null;
            else
                return new Folder(folder);
        }

        /// <summary>
        /// Constructs the name space object.
        /// Hide the constructor so that only ApplicationObject can create an instance.
        /// </summary>
        private NameSpace(Microsoft.Office.Interop.Outlook.Application olApp)
            : base(olApp.GetNamespace("MAPI"))
        {
        }

        /// <summary>
		/// Returns the IPM_SUBTREE folder.
		/// Not exactly just the folder used for the Mailbox owner, but the root folder
		/// from which all mailbox folders descend.
		/// </summary>
		public Folder Mailbox{
			get{
				// The Inbox's parent is taken as the mailbox root. The Inbox wrapper is disposed
				// on exit, while the parent wrapper is returned to the caller.
				using(Folder defaultFolder = GetDefaultFolder( Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox)){
					Folder mailbox = defaultFolder.Parent;

					return mailbox;
				}
			}
		}

		/// <summary>
		/// Returns the current profile name.
		/// </summary>
		public string CurrentProfileName{
			get{
                // Read from MapiLib's current session rather than from Outlook.
                return MapiSession.CurrentSession.CurrentProfileName;
			}
		}

		/// <summary>
		/// Returns a string with the address of the user currently logged on.
		/// </summary>
		public string CurrentUserAddress{
			get{
				// The first read of either the name or the address runs SetupCurrentUser, which
				// fills both static fields.
				if (currentuseraddr == null)
				{
					this.SetupCurrentUser();
				}
				return currentuseraddr;
			}
			set{
				// Assigning UnknownAddress is ignored, so that placeholder can only come from
				// SetupCurrentUser.
				if(value != NameSpace.UnknownAddress) {
					currentuseraddr = value;
				}
			}
		}

		/// <summary>
		/// Returns a string with the name of the user currently logged on.
		/// </summary>
		public string CurrentUserName{
			get{
                if (currentusername == null)
                {
                    this.SetupCurrentUser();
                }
				return currentusername;
			}
			set{
				// Assigning UnknownUser is ignored in the same way.
				if(value != NameSpace.UnknownUser) {
					currentusername = value;
				}
			}
		}

        private void SetupCurrentUser()
        {
            // Placeholders are set first so that an exception before the MAPI values arrive still
            // leaves non-null values.
            currentusername = NameSpace.UnknownUser;
            currentuseraddr = NameSpace.UnknownAddress;
            try
            {
                MapiSession session = MapiSession.CurrentSession;

                // get the info from the MAPI util dll
                currentusername = session.CurrentUserName;
                // An empty address from MAPI triggers a fallback. The item at index Count in Sent
                // Items is read as a MailItem, and its sender address is used. An empty folder or
                // a non-mail item leaves the empty address in place.
                currentuseraddr = session.CurrentUserEmail;

                // either of these parameters are empty, none are returned
                if (currentuseraddr.Length == 0)
                {
                    // Get it another way by picking up an item from Sent items
                    Microsoft.Office.Interop.Outlook.MAPIFolder folder = olns.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderSentMail);

                    // make sure we actually got a folder!
                    if (folder == null || folder.Items.Count <= 0) {
                        return;
                    }

                    Microsoft.Office.Interop.Outlook.MailItem mailitem = folder.Items[folder.Items.Count] as Microsoft.Office.Interop.Outlook.MailItem;
                    if (mailitem == null) {
                        return;
                    }

                    Item olitem = new Item(mailitem);
                    currentuseraddr = olitem.SenderEmail;
                }
            }
            catch
            {
                // Any failure keeps whatever values were assigned before it.
                return;
            }
        }
        
		/// <summary>
		/// Picks up all folders from the current mailbox.
		/// </summary>
		public FolderList Folders{
			get{
				return new FolderList(olns.Folders);
			}
		}


		/// <summary>
		/// Returns whether the session is offline.
		/// Always false before Outlook 2002.
		/// </summary>
		public bool Offline{
			get{
				// Session.Offline is consulted only for version 10 and above; below that,
				// including the default 0, the result is false.
				if(ApplicationObject.CurrentOutlookVersion < 10)
					return false;
				else 
					return Application.Session.Offline;
			}
		}

		public override string ToString()
		{
			// Reads Mailbox, which opens the Inbox and its parent on every call.
			using(Folder mailbox = Mailbox){
				return String.Format("NameSpace({0})",mailbox.ToString());
			}
		}

		#region Properties

		/// <summary>
		/// Typed view of the base class's wrapped COM object; every folder and item call in this
		/// class goes through it.
		/// </summary>
		private Microsoft.Office.Interop.Outlook.NameSpace olns{
			get{
				return (Microsoft.Office.Interop.Outlook.NameSpace)comobj;
			}
		}

        /// <summary>
        /// Returns the Outlook application object.
        /// </summary>
        public Microsoft.Office.Interop.Outlook.Application Application
        {
            get
            {
                return olns.Application;
            }
        }

        public static NameSpace Current
        {
            get
            {
                // Null until CreateNameSpace has run, and null again after Cleanup.
                return globalNamespace;
            }
        }

        /// <summary>
        /// Returns the MAPI folder for the Outbox.
        /// </summary>
		public Folder Outbox
		{
			get
			{
				return GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderOutbox);
			}
		}

		/// <summary>
		/// Returns the MAPI folder for the Sent Items
		/// </summary>
		public Folder SentItems
		{
			get
			{
				return GetDefaultFolder( Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderSentMail);
			}
		}


		#endregion
	}
}
