/*
 * Wraps one Outlook attachment and hands each read to a Core.Objects.Attachment built on the same
 * object in the constructor. The IAttachment interface gives callers the four read-only members
 * without tying them to either concrete class.
 */
namespace CYVETO.Framework.VSTO.Outlook.Objects
{
	public class Attachment : COMObject, IAttachment
	{
		private Core.Objects.Attachment attachmentObj;

		public Attachment( Microsoft.Office.Interop.Outlook.Attachment olobj ) : base( olobj )
		{
			attachmentObj = new Core.Objects.Attachment (olobj);
		}

		public string Body
		{
			get
			{
				return attachmentObj.Body;
			}
		}
		public string DisplayName
		{
			get
			{
				return attachmentObj.DisplayName;
			}
		}
		public string Extension
		{
			get
			{
				return attachmentObj.Extension;
			}
		}
		public string FileName
		{
			get
			{
				return attachmentObj.FileName;
			}
		}
	}

	// for addressing Attachment interface versionioning issues
	public interface IAttachment
	{
		string Body
		{
			get;
		}
		string DisplayName
		{
			get;
		}
		string Extension
		{
			get;
		}
		string FileName
		{
			get;
		}
	}
}
