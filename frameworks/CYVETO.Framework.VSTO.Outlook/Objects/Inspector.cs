/*
 * Wraps Outlook item windows and their collection. Inspector passes activation, caption, current
 * item and command bars through to the Outlook window, and maps this library's close modes onto
 * Outlook's. InspectorList counts, copies and enumerates the open windows, wrapping each in a new
 * Inspector.
 */
using System;
using System.Collections;
using Microsoft.Office.Interop.Outlook;
using Microsoft.Office.Core;

namespace CYVETO.Framework.VSTO.Outlook.Objects
{
    #region Inspector
	public class Inspector : COMObject
	{
		Microsoft.Office.Interop.Outlook.Inspector olInspector;

        public Inspector(Microsoft.Office.Interop.Outlook.Inspector olInspector)
			: base(olInspector)
		{
			this.olInspector = olInspector;
		}

        public CommandBars CommandBars
		{
			get
			{
                return olInspector.CommandBars;
			}
        }

        public void Activate()
        {
            olInspector.Activate();
        }

        public string Caption
        {
            get
            {
                return olInspector.Caption;
            }
        }

        /// <summary>
        /// Returns the raw Outlook item object without wrapping it, so callers must cast it to the
        /// item type they expect.
        /// </summary>
        public object CurrentItem
        {
            get
            {
                return olInspector.CurrentItem;
            }
        }

        /// <summary>
        /// DiscardChangesAndSave maps to olDiscard, PromptForSaveBeforeClosing to olPromptForSave,
        /// and SaveAndClose to olSave. Any other value makes no call and leaves the window open.
        /// </summary>
        public void Close(OlInspectorClose SaveMode)
        {
            if (SaveMode == OlInspectorClose.DiscardChangesAndSave)
            {
                this.olInspector.Close(Microsoft.Office.Interop.Outlook.OlInspectorClose.olDiscard);
            }
            if (SaveMode == OlInspectorClose.PromptForSaveBeforeClosing)
            {
                this.olInspector.Close(Microsoft.Office.Interop.Outlook.OlInspectorClose.olPromptForSave);
            }
            if (SaveMode == OlInspectorClose.SaveAndClose)
            {
                this.olInspector.Close(Microsoft.Office.Interop.Outlook.OlInspectorClose.olSave);
            }
        }
	}
    #endregion

    #region InspectorList
	public class InspectorList : COMObject, ICollection, IEnumerable
	{
		public InspectorList(Microsoft.Office.Interop.Outlook.Inspectors olInspectors)
			: base(olInspectors)
		{
		}

		/// <summary>
		/// Relies on the enumerator, so the array receives windows in Outlook's order from index
		/// onward and needs Count free slots.
		/// </summary>
		public void CopyTo(Array array, int index)
		{
			foreach (Inspector folder in this)
				array.SetValue(folder, index++);
		}
		public IEnumerator GetEnumerator()
		{
			return new Enumerator(this); //why not? ;)
		}
		public override string ToString()
		{
			return string.Format("InspectorList({0} inspectors)", this.Count);
		}
		public int Count
		{
			get
			{
				return olInspectors.Count;
			}
		}
		public bool IsSynchronized
		{
			get
			{
				return false;
			}
		}
		private Microsoft.Office.Interop.Outlook.Inspectors olInspectors
		{
			get 
			{ 
				return (Microsoft.Office.Interop.Outlook.Inspectors)comobj; 
			}
		}
		public Object SyncRoot
		{
			get
			{
				return olInspectors;
			}
		}
		private class Enumerator : IEnumerator
		{
			int index = 0;
			object current;
			InspectorList outer;
			public Enumerator(InspectorList outer)
			{
				this.outer = outer;
				Reset();
			}
			/// <summary>
			/// Follows the same walk from 1 as the other lists: window 1 on the first call, then
			/// pre-incremented indexes until index reaches Count. With no open windows it returns
			/// false at once.
			/// </summary>
			public bool MoveNext()
			{
				if (index >= outer.olInspectors.Count)
				{
					return false;
				}
				object item = null;
				if (current == null)
				{
					index = 1;
					item = outer.olInspectors[index];

				} else
				{
					item = outer.olInspectors[++index];
				}
				if (item == null)
				{
					return false;
				}
				current = new Inspector((Microsoft.Office.Interop.Outlook.Inspector)item);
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
