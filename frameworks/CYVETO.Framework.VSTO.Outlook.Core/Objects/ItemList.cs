/*
 * Wraps an Outlook Items collection as a read-only ICollection that hands each enumerated element
 * out as a new Item wrapper. Enumeration walks either every element or only those matching the
 * Filter string. Each enumerator keeps its own position.
 */
using System;
using System.Collections;

namespace CYVETO.Framework.VSTO.Outlook.Core.Objects
{
	using Outlook = Microsoft.Office.Interop.Outlook;

	public class ItemList : COMObject, ICollection 
	{
	
	#region Internal private members

		private string filter;
		/// <summary>
		/// Reads the items, or the items Restrict gives for the filter, by its own index;
		/// current only records whether the walk has started, and Reset sets it back to null.
		/// </summary>
		private class Enumerator: IEnumerator 
		{
		    private object     current;
		    private ItemList	outer;
		    private Outlook.Items items;
		    private int index;

		    public Enumerator(ItemList outer) 
			{
				this.outer = outer;
				Reset();
			}
		    public object Current
		    {
		    	get { return current; }
		    }
		    
		    public bool MoveNext() 
			{
				// Start on either the filtered or unfiltered items
				if (current == null)
				{
					items = outer.filter != null ? outer.olItems.Restrict(outer.filter) : outer.olItems;
					index = 0;
				}
				
				// Exit if we've enumerated the contents.
				if (index >= items.Count)
					return false;
				
				// Encapsulate the enumerated Object
				current = new Item(items[++index]);

		        return true;
		    }
		    public void Reset() 
		    {
		        current = null;
		    }
		}

	#endregion

	#region Properties
		public string Filter {
			get {
				return filter;
			}
			set {
				// An empty string is stored as null, so setting Filter to "" turns filtering off
				// and enumeration walks every item.
				filter = value != string.Empty ? value : null;
			}
		}
		public int Count {
			get { 
				// Always the size of the whole collection, even when a filter is set, so it can
				// exceed the number of items enumerated.
				return olItems.Count;
			}
		}
        public object SyncRoot {
            get {
                return olItems;  // this should be synchronized
            }
        }
        public bool IsSynchronized {
            get {
                return false;
            }
        }
		internal Outlook.Items olItems {
			get {
				return (Outlook.Items) comobj;
			}
		}
	#endregion

	#region Constructor
		public ItemList (Outlook.Items olItems) : base (olItems) {}
	#endregion

	#region Functions
        public void CopyTo(Array array, int index) {
            // Writes only enumerated items, so with a filter only matches are copied, starting at
            // index.
            foreach (Item e in this) {
                array.SetValue(e, index++);
            }
        }

        public IEnumerator GetEnumerator() {
            return new Enumerator(this);
        }
        public override string ToString() {
            return $"ItemList";
        }
	#endregion

	}
}
