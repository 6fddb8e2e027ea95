/*
 * Wraps an Outlook explorer window and casts the given object to the interop Explorer in the
 * constructor, so an object of any other type throws there. CurrentFolder and Selection build
 * fresh wrappers on every read.
 */
namespace CYVETO.Framework.VSTO.Outlook.AddIns
{
	#region Explorer
	public class Explorer : Core.AddIns.Explorer
	{
		Microsoft.Office.Interop.Outlook.Explorer olexplorer;

		#region Constructor
		public Explorer(object explorer) : base(explorer)
		{
			olexplorer = (Microsoft.Office.Interop.Outlook.Explorer)explorer;
		}
		#endregion

		#region Properties
		public CYVETO.Framework.VSTO.Outlook.Objects.Folder CurrentFolder
		{
			get
			{
				return new CYVETO.Framework.VSTO.Outlook.Objects.Folder(olexplorer.CurrentFolder);
			}
		}

		public CYVETO.Framework.VSTO.Outlook.Objects.Selection Selection
		{
			get
			{
				return new CYVETO.Framework.VSTO.Outlook.Objects.Selection(olexplorer.Selection);
			}
		}
		#endregion
	}
	#endregion
}
