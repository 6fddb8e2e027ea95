/*
 * Hands out unused file paths in the temporary directory and remembers each one, so a single
 * Delete call later removes every file written to them. Create only reserves a name; writing the
 * file is up to the caller, and Delete skips any path whose file was never made.
 */
namespace CYVETO.Framework.VSTO.Outlook.Core.IO
{
	using System;
    using System.IO;
    using System.Collections;

    /// <summary>
    /// A collection of temporary files which persists as long as the object exists.
    /// </summary>
    public class TempFileCollection
    {
		#region Members
		/// <summary>
		/// Every path returned by Create, in creation order; Delete empties it, so the same
		/// collection can be reused afterwards.
		/// </summary>
		private ArrayList files;
		#endregion

		/// <summary>
		/// TempFileCollection constructs a collection of temporary files.
		/// Call Delete to remove the files.
		/// </summary>
		public TempFileCollection()
		{
			files = new ArrayList();
		}

		/// <summary>
		/// Create a new temp file, returning its path
		/// </summary>
		public string Create(string desiredfilename)
		{
			string path;
			string body = Path.GetFileNameWithoutExtension(desiredfilename);
			string ext= Path.GetExtension(desiredfilename);
			int tmp=0;
			do 
			{
				// With desiredfilename "report.txt", tmp 0 formats as an empty string under "###".
				// The first try is therefore report.txt, then report1.txt, report2.txt and so on,
				// until a name with no existing file is found.
				path = Path.Combine(TempDir, body+tmp.ToString("###")+ext);
				tmp++;
			} while (File.Exists(path));

			files.Add(path);
			
			return path;
		}

		/// <summary>
		/// Return the directory used for temporary files.
		/// </summary>
		public static string TempDir
		{
			get
			{
				string tmpdir = Environment.GetEnvironmentVariable("TEMP");
				if (tmpdir == null)
				{
					tmpdir = Path.Combine(Environment.SystemDirectory, "temp");
				}
				// The directory is never created here; a missing one stops Create with an
				// IOException before any path is recorded.
				if (!Directory.Exists(tmpdir))
				{
					throw new IOException("temporary directory missing: "+tmpdir);
				}
				return tmpdir;
			}
		}

		/// <summary>
		/// Delete any temp files associated with this collection
		/// </summary>
		public void Delete()
		{
			foreach (string path in files)
			{
				if (File.Exists(path))
					File.Delete(path);
			}
			files.Clear();
		}

    }
}
