/*
 * Wraps an Outlook folder collection. Count, CopyTo, ToString, IsSynchronized and SyncRoot are
 * answered by the core folder list made in the constructor. The indexers and the enumerator work
 * on the Outlook collection directly and wrap each result in a new Folder.
 */
using System;
using System.Collections;
using Microsoft.Office.Interop.Outlook;

using CYVETO.Framework.VSTO.Outlook.Core.Exceptions;

namespace CYVETO.Framework.VSTO.Outlook.Objects
{
	public class FolderList : COMObject, ICollection, IEnumerable
	{
        CYVETO.Framework.VSTO.Outlook.Core.Objects.FolderList folderListObj;

        public FolderList(Microsoft.Office.Interop.Outlook.Folders olFolders)
            : base (olFolders)
        {
            folderListObj = new CYVETO.Framework.VSTO.Outlook.Core.Objects.FolderList(olFolders);
        }

		#region Enumerator

		private class Enumerator : IEnumerator
		{
			object current;
			FolderList outer;
			int index;
			public Enumerator(FolderList outer)
			{
				this.outer = outer;
			}
			/// <summary>
			/// Reads the folders by this enumerator's own index, so two walks of one list keep
			/// their own places. The walk ends after the last folder.
			/// </summary>
			public bool MoveNext()
			{
				if (current == null)
					index = 0;
				if (index >= outer.olFolders.Count)
				{
					return false;
				}
                current = new Folder(outer.olFolders[++index]);
				return true;
			}
			public void Reset()
			{
				current = null;
			}
			public object Current
			{
				get
				{
					return current;
				}
			}
		} 
		#endregion
		public void CopyTo(Array array, int index)
		{
			folderListObj.CopyTo(array, index);
		}
		public IEnumerator GetEnumerator()
		{
			return new Enumerator(this);
		}
		public override string ToString()
		{
			return folderListObj.ToString();
		}
		/// <summary>
		/// Passes the index to Outlook unchanged, so here it starts at 1, unlike the Selection
		/// indexer.
		/// </summary>
		public Folder this[int index]
		{
			get
			{
                return new Folder(olFolders[index]);
			}
		}
		public Folder this[string name]
		{
			get
			{
                return new Folder(olFolders[name]);
			}
		}
		#region ICollection

		public int Count
		{
			get
			{
                return folderListObj.Count;
			}
		}
		public bool IsSynchronized
		{
			get
			{
				return folderListObj.IsSynchronized;
			}
		}

		private Microsoft.Office.Interop.Outlook.Folders olFolders
		{
			get 
			{ 
				return (Microsoft.Office.Interop.Outlook.Folders)comobj; 
			}
		}
		public object SyncRoot
		{
			get
			{
				return folderListObj.SyncRoot;
			}
		}
		#endregion
	}
}
