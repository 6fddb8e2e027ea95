/*
 * Declares the read-only view of an attachment that items expose through IItem.Attachments. Only
 * getters are defined, so implementers decide how each value is read.
 */
namespace CYVETO.Framework.VSTO.Outlook.Core
{
	using System.Windows.Forms;
    using CYVETO.Framework.VSTO.Outlook.Core.Diagnostics;
    using CYVETO.Framework.VSTO.Outlook.Core.IO;
    using CYVETO.Framework.VSTO.Outlook.Core.Exceptions;
    using CYVETO.Framework.VSTO.Outlook.Core.Objects;

    using att = Microsoft.Office.Interop.Outlook.Attachment;

    /// <summary>
    /// Interface that represents an attachment.
    /// </summary>
    public interface IAttachment
    {
        /// <summary>
        /// Body of the attachment.
        /// </summary>
        string Body
        {
            get;
        }

        /// <summary>
        /// Display name of the attachment.
        /// </summary>
        string DisplayName
        {
            get;
        }

        /// <summary>
        /// Extension that represents the file type of the attachment.
        /// </summary>
        string Extension
        {
            get;
        }

        /// <summary>
        /// Filename of the attachment.
        /// </summary>
        string FileName
        {
            // AttachmentList.AttachmentInfo reads DisplayName and FileName from its Attachment
            // wrappers and treats null or empty values as absent.
            get;
        }
    }
}
