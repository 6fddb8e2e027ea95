/*
 * Wraps Outlook main windows and their collection. Explorer exposes only the window's command
 * bars. ExplorerList counts its windows, copies them into an array and enumerates them, wrapping
 * each Outlook explorer in a new Explorer.
 */
using System;
using System.Collections;
using Microsoft.Office.Interop.Outlook;
using Microsoft.Office.Core;

namespace CYVETO.Framework.VSTO.Outlook.Objects
{
    #region Explorer
	public class Explorer : COMObject
	{
		Microsoft.Office.Interop.Outlook.Explorer olExplorer;

		public Explorer(Microsoft.Office.Interop.Outlook.Explorer olExplorer)
			: base(olExplorer)
		{
			this.olExplorer = olExplorer;
		}

		public CommandBars CommandBars
		{
			get
			{
				return olExplorer.CommandBars;
			}
		}
	}
    #endregion

    #region ExplorerList
	public class ExplorerList : COMObject, ICollection, IEnumerable
	{
		public ExplorerList(Microsoft.Office.Interop.Outlook.Explorers olExplorers)
			: base(olExplorers)
		{
		}

		/// <summary>
		/// Fills the array through the enumerator, one slot per window starting at index, so the
		/// array needs Count free slots from that point.
		/// </summary>
		public void CopyTo(Array array, int index)
		{
			foreach (Explorer folder in this)
				array.SetValue(folder, index++);
		}
		public IEnumerator GetEnumerator()
		{
			return new Enumerator(this); //why not? ;)
		}
		public override string ToString()
		{
			return string.Format("ExplorerList({0} explorers)", this.Count);
		}
		public int Count
		{
			get
			{
				return olExplorers.Count;
			}
		}
		public bool IsSynchronized
		{
			get
			{
				return false;
			}
		}
		private Microsoft.Office.Interop.Outlook.Explorers olExplorers
		{
			get 
			{ 
				return (Microsoft.Office.Interop.Outlook.Explorers)comobj; 
			}
		}
		public Object SyncRoot
		{
			get
			{
				return olExplorers;
			}
		}
		private class Enumerator : IEnumerator
		{
			int index = 0;
			object current;
			ExplorerList outer;
			public Enumerator(ExplorerList outer)
			{
				this.outer = outer;
				Reset();
			}
			/// <summary>
			/// Walks Outlook's collection, which starts at 1: the first call reads window 1 and
			/// later calls pre-increment. The walk ends once index reaches Count, so with one
			/// window the second call returns false.
			/// </summary>
			public bool MoveNext()
			{
				if (index >= outer.olExplorers.Count)
				{
					return false;
				}
				object item = null;
				if (current == null)
				{
					index = 1;
					item = outer.olExplorers[index];

				} else
				{
					item = outer.olExplorers[++index];
				}
				if (item == null)
				{
					return false;
				}
				current = new Explorer((Microsoft.Office.Interop.Outlook.Explorer)item);
				return true;
			}
			public void Reset()
			{
				index = 0;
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
	}
    #endregion
}
