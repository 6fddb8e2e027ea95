/*
 * Wraps the running Outlook application and turns the lifecycle of its explorer and inspector
 * windows into the NewExplorer, ClosedExplorer and Closed events. Each window gets a wrapper whose
 * Closed or Created event is routed back to this class. Whenever a window closes, HasOpenWindows
 * decides whether Closed should fire for the whole application. AddExisting announces explorers
 * already present in the collection. COM references obtained here are released explicitly with
 * Marshal.ReleaseComObject, usually in finally blocks, so they are freed even when a call throws.
 */
namespace CYVETO.Framework.VSTO.Outlook.Core.Objects
{
	using System;
	using System.Collections;
	using System.Runtime.InteropServices;
	using System.Windows.Forms;
	using CYVETO.Framework.VSTO.Outlook.Core.AddIns;
	using CYVETO.Framework.VSTO.Outlook.Core.Diagnostics;
	using System.Runtime.CompilerServices;
	
	public partial class ApplicationObject : COMObject
	{
		private bool disposed;
		private Microsoft.Office.Interop.Outlook.Explorers explorers;
		private Microsoft.Office.Interop.Outlook.Inspectors inspectors;
		private Microsoft.Office.Interop.Outlook.Application olApp;
		/// <summary>
		/// Set only as a side effect of OutlookVersion, and stays 0 until a version has been
		/// parsed.
		/// </summary>
		private static int currentOutlookVersion;
		public event ApplicationObject.AppClosedHandler Closed;
		public event ApplicationObject.ExplorerHandler ClosedExplorer;
		public event ApplicationObject.ExplorerHandler NewExplorer;
		public Inspector ActiveInspector
		{
			get
			{
				Inspector inspector;
				// Returns null when no inspector window is active.
				Microsoft.Office.Interop.Outlook.Inspector activeInspector = this.olApp.ActiveInspector();
				if (activeInspector != null)
				{
					inspector = new Inspector(activeInspector);
				}
				else
				{
					inspector = null;
				}
				return inspector;
			}
		}
		public string[] COMAddIns
		{
			get
			{
				ArrayList list = new ArrayList();
				Microsoft.Office.Core.COMAddIns addIns = null;
				// Each add-in is released right after its description is read. If enumeration
				// throws, the exception is swallowed and the descriptions gathered so far are
				// returned, possibly as an empty array.
				try
				{
					addIns = this.olApp.COMAddIns;
					foreach (Microsoft.Office.Core.COMAddIn addIn in addIns)
					{
						list.Add(addIn.Description);
						COMObject.ReleaseComObject(addIn);
					}
				}
				catch (Exception exception)
				{
					object[] args = new object[]{ exception.Message };
				}
				finally
				{
					if (addIns != null)
					{
						COMObject.ReleaseComObject(addIns);
						addIns = null;
					}
				}
				return (string[]) list.ToArray(typeof(string));
			}
		}
		public Microsoft.Office.Interop.Outlook.Application OutlookApp
		{
			get
			{
				return this.olApp;
			}
		}
		public string Version
		{
			get
			{
				return this.olApp.Version;
			}
		}
		public static int CurrentOutlookVersion
		{
			get
			{
				return ApplicationObject.currentOutlookVersion;
			}
		}
		public void AddExisting()
		{
			// COM collections are 1-based, so index runs from 1 through Count inclusive. Each
			// explorer is hooked for Closed before NewExplorer is raised for it.
			int index = 1;
			while (index <= this.explorers.Count)
			{
				Explorer explorer = new Explorer(this.explorers[index]);
				explorer.Closed += new Explorer.ExplorerEventHandler(this.myExplorer_Closed);
				if (this.NewExplorer != null)
				{
					this.NewExplorer(explorer);
				}
				index++;
			}
			GC.Collect();
		}
		public Microsoft.Office.Interop.Outlook.MailItem CreateMailItem()
		{
			return this.olApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem) as Microsoft.Office.Interop.Outlook.MailItem;
		}
		public void DumpInspectorCommandBars()
		{
			Microsoft.Office.Interop.Outlook.Inspectors inspectors = null;
			// Logs every inspector, its command bars and their controls. Each level is released in
			// its own finally block, so a logging failure still frees the outer objects.
			try
			{
				inspectors = this.olApp.Inspectors;
				foreach (Microsoft.Office.Interop.Outlook.Inspector inspector in inspectors)
				{
					object[] args = new object[]{ inspector.Caption, inspector.ToString() };
					Log.Debug("Inspector '{0}': '{1}'", args);
					Microsoft.Office.Core.CommandBars commandBars = null;
					try
					{
						commandBars = inspector.CommandBars;
						foreach (Microsoft.Office.Core.CommandBar bar in commandBars)
						{
							Microsoft.Office.Core.CommandBarControls controls = null;
							try
							{
								controls = bar.Controls;
								object[] objArray2 = new object[]{ bar.Name, controls.Count };
								Log.Debug("--- CommandBar '{0}': {1} controls", objArray2);
								foreach (Microsoft.Office.Core.CommandBarControl control in controls)
								{
									object[] objArray3 = new object[]{ control.ToString(), control.Caption, control.TooltipText, control.Type.ToString() };
									Log.Debug("--- --- Control '{0}': {1}, {2}, {3}", objArray3);
								}
							}
							finally
							{
								if (controls != null)
								{
									COMObject.ReleaseComObject(controls);
								}
							}
						}
					}
					finally
					{
						if (commandBars != null)
						{
							COMObject.ReleaseComObject(commandBars);
						}
					}
				}
			}
			finally
			{
				if (inspectors != null)
				{
					COMObject.ReleaseComObject(inspectors);
				}
			}
		}
		private void EnableShutdownHooks()
		{
			// Hooks session end only when the parsed major version is below 10. An unparsed
			// version of 0 also qualifies.
			if (CurrentOutlookVersion < 10)
			{
				Microsoft.Win32.SystemEvents.SessionEnding += new Microsoft.Win32.SessionEndingEventHandler(this.SystemEvents_SessionEnding);
			}
		}
		private void SystemEvents_SessionEnding(object sender, Microsoft.Win32.SessionEndingEventArgs e)
		{
			Log.Debug("Received system shutdown event. {0} {1}", new object[]{ e.Cancel, e.Reason });
			// On session end, closes and releases every open explorer.
			for (int i = this.explorers.Count; i >= 1; i--)
			{
				Microsoft.Office.Interop.Outlook.Explorer explorer = this.explorers[i];
				explorer.Close();
				COMObject.ReleaseComObject(explorer);
			}
		}
		private void Explorers_NewExplorer(Microsoft.Office.Interop.Outlook.Explorer explorer)
		{
			try
			{
				// A new explorer is announced only once its wrapper raises Created, and any
				// exception here is dropped.
				new Explorer(explorer).Created += new Explorer.ExplorerEventHandler(this.myExplorer_Created);
			}
			catch (Exception)
			{
			}
		}
		private bool HasOpenWindows()
		{
			// The application counts as closed only when there is no active explorer and no
			// inspector. Both COM references are released before returning.
			bool flag = true;
			Microsoft.Office.Interop.Outlook.Explorer explorer = this.olApp.ActiveExplorer();
			Microsoft.Office.Interop.Outlook.Inspectors inspectors = this.olApp.Inspectors;
			try
			{
				if ((explorer == null) && (inspectors.Count == 0))
				{
					flag = false;
				}
			}
			finally
			{
				if (explorer != null)
				{
					COMObject.ReleaseComObject(explorer);
					explorer = null;
				}
				if (inspectors != null)
				{
					COMObject.ReleaseComObject(inspectors);
					inspectors = null;
				}
			}
			return flag;
		}
		private void Inspectors_NewInspector(Microsoft.Office.Interop.Outlook.Inspector inspector)
		{
			try
			{
				// Inspector closes go through the same handler, so closing the last inspector can
				// also raise Closed.
				new Inspector(inspector).Closed += new Inspector.InspectorEventHandler(this.myExplorer_Closed);
			}
			catch (Exception exception)
			{
				Log.Debug("Unhandled exception in AppObject NewInspector handler: " + exception.ToString());
			}
		}
		private void myExplorer_Closed(object sender, EventArgs e)
		{
			// Each sender type unhooks its own handlers before the open-window check.
			if (sender is Explorer)
			{
				Explorer explorer = (Explorer) sender;
				if (this.ClosedExplorer != null)
				{
					this.ClosedExplorer((Explorer) sender);
				}
				explorer.Closed -= new Explorer.ExplorerEventHandler(this.myExplorer_Closed);
				explorer.Created -= new Explorer.ExplorerEventHandler(this.myExplorer_Created);
			}
			else if (sender is Inspector)
			{
				Inspector inspector = (Inspector) sender;
				inspector.Closed -= new Inspector.InspectorEventHandler(this.myExplorer_Closed);
			}
			else
			{
				object[] args = new object[]{ sender.GetType().ToString() };
			}
			// Raised with null EventArgs once no active explorer and no inspector remain.
			if (!this.HasOpenWindows() && (this.Closed != null))
			{
				this.Closed(this, null);
			}
		}
		private void myExplorer_Created(object sender, EventArgs e)
		{
			if (sender != null)
			{
				Explorer explorer = (Explorer) sender;
				// Detaching here means NewExplorer is raised only once for each explorer.
				explorer.Created -= new Explorer.ExplorerEventHandler(this.myExplorer_Created);
				if (this.NewExplorer != null)
				{
					this.NewExplorer(explorer);
				}
			}
		}
		public NameSpace OpenNameSpace()
		{
			return NameSpace.CreateNameSpace(this.olApp);
		}
		public void Quit()
		{
			this.olApp.Quit();
		}
		/// <summary>
		/// Hooks the application's new explorers and inspectors and reads its version.
		/// </summary>
		private ApplicationObject(Microsoft.Office.Interop.Outlook.Application olApp) : base(olApp)
		{
			this.olApp = olApp;
			this.explorers = olApp.Explorers;
			this.inspectors = olApp.Inspectors;
			this.explorers.NewExplorer += this.Explorers_NewExplorer;
			this.inspectors.NewInspector += this.Inspectors_NewInspector;
			OutlookVersion(olApp);
			this.EnableShutdownHooks();
		}
		public static ApplicationObject CreateApplication()
		{
			Microsoft.Office.Interop.Outlook.Application app = new Microsoft.Office.Interop.Outlook.ApplicationClass();
			return new ApplicationObject(app);
		}
		private static int OutlookVersion(Microsoft.Office.Interop.Outlook.Application olApp)
		{
			// Takes the digits before the first dot: a Version of "3.1" returns 3 and stores it in
			// CurrentOutlookVersion. Without a dot, or with a dot at position 0, the method
			// returns 0 and leaves the stored value unchanged. A non-numeric prefix makes
			// int.Parse throw.
			string version = olApp.Version;
			int index = version.IndexOf(".", 0);
			if (index > 0)
			{
				string s = version.Substring(0, index);
				int num2 = int.Parse(s);
				currentOutlookVersion = num2;
				return num2;
			}
			return 0;
		}
		public delegate void AppClosedHandler(object sender, EventArgs e);
		public delegate void ExplorerHandler(Explorer sender);
	}
}
