/*
 * Wraps an Outlook attachment. It exposes the display name, a file name that is accepted only when
 * it looks like a plain name with a short extension, that extension, and the contents read as text
 * through a temporary file.
 */
using System;
using System.IO;
using Microsoft.Office.Interop.Outlook;
using CYVETO.Framework.VSTO.Outlook.Core.Exceptions;
using CYVETO.Framework.VSTO.Outlook.Core.IO;
using OLIS=Microsoft.Office.Interop.Outlook;

namespace CYVETO.Framework.VSTO.Outlook.Core.Objects
{
    /// <summary />
	public class Attachment : COMObject, IAttachment
	{

        /// <summary />
		public Attachment(OLIS.Attachment olobj) : base(olobj)
		{
		}

        /// <summary />
		public string Body
		{
			get
			{
				string body = string.Empty;

				// Any failure while saving or reading is passed on to the caller, so a failed read
				// is not mistaken for an empty attachment.
				TempFileCollection tempfiles = new TempFileCollection();
				string tempfile = tempfiles.Create("olkattachment");
				OLIS.Attachment attachment = (OLIS.Attachment) comobj;
				
				attachment.SaveAsFile(tempfile);
				using (StreamReader sr = File.OpenText(tempfile))
				{
					body = sr.ReadToEnd();
				}
				File.Delete(tempfile);

				return body;
			}
		}

		/// <summary />
		public string DisplayName
		{
			get
			{
				return StringProp("DisplayName");
			}
		}

        /// <inheritdoc />
		public string Extension
		{
			get
			{
				// Empty when FileName rejects the display name.
				return System.IO.Path.GetExtension(FileName).TrimStart('.');
			}
		}

		/// <summary />
		public string FileName
		{
			get
			{
				string name = DisplayName;

				if (IsValidFileName(name))
				{
					return name;
				}

				return string.Empty;
			}
		}

		/// <summary>
		/// GetExtension includes the dot, so an extlen of 2 to 4 allows an extension of one to
		/// three characters. "report.pdf" (".pdf", length 4) passes, while "data.json" (5) and
		/// "README" (0) fail, and FileName then returns empty.
		/// </summary>
		private static bool IsValidFileName(string s)
		{
			// make sure there are no invalid characters in the path
			if (s.IndexOfAny(Path.InvalidPathChars) != -1)
				return false;

			try
			{
				if (Path.GetFileNameWithoutExtension(s).Length == 0)
					return false;

				int extlen = Path.GetExtension(s).Length;
				if (extlen == 0 || extlen > 4)
					return false;

				return true;
			}
			catch (System.ArgumentException)
			{
				return false;
			}
		}
	}
}
