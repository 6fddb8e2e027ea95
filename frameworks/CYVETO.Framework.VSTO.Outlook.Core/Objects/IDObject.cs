/*
 * Gives wrapped Outlook objects an identity made of their entry ID and store ID, read through
 * COMObject's property helpers. The == operator, Equals and GetHashCode all use this same pair, so
 * equal objects hash alike and can serve as dictionary keys. Equals also requires the same runtime
 * type, while == does not.
 */
using System;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace CYVETO.Framework.VSTO.Outlook.Core.Objects
{
    /// <summary>
    /// This abstract class represents an Outlook object which supports 
    /// both EntryID and StoreID, such as Folders and Items.
    /// </summary>
    public abstract class IDObject : COMObject
    {
        #region Properties

        /// <summary>
        /// Returns the unique ID of the object.
        /// </summary>
        public string EntryID
        {
            get
            {
                return this.StringProp("EntryID", true);
            }
        }
        /// <summary>
        /// Returns the Parent folder of the object.
        /// </summary>
        public Folder Parent
        {
            get
            {
                try
                {
                    // Any other parent type, or an error while reading the property, gives null;
                    // each call wraps the parent in a new Folder.
                    Microsoft.Office.Interop.Outlook.MAPIFolder o = this.Prop("Parent") as Microsoft.Office.Interop.Outlook.MAPIFolder;
                    if (o != null)
                    {
                        return new Folder(o);
                    }
                    return null;
                }
                catch
                {
                    return null;
                }
            }
        }

        /// <summary>
        /// Check if the Item is still in the Store.
        /// Older items may have been deleted or moved already..
        /// </summary>
        public virtual bool IsAvailable
        {
            get
            {
                try
                {
                    // Reads both IDs without the extra argument the EntryID and StoreID getters
                    // pass; an empty ID or any exception reports the object as unavailable.
                    string entry = this.StringProp("EntryID");
                    string store = this.StringProp("StoreID");
                    return entry != string.Empty && store != string.Empty;
                }
                catch
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// Returns the folder's unique store ID.
        /// </summary>
        public virtual string StoreID
        {
            get
            {
                return this.StringProp("StoreID", true);
            }
        }

        #endregion Properties

        #region Operator Overloads

        /// <summary>
        /// Checks if the passed object is equal to the current one.
        /// </summary>
        /// <remarks>
        /// Two IDObjects are equal if their EntryID and StoreID properties are equal.
        /// </remarks>
        /// <param name="idobj1">First <see cref="IDObject"/></param>
        /// <param name="idobj2">Second <see cref="IDObject"/></param>
        /// <returns>True if both pbjects are equal <see cref="bool"/></returns>
        public static bool operator ==(IDObject idobj1, IDObject idobj2)
        {
            try
            {
                // Handles both-null and same-instance comparisons; if only one side is null,
                // reading its EntryID throws and the catch returns false, as it does for any other
                // error.
                if (ReferenceEquals(idobj1, idobj2)) return true;
                return idobj1.EntryID == idobj2.EntryID && idobj1.StoreID == idobj2.StoreID;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Checks if the passed object is not equal to the current one.
        /// </summary>
        /// <param name="idobj1">First <see cref="IDObject"/></param>
        /// <param name="idobj2">Second <see cref="IDObject"/></param>
        /// <returns>True if the objects aren't equal <see cref="bool"/></returns>
        public static bool operator !=(IDObject idobj1, IDObject idobj2)
        {
            return !(idobj1 == idobj2);
        }

        #endregion Operator Overloads

        #region Constructor and destructor

        /// <summary>
        /// Creates an IDObject object.
        /// </summary>
        /// <param name="olobj">The object passed from interop.</param>
        public IDObject(object olobj) : base(olobj) { }

        #endregion Constructor and destructor

        #region Object Overides

        /// <summary>
        /// Checks if the passed object is equal to the current one.
        /// </summary>
        /// <param name="obj">The object to check against <see cref="Object"/></param>
        public override bool Equals(object obj)
        {
            // Unlike ==, objects of different runtime types are never equal here, even when their
            // IDs match.
            if (obj == null || this.GetType() != obj.GetType()) return false;

            return this.EntryID.Equals(((IDObject)obj).EntryID) && this.StoreID.Equals(((IDObject)obj).StoreID);
        }

        /// <summary>
        /// Gets a hash code for the Object.
        /// </summary>
        /// <returns>Hash code <see cref="int"/></returns>
        public override int GetHashCode()
        {
            // Built from the same pair that Equals compares, e.g. entry "E1" and store "S1" hash
            // the string "E1S1", so equal objects always share a hash code.
            return (EntryID + StoreID).GetHashCode();
        }

        /// <summary>
        /// Returns the string representation of the object.
        /// </summary>
        /// <returns>String <see cref="string"/></returns>
        public override string ToString()
        {
            return string.Format("ID(e:{0} -- s:{1})", EntryID, StoreID);
        }

        #endregion Object Overides
    }
}
