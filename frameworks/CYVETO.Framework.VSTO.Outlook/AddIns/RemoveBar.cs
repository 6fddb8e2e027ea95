/*
 * Class that adds only a constructor to its core RemoveBar base.
 */
namespace CYVETO.Framework.VSTO.Outlook.AddIns
{
	#region RemoveBar
	public class RemoveBar : Core.AddIns.RemoveBar
	{
		public RemoveBar()
		{
		}
	}
	#endregion
}
