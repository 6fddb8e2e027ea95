/*
 * Builds the column list for a MAPI table query and reads the resulting rows. The constructor maps
 * friendly names to property tags, resolving the named properties against the given store. Add
 * picks names and gives each the next column position, and GetProps returns the tags in that order
 * for the query. The Extract methods read a row by looking up a name's position. Every extractor
 * returns a default value (empty string, false, 0, DateTime.MinValue or null) instead of throwing.
 */
namespace CYVETO.Framework.VSTO.Outlook.Core.MAPI
{
    using CYVETO.Framework.VSTO.Outlook.Core.Diagnostics;
    using CYVETO.Framework.VSTO.Outlook.Core.Exceptions;

    using System;
	using System.Collections;

    using MapiLib;

    public class Properties
    {
        /// <summary>
        /// Name-to-tag table for every property this class can ask for; Add accepts only these
        /// names.
        /// </summary>
        public Hashtable AllProperties;
		/// <summary>
		/// Maps each added name to its column position, which is its index in _propMap and in each
		/// row.
		/// </summary>
		private Hashtable _fieldMap;
		private ArrayList _propMap;
		/// <summary>
		/// Always equal to _propMap.Count; it is the position given to the next name added.
		/// </summary>
		private int _numItems;

		public Properties(string storeId, string entryId)
		{
            MapiSession mapi = MapiSession.CurrentSession;

            AllProperties = new Hashtable();
            
            // Add the base set of MAPI attributes
            AllProperties.Add("entryId",            (uint)MapiPropTags.PR_ENTRYID);
            AllProperties.Add("entryIdFromTable",   0x66700102u);
            AllProperties.Add("storeEntryId",       (uint)MapiPropTags.PR_STORE_ENTRYID);
            AllProperties.Add("creationTime",       (uint)MapiPropTags.PR_CREATION_TIME);
            AllProperties.Add("modificationTime",   (uint)MapiPropTags.PR_LAST_MODIFICATION_TIME);
            AllProperties.Add("parentEntryId",      (uint)MapiPropTags.PR_PARENT_ENTRYID);
            AllProperties.Add("size",               (uint)MapiPropTags.PR_MESSAGE_SIZE);
            AllProperties.Add("messageClass",       (uint)MapiPropTags.PR_MESSAGE_CLASS);
            AllProperties.Add("to",                 (uint)MapiPropTags.PR_DISPLAY_TO);
            AllProperties.Add("cc",                 (uint)MapiPropTags.PR_DISPLAY_CC);
            AllProperties.Add("bcc",                (uint)MapiPropTags.PR_DISPLAY_BCC);
            AllProperties.Add("sender",             (uint)MapiPropTags.PR_SENDER_NAME);
            AllProperties.Add("senderEmail",        (uint)MapiPropTags.PR_SENDER_EMAIL_ADDRESS);
            AllProperties.Add("deliveryTime",       (uint)MapiPropTags.PR_MESSAGE_DELIVERY_TIME);
            AllProperties.Add("flags",              (uint)MapiPropTags.PR_MESSAGE_FLAGS);
            AllProperties.Add("hasAttachments",     (uint)MapiPropTags.PR_HASATTACH);
            AllProperties.Add("subject",            (uint)MapiPropTags.PR_SUBJECT);
			AllProperties.Add("normalizedSubject",	(uint)MapiPropTags.PR_NORMALIZED_SUBJECT);
            AllProperties.Add("body",               (uint)MapiPropTags.PR_BODY);
            AllProperties.Add("importance",         (uint)MapiPropTags.PR_IMPORTANCE);
            AllProperties.Add("flagIcon",           0x10950003u); // PR_FLAG_ICON
            AllProperties.Add("displayName",        (uint)MapiPropTags.PR_DISPLAY_NAME);
            AllProperties.Add("companyName",        (uint)MapiPropTags.PR_COMPANY_NAME);
            AllProperties.Add("title",              (uint)MapiPropTags.PR_TITLE);
            // A MAPI tag holds the property id in the high 16 bits and the type in the low 16
            // bits, so OR-ing the type onto the store's id gives the full tag. A failed lookup
            // returns 0, leaving only the type bits, which Add detects and skips.
            AllProperties.Add("emailAddress1",      (uint)LookupNamedProperty(storeId, MapiNamedProperty.PidLidEmail1EmailAddress) | (uint)MapiPropTags.PT_STRING8);
            AllProperties.Add("emailAddress2",      (uint)LookupNamedProperty(storeId, MapiNamedProperty.PidLidEmail2EmailAddress) | (uint)MapiPropTags.PT_STRING8);
            AllProperties.Add("emailAddress3",      (uint)LookupNamedProperty(storeId, MapiNamedProperty.PidLidEmail3EmailAddress) | (uint)MapiPropTags.PT_STRING8);
            // The multi-value flag is OR-ed in as well, so this tag asks for a multi-valued
            // string.
            AllProperties.Add("categories",         (uint)LookupNamedProperty(storeId, MapiNamedProperty.PidLidCategories) | (uint)MapiPropTags.PT_STRING8 | (uint)MapiPropTags.PT_MV_FLAG); 
            AllProperties.Add("workPhone",          (uint)MapiPropTags.PR_OFFICE_TELEPHONE_NUMBER);
            AllProperties.Add("homePhone",          (uint)MapiPropTags.PR_HOME_TELEPHONE_NUMBER);
            AllProperties.Add("cellPhone",          (uint)MapiPropTags.PR_CELLULAR_TELEPHONE_NUMBER);
            AllProperties.Add("workAddress",        (uint)LookupNamedProperty(storeId, MapiNamedProperty.PidLidWorkAddress) | (uint)MapiPropTags.PT_STRING8);
            AllProperties.Add("homeAddress",        (uint)LookupNamedProperty(storeId, MapiNamedProperty.PidLidHomeAddress) | (uint)MapiPropTags.PT_STRING8);
            AllProperties.Add("otherAddress",       (uint)LookupNamedProperty(storeId, MapiNamedProperty.PidLidOtherAddress) | (uint)MapiPropTags.PT_STRING8);
            AllProperties.Add("startTime",          (uint)LookupNamedProperty(storeId, MapiNamedProperty.PidLidAppointmentStartWhole) | (uint)MapiPropTags.PT_SYSTIME);
            
			_propMap = new ArrayList();
			_fieldMap = new Hashtable();
            _numItems = 0;
		}

		/// <summary>
		/// The order of calls fixes the layout: the first added name is column 0, the next is
		/// column 1, and so on. Rows passed to the Extract methods must follow that same order.
		/// </summary>
		public void Add(string item)
		{
			// Don't add if already added
			if(_fieldMap[item] != null)
				return;
            
            // Get out if not found
			if(AllProperties[item] == null)
            {
				// An unknown name throws, unlike a name whose tag has no property id, which is
				// silently skipped.
				ApplicationException ex = new ApplicationException("MAPI.Properties Property Does Not Exist");
				throw ex;
            }

            // Skip properties without a property id, e.g. a failed named property lookup
            if (((uint)AllProperties[item] & 0xFFFF0000) == 0)
				return;

			// Increment and add to hashtables
			int index = _numItems;
			_numItems++;
            int tmp = index;
			// Adding "subject" and then "body" gives _propMap [PR_SUBJECT, PR_BODY] and _fieldMap
			// subject→0, body→1.
			_propMap.Add((uint)AllProperties[item]);
			// The position is stored boxed, so even position 0 is non-null and the duplicate check
			// at the top of Add sees it.
			_fieldMap[item] = tmp;
		}

		/// <summary>
		/// Gives an empty string when the name was never added or was skipped, when the value is
		/// null, or when it is not exactly a string. The ref parameter is only read.
		/// </summary>
		public string ExtractStringFromTable(string name, ref object[] row)
		{
            try
            {
                int i = FindIndex(name);
			    if ((i >= 0) && (row[i] != null) && (row[i].GetType() == typeof(String)))
                    return (string)row[i];
                return string.Empty;
            }
            catch { return string.Empty; }
		}

        /// <summary>
        /// Same lookup as ExtractStringFromTable. Anything but a boxed bool gives false, including
        /// an index past the end of the row, whose exception is caught.
        /// </summary>
        public bool ExtractBoolFromTable(string name, ref object[] row)
        {
            try
            {
                int i = FindIndex(name);
                if ((i >= 0) && (row[i] != null) && (row[i].GetType() == typeof(bool)))
                    return (bool)row[i];
                return false;
            }
            catch { return false; }
        }

		/// <summary>
		/// The type test is exact, so a value boxed as another integer type, such as long or short,
		/// returns 0 rather than being converted.
		/// </summary>
		public int ExtractIntFromTable(string name, ref object[] row)
		{
			try
            {
                int i = FindIndex(name);
				if((i >= 0) && (row[i] != null) && (row[i].GetType() == typeof(int)))
					return (int)row[i];
				else
					return 0;
            }
            catch { return 0; }
		}

		/// <summary>
		/// DateTime.MinValue marks a missing or mistyped value, since a DateTime cannot be null.
		/// </summary>
		public DateTime ExtractDateFromTable(string name, ref object[] row)
		{
            DateTime dt = DateTime.MinValue;
            try
            {
                int i = FindIndex(name);
                if ((i >= 0) && (row[i] != null) && (row[i].GetType() == typeof(DateTime)))
                    dt = (DateTime)row[i];

            }
            catch { }
            return dt;
		}

		public string[] ExtractStringArrayFromTable(string name, ref object[] row)
		{
			try
			{
                int i = FindIndex(name);
                
                if ((i >= 0) && (row[i] != null) && (row[i].GetType() == typeof(object[])))
                {
                    object[] src = (object[])row[i];
                    int len = src.Length;
                    // Arrays with 1 to 1023 elements are converted; an empty array, or one with
                    // 1024 or more, is logged and gives null. A non-string element makes the cast
                    // throw, and the catch then returns null for the whole array.
                    if ((src.Length > 0) && (src.Length < 1024))
                    {
                        string[] rstr = new string[len];
                        for (int j = 0; j < len; j++)
                            rstr[j] = (string)src[j];

                        return rstr;
                    }
                    
                    Log.Debug("Unexpected array size extracting array from table.  Skip");
                }

                return null;
			}
			catch { return null; }
		}

		/// <summary>
		/// Returns the row's own array, not a copy, so changes to it show up in the row.
		/// </summary>
		public object[] ExtractObjectArrayFromTable(string name, ref object[] row)
		{
			try
            {
                int i = FindIndex(name);
				if((i >= 0) && (row[i] != null) && (row[i].GetType() == typeof(object[])))
					return (object[])row[i];
				else
					return null;
            }
            catch { return null; }
		}

		public int FindIndex(string name)
		{
            // -1 means the name was never added, or was skipped for having no property id; each
            // extractor treats that as a missing value.
            if (_fieldMap.ContainsKey(name))
			    return (int)_fieldMap[name];
            
            return -1;
		}

		public uint[] GetProps()
		{
			// The tags come out in Add order, which is the column order the extractors rely on.
			return (uint[])_propMap.ToArray(typeof(uint));
		}
        
        private uint LookupNamedProperty(string storeId, MapiNamedProperty prop)
        {
            try
            {
                // Any failure, whatever its type, becomes 0, which leaves the resulting tag
                // without a property id.
                return MapiSession.CurrentSession.LookupNamedProperty(storeId, prop);
            }
            catch { }
            
            return 0;
        }		
	}
}
