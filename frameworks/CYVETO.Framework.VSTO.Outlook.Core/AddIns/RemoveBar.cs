/*
 * Deletes every command bar with the given name, ignoring case, from all open explorer windows. If
 * no explorer is open it first opens one on the Inbox. It releases each COM object it touches, and
 * any error stops the work and is written to the console.
 */
using System;
using System.Windows.Forms;
using System.Threading;
using System.Collections;
using Microsoft.Office.Core;
using CYVETO.Framework.VSTO.Outlook.Core.Objects;

namespace CYVETO.Framework.VSTO.Outlook.Core.AddIns
{
	using Outlook = Microsoft.Office.Interop.Outlook;

	public class RemoveBar
	{
		public RemoveBar()
		{
		}

		public static void CleanupBar(
			ApplicationObject appObj, string name)
		{
			Outlook.Application oApp = null;
			Outlook.NameSpace oNS = null;
			Outlook.Explorers oAllExplorers = null;


			try
			{
				oApp = appObj.OutlookApp;
				oNS = oApp.GetNamespace("MAPI");

				oAllExplorers = null;
				oAllExplorers = oApp.Explorers;

				ArrayList al = new ArrayList();
				if(oAllExplorers.Count == 0)
				{
					// Command bars are reached through explorers, so displaying the Inbox creates
					// one to search.
					oNS.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).Display();
				}

				// Polls every 100 ms with no timeout, blocking the calling thread until an
				// explorer exists.
				while(oAllExplorers.Count == 0)
				{
					System.Threading.Thread.Sleep(100);
				}
				// Outlook collections are 1-based.
				for(int i = 1; i <= oAllExplorers.Count; i++)
				{
					Outlook.Explorer oE = (oAllExplorers[i]);
					foreach(Microsoft.Office.Core.CommandBar oBar in oE.CommandBars)
					{
						// The third argument makes the comparison ignore case, so "MyBar" matches
						// "mybar".
						if(String.Compare(oBar.Name, name, true) == 0)
						{
							// Matches are deleted only after the enumeration, so CommandBars is
							// not changed while it is being read. Bars that do not match are
							// released right away.
							al.Add(oBar);
						}
						else
							COMObject.ReleaseComObject(oBar);
					}
					COMObject.ReleaseComObject(oE);
					oE = null;
				}

				foreach(Microsoft.Office.Core.CommandBar oBar in al)
				{
					oBar.Delete();
					COMObject.ReleaseComObject(oBar);
				}

			}
			catch(Exception e)
			{
				// The exception is written to the console and swallowed, and finally still
				// releases the collections.
				Console.WriteLine("RemoveBar Exception " + e.ToString());
				return;
			}
			finally
			{
				if(oAllExplorers != null)
				{
					COMObject.ReleaseComObject(oAllExplorers);
					oAllExplorers = null;
				}
				if(oNS != null)
				{
					COMObject.ReleaseComObject(oNS);
					oNS = null;
				}
			}
		}
	}
}
