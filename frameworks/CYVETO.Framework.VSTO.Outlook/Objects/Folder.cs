/*
 * Wraps an Outlook folder so callers can find, create and delete subfolders by a
 * backslash-separated path, list its subfolders, views and items, and get a shorter display name.
 * Each path method takes the first segment, matches it by exact name against the enumerated
 * Folders list, and recurses into the match with the rest of the path. Name, full name, default
 * item type and availability come from the core folder object built in the constructor.
 * Subfolders, views and items are read through Prop on the wrapped COM object.
 */
using System;
using Microsoft.Office.Interop.Outlook;

using CYVETO.Framework.VSTO.Outlook.Core;
using CYVETO.Framework.VSTO.Outlook.Core.Exceptions;

// We need to make the Outlook specific class to handle the ISubFolders interface
namespace CYVETO.Framework.VSTO.Outlook.Objects
{
	public class Folder : IDObject, ISubFolders
	{
		internal CYVETO.Framework.VSTO.Outlook.Core.Objects.Folder folderObj;

		public Folder(MAPIFolder olobj)
			: base(olobj)
		{
			folderObj = new CYVETO.Framework.VSTO.Outlook.Core.Objects.Folder(olobj);
		}

		public bool IsDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders foldertype)
		{
			return folderObj.IsDefaultFolder(foldertype);
		}

		public override string ToString()
		{
			return folderObj.ToString();
		}

		public Folder GetSubFolder(string path)
		{
			try
			{
				// Splits at the first backslash only, so "A\B\C" gives sub "A" and rem "B\C". A
				// path with no backslash leaves rem empty, and the match itself is returned. Names
				// are compared with ==, so matching is case-sensitive, and no match at any level
				// returns null.
				int i = path.IndexOf(@"\");
				string sub = (i == -1) ? path : path.Substring(0, i);
				string rem = (i == -1) ? "" : path.Substring(i + 1);

				FolderList folders = Folders;
				if (folders == null)
					return null;
				foreach (Folder f in folders)
				{
					if (f.Name == sub)
					{
						if (rem != "")
						{
							return f.GetSubFolder(rem);
						}
						else
						{
							return f;
						}
					}
				}
				return null;
			}
			catch (System.Exception)
			{
				throw;
			}
		}

		/// <summary>
		/// Reuses folders that already exist along the path and creates only the missing ones.
		/// Calling it twice with the same path returns the same folder instead of adding a
		/// duplicate.
		/// </summary>
		public Folder CreateSubFolder(string path)
		{
			int i = path.IndexOf(@"\");
			string sub = (i == -1) ? path : path.Substring(0, i);
			string rem = (i == -1) ? "" : path.Substring(i + 1);

			FolderList folders = Folders;
			if (folders == null)
				return null;
			foreach (Folder f in folders)
			{
				if (f.Name == sub)
				{
					if (rem != "")
					{
						return f.CreateSubFolder(rem);
					}
					else
					{
						return f;
					}
				}
			}
			Folder sf = null;
			try
			{
				// Once a segment is created, the recursion below finds no children under it and
				// creates every remaining segment in turn. Any Outlook failure here is rethrown as
				// CreateFolderException, with the original error as its inner exception.
				sf = new Folder(MapiFolder.Folders.Add(sub, System.Type.Missing));
			}
			catch (System.Exception e)
			{
				throw new CreateFolderException(e.Message, e);
			}

			if (rem != "")
			{
				return sf.CreateSubFolder(rem);
			}
			else
			{
				return sf;
			}
		}

		/// <summary>
		/// Deletes only the folder named by the last segment, after walking the earlier ones. If
		/// any segment has no matching child, the method returns without doing anything.
		/// </summary>
		public void RemoveSubFolder(string path)
		{
			int i = path.IndexOf(@"\");
			string sub = (i == -1) ? path : path.Substring(0, i);
			string rem = (i == -1) ? "" : path.Substring(i + 1);

			FolderList folders = Folders;
			if (folders == null)
				return;
			foreach (Folder f in folders)
			{
				if (f.Name == sub)
				{
					if (rem != "")
					{
						f.RemoveSubFolder(rem);
						return;
					}
					else
					{
						f.MapiFolder.Delete();
						return;
					}
				}
			}
		}

		public OlItemType DefaultItemType
		{
			get
			{
				return (OlItemType)folderObj.DefaultItemType;
			}
	    }

		public FolderList Folders
		{
			get
			{
				Microsoft.Office.Interop.Outlook.Folders outlookFolders = null;
				try
				{
					outlookFolders = Prop("Folders", true) as Microsoft.Office.Interop.Outlook.Folders;
				}
				catch (System.Runtime.InteropServices.COMException e)
				{
					// Only an access denial that maps to OperationAbortedException is swallowed
					// and reported as a null list, so callers must expect Folders to be null.
					// Every other COM error is rethrown as the converted exception.
					System.Exception ex = Core.Exceptions.COMException.GetException("Could not access subfolders", e);
					if (ex.GetType() != typeof(Core.Exceptions.OperationAbortedException))
						throw ex;

					return null;	// Outlook basically denied this folder so we need to return null
				}

				if (outlookFolders != null)
					return new FolderList(outlookFolders);
				else
					return null;
			}
		}

		public ViewList Views
		{
			get
			{
				Microsoft.Office.Interop.Outlook.Views outlookViews = null;
				try
				{
					outlookViews = Prop("Views", true) as Microsoft.Office.Interop.Outlook.Views;
				}
				catch (System.Runtime.InteropServices.COMException e)
				{
					System.Exception ex = Core.Exceptions.COMException.GetException("Count not access views", e);
					if (ex.GetType() != typeof(Core.Exceptions.OperationAbortedException))
						throw ex;

					return null;	// Outlook basically denied this folder so we need to return null
				}

				if (outlookViews != null)
					return new ViewList(outlookViews);
				else
					return null;
			}
	    }

		public string FullName
		{
			get
			{
				return folderObj.FullName;
			}
		}

		public string DisplayName
		{
			get
			{
				// For example, "p0\p1\p2\Inbox\Sub" splits into five parts and yields "Inbox\Sub",
				// and "p0\p1\p2\Favorites\X" yields "X". A Favorites path with exactly four parts
				// yields an empty string.
				string[] pathParts = folderObj.FullName.Split('\\');
				// If there are less than 4 path parts then it's the full path
				if (pathParts.Length < 4)
					return folderObj.FullName;

				// The is the name of the account, we need to remove this in the name
				if (pathParts[3] == "Inbox")
					return "Inbox" + ((pathParts.Length > 4) ? "\\" + String.Join("\\", pathParts, 4, pathParts.Length - 4) : "");

				if (pathParts[3] == "Favorites" || pathParts[3] == "All Public Folders")
				{
					return String.Join("\\", pathParts, 4, pathParts.Length - 4);
				}
				return folderObj.FullName;
			}
		}

		public override bool IsAvailable
		{
			get
			{
				return ((Core.Objects.IDObject)folderObj).IsAvailable;
			}
		}
		public ItemList Items
		{
			get
			{
				// Returns null both when the property is null and when it is not an Outlook Items
				// collection.
				object items = Prop("Items", true);
				if (items != null)
				{
					if (items is Microsoft.Office.Interop.Outlook.Items)
					{
						return new ItemList(((Microsoft.Office.Interop.Outlook.Items)items));
					}
				}
				return null;
			}
		}
		public string Name
		{
			get 
			{ 
				return folderObj.Name;
			}
		}
		public MAPIFolder MapiFolder
		{
			get
			{
				return (MAPIFolder)comobj;
			}
		}
		
		#region CreateFolderException
		public class CreateFolderException : System.ApplicationException
		{
			public CreateFolderException() { }
			public CreateFolderException(string message, System.Exception inner) : 
				base(message, inner){}
		}
		#endregion
    }

}
