/*
 * Wraps one custom property of an Outlook item and forwards its name, value, property type and
 * Delete straight to the interop object, which it keeps alongside the base class's copy.
 */
using System;

namespace CYVETO.Framework.VSTO.Outlook.Objects
{
	public class UserProperty : COMObject
	{
		private Microsoft.Office.Interop.Outlook.UserProperty olProp;

		public UserProperty(Microsoft.Office.Interop.Outlook.UserProperty olProp) : base(olProp)
		{
			this.olProp = olProp;
		}

		public string Name
		{
			get
			{
				return olProp.Name;
			}
		}
		public object Value
		{
			get
			{
				return olProp.Value;
			}
			set
			{
				olProp.Value = value;
			}
		}
		public Microsoft.Office.Interop.Outlook.OlUserPropertyType Type
		{
			get
			{
				return olProp.Type;
			}
		}
		public void Delete()
		{
			olProp.Delete();
		}
	}
}
