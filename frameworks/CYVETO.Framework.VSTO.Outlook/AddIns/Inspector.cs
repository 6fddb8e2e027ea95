/*
 * Wraps an Outlook inspector window and passes the object to the core base unchanged.
 */
namespace CYVETO.Framework.VSTO.Outlook.AddIns
{
	#region Inspector
	public class Inspector : Core.AddIns.Inspector
	{
		#region Constructor
		public Inspector(object inspector) : base(inspector)
		{
		}
		#endregion
	}
	#endregion
}
