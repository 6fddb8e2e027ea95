/*
 * Contract for objects that expose their child folders as a FolderList.
 */
namespace CYVETO.Framework.VSTO.Outlook.Objects
{
	public interface ISubFolders
	{
		FolderList Folders
		{
			get;
		}
	}
}
