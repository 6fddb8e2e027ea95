/*
 * Wraps an Outlook Items collection as a .NET ICollection whose entries are Item wrappers. Count,
 * CopyTo, Filter and ToString go to a Core.Objects.ItemList over the same collection. Indexing,
 * Add and enumeration use the raw Items object directly. Enumeration walks every item, or only the
 * matches when Filter is set, reading each next item by its own index.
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
			private Microsoft.Office.Interop.Outlook.Items items;
			private int index;

			public Enumerator(ItemList outer)
			{
				this.outer = outer;
			}
                
			#region IEnumerator Members
			/// <summary>
			/// current also serves as the started flag. Null means start over on the items, or
			/// the items restricted by Filter; otherwise continue with the next index. Running past
			/// the last item ends the walk.
			/// </summary>
			public bool MoveNext()
			{
				object obj = null;
				if (current == null)
				{
					items = outer.Filter != null ? outer.olItems.Restrict (outer.Filter) : outer.olItems;
					index = 0;
				}
				if (index < items.Count)
				{
					obj = items[index + 1];
					index++;
				}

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
