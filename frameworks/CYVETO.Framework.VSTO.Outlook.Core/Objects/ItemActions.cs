/*
 * Performs single-item actions such as copy, move, delete, reply, forward, display and print by
 * invoking the matching named method on the wrapped object. Actions that produce a new item wrap
 * the result in an Item that is disposed when the call ends. Delete looks at the item's parent
 * folder to choose between deleting outright and moving to the deleted-items folder.
 */
using CYVETO.Framework.VSTO.Outlook.Core.Diagnostics;

namespace CYVETO.Framework.VSTO.Outlook.Core.Objects
{
	using Outlook = Microsoft.Office.Interop.Outlook;

	public class ItemActions : COMObject, IItemActions
	{
	
	#region 2003 Actions
		#region Properties
		private Folder Folder
		{
			get { 
				object folder = Prop("Parent");
				return folder != null ? new Folder((Outlook.MAPIFolder)folder) : null;
			}
		}
		#endregion
		#region Constructor
			public ItemActions (object item) : base (item) {}
		#endregion
		#region Functions
			/// <summary>
			/// Duplicates the item and moves the duplicate, leaving the original where it was; a
			/// null folder does nothing.
			/// </summary>
			public void Copy (Folder folder) {
				if (folder != null) {
					Log.Debug("ItemCopy {0} to {1}", ToString(), folder.Name);
					object item = Method("Copy");
					using (Item i = new Item(item)) {
						i.Move(folder);
					}
				}
			}
			public void Delete () {
				Log.Debug("ItemDelete {0}", ToString());
				using (Folder folder = this.Folder) {
					using (Folder deletedItems = NameSpace.Current.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDeletedItems)) {
						// An item already in the deleted-items folder is deleted; any other item,
						// including one whose parent is null, is moved there.
						if (folder != null && folder == deletedItems) {
							Method("Delete");
						} else {
							Move(deletedItems);
						}
					}
				}
			}
			public void Display (bool modal) {
				Method("Display", modal);
			}
			public void Forward () {
				object[] args = new object[]{ ToString()};
				object item = Method("Forward");
				using (Item i = new Item(item)) {
					i.Display(false);
				}
			}
			public void Move (Folder folder) {
				if (folder != null) {
					object[] args1 = new object[]{ ToString(), folder.Name };
					// The COM Move receives the underlying folder object, not the Folder wrapper.
					object[] args = new object[]{ folder.olFolder};
					Method("Move", args);
				}
			}
			public void Reply () {
				Log.Debug("ItemReply {0}", ToString());
				object item = Method("Reply");
				using (Item i = new Item(item)) {
					i.Display(false);
				}
			}
			public void ReplyAll () {
				object[] args = new object[]{ ToString()};
				object item = Method("ReplyAll");
				using (Item i = new Item(item)) {
					i.Display(false);
				}
			}
			public bool SupportsCopy () {
				return true;
			}
			public bool SupportsDelete () {
				return true;
			}
			public bool SupportsMove () {
				return true;
			}
			public bool SupportsPrint () {
				return true;
			}
			public bool SupportsReply () {
				// Only reply support depends on the item type, true just for mail and meeting
				// items; the other Supports methods always return true.
				return comobj is Outlook.MailItem || comobj is Outlook.MeetingItem;
			}
			public void Print () {
				Log.Debug("ItemPrint {0}", ToString());
				try {
					Method("PrintOut");
				} catch {
					Log.Error("Could not print item");
				}
			}
		#endregion
	#endregion

	}
}
