/*
 * Exposes the OnAction and Tag strings of the button control inherited from the core button class,
 * reading and writing that control directly.
 */
namespace CYVETO.Framework.VSTO.Outlook.AddIns
{
	#region CommandBarButton
	public class CommandBarButton : Core.AddIns.CommandBarButton
	{
		public CommandBarButton()
		{
		}

		public CommandBarButton (string caption):base (caption)
		{
		}

		public string OnAction
		{
			get
			{
				return msoControl.OnAction;
			}
			set
			{
				msoControl.OnAction = value;
			}
		}
		public string Tag
		{
			get
			{
				return msoControl.Tag;
			}
			set
			{
				msoControl.Tag = value;
			}
		}
	}
	#endregion
}
