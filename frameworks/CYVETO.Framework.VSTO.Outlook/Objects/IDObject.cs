/*
 * Gives Outlook objects identity by value: two wrappers count as equal when their EntryID and
 * StoreID strings match, whichever COM reference each holds. Equals, GetHashCode and the ==
 * operator all use the two IDs, so wrappers behave consistently as keys and in list lookups such
 * as IndexOf. IsAvailable and Parent catch errors and report false or null instead of throwing.
 */
using System;


namespace CYVETO.Framework.VSTO.Outlook.Objects
{
    /// <summary>
    /// This class acts as a common base for all objects in the Outlook object model
    /// which can be uniquely identified by their EntryID and StoreID. It provides
    /// some convenience Properties and Methods as well.
    /// </summary>
    public abstract class IDObject : COMObject
    {
        public IDObject(object olobj)
            : base(olobj)
        {

        }
        /// <summary>
        /// Overridden to check EntryID and StoreID instead of instance
        /// </summary>
        /// <param name="obj">Some object (IDObject)</param>
        /// <returns>True if Equal</returns>
        public override bool Equals(object obj)
        {
            IDObject that = obj as IDObject;
            // Null and non-IDObject arguments return false; otherwise both IDs must match.
            if (that == null)
                return false;
            else
                return (this.EntryID.Equals(that.EntryID) && this.StoreID.Equals(that.StoreID));
        }

        /// <summary>
        /// This override is very important for "IndexOf" in .NET Lists
        /// </summary>
        /// <returns>Hashcode made up of EntryID and StoreID</returns>
        public override int GetHashCode()
        {
            // Concatenates the IDs so that equal pairs give equal hashes. Different splits of the
            // same text, such as "AB"+"C" and "A"+"BC", collide, but Equals still tells them
            // apart.
            string hashval = this.EntryID + this.StoreID;
            return hashval.GetHashCode();
        }

        public static bool operator ==(IDObject idobj1, IDObject idobj2)
        {
            try
            {
                // The reference check comes first, so two nulls compare equal. An exception while
                // reading the IDs makes the operator return false instead of throwing.
                if (object.ReferenceEquals(idobj1, idobj2))
                {
                    return true;
                }

                if (object.ReferenceEquals(idobj1, null) || object.ReferenceEquals(idobj2, null))
                {
                    return false;
                }

                return (idobj1.EntryID == idobj2.EntryID) && (idobj1.StoreID == idobj2.StoreID);
            }
            catch
            {
                return false;
            }
        }

        public static bool operator !=(IDObject idobj1, IDObject idobj2)
        {
            // Defined as the negation of ==, so it inherits the same null handling and the same
            // false-on-exception behaviour.
            return !(idobj1 == idobj2);
        }

        public override string ToString()
        {
            return String.Format("ID(e:{0} -- s:{1})", EntryID, StoreID);
        }


        public string EntryID
        {
            get
            {
                return (string)StringProp("EntryID", true);
            }
        }

        public virtual bool IsAvailable
        {
            get
            {
                try
                {
                    // Both IDs must be non-empty for the object to count as available, and a
                    // failed read counts as unavailable.
                    string entryID = (string)StringProp("EntryID");
                    string storeID = (string)StringProp("StoreID");

                    if (entryID != String.Empty && storeID != String.Empty)
                        return true;
                }
                catch
                {
                    return false;
                }

                return false;
            }
        }

        public Folder Parent
        {
            get
            {
                try
                {
                    // The parent is wrapped only when it is a MAPIFolder; any other parent, or a
                    // failure, gives null.
                    Microsoft.Office.Interop.Outlook.MAPIFolder folder = Prop("Parent") as Microsoft.Office.Interop.Outlook.MAPIFolder;
                    if (folder != null)
                    {
                        return new Folder(folder);
                    }
                    return null;
                }
                catch
                {
                    return null;
                }
            }
        }

        public virtual string StoreID
        {
            get
            {
                return (string)(StringProp("StoreID", true));
            }
        }
    }
}
