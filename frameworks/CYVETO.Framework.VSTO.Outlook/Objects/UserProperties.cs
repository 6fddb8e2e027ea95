/*
 * Wraps an item's collection of custom properties: lookup by name, adding with a first value, and
 * removing one or all. Lookups and adds return fresh UserProperty wrappers. Removal walks
 * Outlook's 1-based indexes.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;
using System.Diagnostics;

namespace CYVETO.Framework.VSTO.Outlook.Objects
{
	public class UserProperties : COMObject
	{
		internal Microsoft.Office.Interop.Outlook.UserProperties olProps;

		public UserProperties(Microsoft.Office.Interop.Outlook.UserProperties olprops)
			: base(olprops)
		{
			olProps = olprops;
		}

		public UserProperty this[string key]
		{
			get
			{
				object prop = olProps[key];
				if (prop == null)
					return null;
				return new UserProperty((Microsoft.Office.Interop.Outlook.UserProperty)prop);
			}
		}

		/// <summary>
		/// Creates the property with the AddToFolderFields flag false and no display format, then
		/// sets its value. On any failure the key, type and value are traced before the exception
		/// is thrown again.
		/// </summary>
		public UserProperty Add(string key, Microsoft.Office.Interop.Outlook.OlUserPropertyType type, object value)
		{
			try
			{
				UserProperty user = new UserProperty(olProps.Add(key, type, false, null));
				user.Value = value;
				return user;
			}
			catch (Exception ex)
			{
				Trace.WriteLine(string.Format("Cannot create user property '{0}' of type '{1}' with initial value '{2}'. {3}", key, type.ToString(), value, ex.Message));
				throw ex;
			}
		}

		/// <summary>
		/// Adds a property with no value yet.
		/// </summary>
		public UserProperty Add(string key, Microsoft.Office.Interop.Outlook.OlUserPropertyType type)
		{
			return new UserProperty(olProps.Add(key, type, false, null));
		}

		/// <summary>
		/// Always deletes the current first entry, because each delete shifts the rest down; an
		/// empty collection exits at once.
		/// </summary>
		public void RemoveAll()
		{
			while (olProps.Count > 0)
				olProps[1].Delete(); // they are 1-based!
		}

		/// <summary>
		/// Scans from index 1 and stops after the first property whose name equals key by ordinal,
		/// case-sensitive comparison; each non-matching name moves i on. Every fetched COM object
		/// is released in finally, whether or not it matched. If nothing matches, the loop ends
		/// with no change.
		/// </summary>
		public void Remove(string key)
		{
			int i = 1;
			while (i <= olProps.Count)
			{
				Microsoft.Office.Interop.Outlook.UserProperty olProp = null;
				try
				{
					olProp = olProps[i];
					if (olProp.Name != key)
					{
						++i;
						continue;
					}
					olProp.Delete();
				}
				finally
				{
					if (olProp != null)
					{
						COMObject.ReleaseComObject(olProp);
						olProp = null;
					}
				}
				return;
			}
		}

		private class Enumerator : IEnumerator
		{
			private UserProperty current;
			private UserProperties outer;
			private int index = 0;

			public Enumerator(UserProperties outer)
			{
				this.outer = outer;
			}

			#region IEnumerator Members
			/// <summary>
			/// index holds the 1-based position last returned. With three properties the calls give
			/// entries 1, 2 and 3, and the fourth call returns false because index 3 is not below
			/// Count.
			/// </summary>
			public bool MoveNext()
			{
				if (index >= outer.olProps.Count)
					return false;

				object obj;
				if (current == null)
					obj = outer.olProps[(index = 1)];
				else
					obj = outer.olProps[++index];

				if (obj == null)
					return false;
				current = new UserProperty((Microsoft.Office.Interop.Outlook.UserProperty)obj);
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
			#endregion
		}
	}
}
