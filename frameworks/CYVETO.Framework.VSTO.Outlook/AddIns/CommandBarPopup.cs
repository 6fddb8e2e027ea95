/*
 * Popup control class that adds only a constructor to its core base.
 */
namespace CYVETO.Framework.VSTO.Outlook.AddIns
{
	#region CommandBarPopup
	public class CommandBarPopup : Core.AddIns.CommandBarPopup
	{
		public CommandBarPopup()
		{
		}
	}
	#endregion
}
