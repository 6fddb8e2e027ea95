/*
 * Presents an Outlook Folders collection as an ICollection of Folder wrappers. Count reads the
 * live COM count. Enumeration reads the collection by index and wraps each folder in a new
 * Folder.
 */
using System;
using System.Collections;
using OLIS=Microsoft.Office.Interop.Outlook;

namespace CYVETO.Framework.VSTO.Outlook.Core.Objects
{
    /// <summary />
    public class FolderList : COMObject, ICollection
    {
        private OLIS.Folders olFolders => (OLIS.Folders)comobj;

        /// <summary />
        public FolderList(OLIS.Folders olFolders) : base(olFolders)
        {
        }
        /// <summary />
        public void CopyTo(Array array, int index)
        {
            // Folders fill consecutive slots starting at index, so the array needs room for Count
            // elements from there.
            foreach (Folder folder in this)
                array.SetValue(folder, index++);
        }
        /// <summary />
        public int Count => olFolders.Count;

        /// <summary />
        public bool IsSynchronized => false;
        /// <summary />
        public object SyncRoot => olFolders;

        /// <summary />
        public IEnumerator GetEnumerator()
        {
            return new Enumerator(this);
        }
        /// <summary />
        public override string ToString()
        {
            return $"FolderList({Count} items)";
        }

        class Enumerator : IEnumerator
        {
            private object current;
            private FolderList outer;
            private int index;

            public Enumerator(FolderList outer)
            {
                this.outer = outer;
                Reset();
            }

            public object Current => current;

            /// <summary>
            /// A null current means the walk has not started; each enumerator reads the folders by
            /// its own index, so two enumerations of one list keep their own places.
            /// </summary>
            public bool MoveNext()
            {
                if (current == null)
                    index = 0;

                if (index >= outer.olFolders.Count)
                    return false;

                current = new Folder(outer.olFolders[++index]);
                return true;
            }

            /// <summary>
            /// Clearing current makes the next MoveNext start again from the first folder.
            /// </summary>
            public void Reset()
            {
                current = null;
            }
        }
    }
}
