/*
 * Checks whether the Outlook interop assembly loaded in the current AppDomain has exactly the
 * expected full display name. Run returns false and fills Error when it does not.
 */
using System;
using CYVETO.Framework.VSTO.Outlook.Core.Objects;
using System.Windows.Forms;
using System.ComponentModel.Design;
   
namespace CYVETO.Framework.VSTO.Outlook.Core
{
	public class SelfTest
	{
		#region Properties

		private string errorString;
		/// <summary>
		/// Null until a check fails.
		/// </summary>
		public string Error
		{
			get { return errorString; }
		}

		#endregion

		#region Constructors

        /// <summary>
        /// Performs self-testing checks to make sure that DLLs specifically needed
        /// by Lookout are valid / not replaced by some other plugin.
        /// </summary>
		public SelfTest()
		{
		}

        /// <summary>
        /// Another plugin, dll, or tool may try to fix Exchange 2000's not supporting
        /// the InsertSignature example.  In doing so, it installs a new Outlook.Application
        /// interop library.  If Lookout detects this, it should not even try and load.
        /// </summary>
		private bool CheckOutlookInterop()
		{
			try
			{
				string outlookassembly = "Microsoft.Office.Interop.Outlook";
				string outlookPublicKeyTokenVersion = "Microsoft.Office.Interop.Outlook, Version=10.0.4504.0, Culture=neutral, PublicKeyToken=31bf3856ad364e35";
				System.Reflection.Assembly[] assemblies = AppDomain.CurrentDomain.GetAssemblies();
				foreach (System.Reflection.Assembly assembly in assemblies)
				{
					// The text before the first comma is the simple assembly name, which is how
					// the Outlook interop assembly is found.
					string tmp = assembly.FullName.Split(',')[0];
					if (tmp == outlookassembly)
					{
						// An exact string comparison, so any difference in version, culture or
						// public key token counts as a mismatch.
						if (assembly.FullName != outlookPublicKeyTokenVersion)
						{
							errorString = "Sorry!!  It looks like another Outlook Plugin has installed an unofficial version of the Outlook libraries which breaks Lookout.  Lookout will not be able to load. For more information, see this link:  http://www.support.example/Forums/topic.asp?TOPIC_ID=10";
							return false;
						}
						return true;
					}
				}
			}
			catch(Exception)
			{}
			// Reached when the interop assembly is not loaded or an exception was swallowed; both
			// count as passing.
			return true;
		}

		#endregion
	
		#region Public Methods

		public bool Run()
		{
			bool ret = true;
			// Checks are chained through ret, so a later check would run only if the earlier ones
			// passed.
			if(ret)
				ret = CheckOutlookInterop();
			return ret;
		}

		#endregion
	}
}
