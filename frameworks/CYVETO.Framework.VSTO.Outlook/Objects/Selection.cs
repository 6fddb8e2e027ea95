/*
 * Wraps the items currently selected in Outlook as a collection, building a new Item on each
 * access. Both the indexer and the enumerator convert to Outlook's numbering, which starts at 1.
 */
using System;
using System.Collections;
using Microsoft.Office.Interop.Outlook;

using CYVETO.Framework.VSTO.Outlook.Core;

namespace CYVETO.Framework.VSTO.Outlook.Objects
{
    public class Selection : COMObject, ICollection, IEnumerable
    {
        /// <summary>
        /// Kept beside the base COM reference so the enumerator and indexer can index the typed
        /// selection directly.
        /// </summary>
        internal Microsoft.Office.Interop.Outlook.Selection olSelection;

        public Selection(Microsoft.Office.Interop.Outlook.Selection olSelection)
            : base(olSelection)
        {
            this.olSelection = olSelection;
        }
        #region ICollection Members
        public bool IsSynchronized
        {
            get
            {
                return false;
            }
        }
        public int Count
        {
            get
            {
                return olSelection.Count;
            }
        }
        public void CopyTo(Array array, int index)
        {
        }
        public object SyncRoot
        {
            get
            {
                return olSelection;
            }
        }
        #endregion
        public Item this[int index]
        {
            get
            {
                // Takes a zero-based index and adds one before asking Outlook, so this[0] returns
                // the first selected item.
                return new Item(olSelection[++index]);
            }
        }
        public IEnumerator GetEnumerator()
        {
            return new Enumerator(this); //why not? ;)
        }
        #region Enumerator
        private class Enumerator : IEnumerator
        {
            int index = 0;
            object current;
            Selection outer;
            public Enumerator(Selection outer)
            {
                this.outer = outer;
                this.current = null;
            }
            public void Reset()
            {
                this.index = 0;
                this.current = null;
            }
            public object Current
            {
                get
                {
                    return this.current;
                }
            }
            /// <summary>
            /// The first call, recognised by current being null, reads item 1, and each later call
            /// pre-increments. With two selected items, the third call sees index 2, which is not
            /// below Count, and ends. An empty selection ends at once because 0 is not below 0.
            /// </summary>
            public bool MoveNext()
            {
                if (this.index >= outer.Count)
                {
                    return false;
                }
                object item = null;
                if (this.current == null)
                {
                    index = 1;
                    item = outer.olSelection[index];
                }
                else
                {
                    item = outer.olSelection[++index];
                }
                if (item == null)
                {
                    return false;
                }
                this.current = new Item(item);
                return true;
            }
        }
        #endregion
    }
}
