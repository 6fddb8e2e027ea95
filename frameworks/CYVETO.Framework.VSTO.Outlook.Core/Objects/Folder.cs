/*
 * Wraps an Outlook MAPIFolder and exposes its subfolders, items, names and default item type,
 * reading properties by name through the base class helpers. Subfolders come back as a FolderList
 * and items as an ItemList. A failure reading a name maps to "Unknown", and an aborted subfolder
 * read maps to null. A folder counts as available only if its entry ID can also be read.
 */
using Microsoft.Office.Interop.Outlook;
using CYVETO.Framework.VSTO.Outlook.Core.Exceptions;
using OLIS=Microsoft.Office.Interop.Outlook;

namespace CYVETO.Framework.VSTO.Outlook.Core.Objects
{
    /// <summary />
    public class Folder : IDObject, ISubFolders
    {
        internal OLIS.MAPIFolder olFolder => (OLIS.MAPIFolder)comobj;

        /// <summary />
        public Folder(OLIS.MAPIFolder olobj) : base(olobj)
        {
        }

        /// <summary />
        public OlItemType DefaultItemType
        {
            get
            {
                var item = (OLIS.MAPIFolder)comobj;

                // Returns 0 when no COM object is wrapped.
                return item != null ? item.DefaultItemType : 0;
            }
        }

        /// <summary />
        public FolderList Folders
        {
            get
            {
                OLIS.Folders folders = null;
                try
                {
                    folders = Prop("Folders", true) as OLIS.Folders;
                }
                catch (System.Runtime.InteropServices.COMException comEx)
                {
                    // COM errors are converted by the library's COMException.GetException. An
                    // OperationAbortedException result becomes null; any other result is thrown in
                    // place of the raw COM error.
                    var info = COMException.GetException("Could not access subfolders", comEx);
                    if (info.GetType() != typeof(OperationAbortedException))
                        throw info;
                    else
                        return null;
                }

                // A missing or non-Folders property value also gives null, so callers must check
                // for null.
                if (folders != null)
                    return new FolderList(folders);
                return null;
            }
        }

        /// <summary />
        public string FullName
        {
            get
            {
                // Any failure reading FullFolderPath gives the placeholder "Unknown".
                try
                {
                    return StringProp("FullFolderPath");
                }
                catch
                {
                    return "Unknown";
                }
            }
        }
        /// <summary />
        public ItemList Items
        {
            get
            {
                var itms = Prop("Items", true);
                if (itms != null)
                {
                    // Only a real Items collection is wrapped; any other value yields null.
                    if (itms is OLIS.Items)
                    {
                        return new ItemList((OLIS.Items)itms);
                    }
                }
                return null;
            }
        }

        /// <summary />
        public string Name
        {
            get
            {
                try
                {
                    return StringProp("Name", true);
                }
                catch
                {
                    return "Unknown";
                }
            }
        }

        /// <summary />
        public override bool IsAvailable
        {
            get
            {
                if (!base.IsAvailable)
                    return false;

                // Reading EntryID is the test: a COMException here marks the folder as
                // unavailable.
                try
                {
                    // if the folder has been deleted, entryid won't be available.
                    string eid = this.EntryID;
                }
                catch (System.Runtime.InteropServices.COMException)
                {
                    return false;
                }

                return true;
            }
        }

        /// <summary />
        public bool IsDefaultFolder(OlDefaultFolders foldertype)
        {
            // The default folder is fetched and disposed on every call, and the two wrappers are
            // compared with the == operator.
            using (Folder f = NameSpace.Current.GetDefaultFolder(foldertype))
            {
                return this == f;
            }
        }
        /// <summary />
        public override string ToString()
        {
            return "Folder: " + Name;
        }
    }
}
