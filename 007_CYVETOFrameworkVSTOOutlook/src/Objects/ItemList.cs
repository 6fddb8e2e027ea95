/*
 * Wraps an Outlook Items collection as a .NET ICollection whose entries are Item wrappers. Count,
 * CopyTo, Filter and ToString go to a Core.Objects.ItemList over the same collection. Indexing,
 * Add and enumeration use the raw Items object directly. Enumeration walks every item, or only the
 * matches when Filter is set, asking olItems for each next item.
 */
using System;
using System.Collections;
using CYVETO.Framework.VSTO.Outlook.Core;

namespace CYVETO.Framework.VSTO.Outlook.Objects
{
	public class ItemList : COMObject, ICollection, IEnumerable
	{
		private Core.Objects.ItemList itemListObj;
		internal Microsoft.Office.Interop.Outlook.Items olItems;

		public ItemList (Microsoft.Office.Interop.Outlook.Items olItems) : base (olItems)
		{
			itemListObj = new Core.Objects.ItemList (olItems);
			this.olItems = olItems;
		}

		#region ICollection Members
		public void CopyTo(Array array, int index)
		{
			itemListObj.CopyTo (array, index);
		}
		
		public int Count
		{
			get
			{
				return itemListObj.Count;
			}
		}

		public bool IsSynchronized
		{
			get
			{
				return itemListObj.IsSynchronized;
			}
		}

		public object SyncRoot
		{
			get
			{
				return itemListObj.SyncRoot;
			}
		}
		#endregion

		#region IEnumerable Members
		public IEnumerator GetEnumerator()
		{
			return new Enumerator(this);
		}

		public override string ToString()
		{
			return itemListObj.ToString ();
		}

		#endregion

		/// <summary>
		/// Passes the enum value straight to Items.Add and wraps the new item.
		/// </summary>
		public Item Add(OlItemType type)
		{
			return new Item(olItems.Add(type));
		}
		
		public string Filter
		{
			get
			{
				return itemListObj.Filter;
			}
			set
			{
				itemListObj.Filter = value;
			}
		}
		
		/// <summary>
		/// Takes a 0-based index and adds one for Outlook's 1-based collection: this[0] reads
		/// olItems[1], the first item.
		/// </summary>
		public Item this[int index]
		{
			get
			{
				return new Item(olItems[index+1]);
			}
		}

		#region Enumerator

		private class Enumerator : IEnumerator
		{
			private object current;
			private ItemList outer;

			public Enumerator(ItemList outer)
			{
				this.outer = outer;
			}
                
			#region IEnumerator Members
			/// <summary>
			/// current also serves as the started flag. Null means start with GetFirst or Find;
			/// otherwise continue with GetNext or FindNext. A null result from Outlook ends the
			/// walk.
			/// </summary>
			public bool MoveNext()
			{
				object obj;
				if (outer.Filter != null)
					if (current == null)
						obj = outer.olItems.Find (outer.Filter);
					else
						obj = outer.olItems.FindNext ();
				else
					if (current == null)
					obj = outer.olItems.GetFirst();
				else
					obj = outer.olItems.GetNext();

				if (obj == null)
					return false;
				current = new Item(obj);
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
			#endregion
		}

		#endregion
	}
}
