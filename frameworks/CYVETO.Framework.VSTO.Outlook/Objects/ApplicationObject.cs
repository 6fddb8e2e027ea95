/*
 * Wraps the running Outlook Application and turns its explorer and inspector windows into
 * framework Explorer and Inspector wrappers, relaying their lifecycle as the NewExplorer,
 * ClosedExplorer and Closed events. A new explorer wrapper is hooked for Created and Closed.
 * NewExplorer fires only when Created arrives, or at once for windows picked up by AddExisting.
 * Every close unhooks and disposes the wrapper, and Closed is raised once no explorer or inspector
 * remains. The instance also hands out the shared NameSpace, the active windows and the add-in
 * list, and releases the temporary COM references it fetches with Marshal.ReleaseComObject.
 */
using System;
using System.Diagnostics;
using CYVETO.Framework.VSTO.Outlook.AddIns;
using CYVETO.Framework.VSTO.Outlook.Core.AddIns;
using Microsoft.Office.Interop.Outlook;
using CYVETO.Framework.VSTO.Outlook.Core.Diagnostics;
using MapiLib;
using System.Runtime.InteropServices;
using System.Collections;
using Microsoft.Win32;
using Microsoft.Office.Core;

namespace CYVETO.Framework.VSTO.Outlook.Objects
{
    /// <summary>
    /// This class models the running instance of Outlook.
    /// It also takes care of subscribing to add-in level events from Outlook.
    /// </summary>
    public class ApplicationObject
	{
        #region Delegates
        /// <summary>
        /// Delegate used for the Closed event.
        /// </summary>
        /// <param name="sender">Previously running instance of Outlook.</param>
        /// <param name="e">Event arguments.</param>
        public delegate void AppClosedHandler(object sender, EventArgs e);

        /// <summary>
        /// Delegate used for the explorer related events.
        /// </summary>
        /// <param name="sender">The Explorer</param>
        public delegate void ExplorerHandler(CYVETO.Framework.VSTO.Outlook.AddIns.Explorer sender);
        
        /// <summary>
        /// Delegate to add a COM Add-in to the OptionsPagesAdd event
        /// </summary>
        /// <param name="Pages">Property Pages object</param>
        public delegate void OptionsPagesAddEventHandler(PropertyPages Pages);

        #endregion

        /// <summary>
        /// Private static, so only OutlookVersion in this class assigns it. It stays 0 until that
        /// runs, and EnableShutdownHooks and NameSpace.Offline compare it against 10.
        /// </summary>
        private static int currentOutlookVersion;
        private bool disposed;
        
        /// <summary>
        /// These collections are fetched once in the constructor and kept for the object's
        /// lifetime. SessionEnding iterates this explorers field.
        /// </summary>
        private Explorers explorers;
        private Inspectors inspectors;
        private Application olApp;

        /// <summary>
        /// Closed is raised with null event args after the last explorer or inspector has closed.
        /// </summary>
        public event AppClosedHandler Closed;
        public event ApplicationObject.ExplorerHandler ClosedExplorer;
        public event ApplicationObject.ExplorerHandler NewExplorer;


        /// <summary>
        /// Goes through the Explorers collection and
        /// adds existing Explorers.
        /// </summary>
        public void AddExisting()
		{
            // Outlook collections are 1-based, so the index runs from 1 to Count inclusive, and
            // Count is re-read on every pass.
            int i = 1;
			while (i <= explorers.Count) {
                CYVETO.Framework.VSTO.Outlook.AddIns.Explorer explorer = new CYVETO.Framework.VSTO.Outlook.AddIns.Explorer(explorers[i]);
                // Only Closed is hooked here, not Created, because NewExplorer is raised directly
                // below for windows that already exist.
                explorer.Closed += myExplorer_Closed;
                if (NewExplorer != null)
                    NewExplorer(explorer);
                i++;
			}

			GC.Collect();
		}

		public static ApplicationObject CreateApplication()
		{
			// Creates the Application through the interop coclass. Each call builds a new
			// ApplicationObject, but OpenNameSpace still returns the one shared NameSpace.
			Application olApp = (Application)(new ApplicationClass());
			return new ApplicationObject(olApp);
		}

		/// <summary>
		/// Creates a new mail item in Outlook.
		/// </summary>
		public MailItem CreateMailItem()
		{
			// The as cast gives null rather than throwing if the created item is not a MailItem.
			return olApp.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem) as MailItem;
		}

		/// <summary>
		/// Walks through the command bars and controls of all open inspectors.
		/// </summary>
		public void DumpInspectorCommandBars()
		{
			foreach (Microsoft.Office.Interop.Outlook.Inspector inspector in olApp.Inspectors)
			{
				object[] inspectorInfo = new object[] { inspector.Caption, inspector.ToString() };

				foreach (Microsoft.Office.Core.CommandBar commandBar in inspector.CommandBars)
				{
					// Each bar's Controls collection is released in finally, even if reading a
					// control throws, so every bar's reference is given back.
					CommandBarControls controls = null;
					try
					{
						controls = commandBar.Controls;
						object[] commandBarInfo = new object[] { commandBar.Name, controls.Count };

						foreach (Microsoft.Office.Core.CommandBarControl control in controls)
						{
							object[] controlInfo = new object[] { control.ToString(), control.Caption, control.TooltipText, control.Type.ToString() };
						}
					}
					finally
					{
						if (controls != null)
						{
							COMObject.ReleaseComObject(controls);
							controls = null;
						}
					}
				}
			}
		}

		/// <summary>
		/// Enable event handlers that watch out for a shutdown event.
		/// Used for Terminal Services.
		/// </summary>
		private void EnableShutdownHooks()
		{
			// Subscribes to SessionEnding only when the recorded version is below 10, which
			// includes the default 0.
			if (CurrentOutlookVersion < 10)
			{
				// hook into system handlers that warn us about the system being shut down
				SystemEvents.SessionEnding +=new SessionEndingEventHandler(SystemEvents_SessionEnding);
			}
		}

		/// <summary>
		/// Event handler for Explorers.NewExplorer event.
		/// </summary>
		private void Explorers_NewExplorer(Microsoft.Office.Interop.Outlook.Explorer explorer)
		{
			try{
				// The wrapper is not announced yet; NewExplorer is raised later from
				// myExplorer_Created. Exceptions while wrapping are swallowed, so event delivery
				// from Outlook continues.
				CYVETO.Framework.VSTO.Outlook.AddIns.Explorer app = new CYVETO.Framework.VSTO.Outlook.AddIns.Explorer(explorer);
				
				// register the event so that we know when this explorer closes
				app.Closed += new CYVETO.Framework.VSTO.Outlook.Core.AddIns.Explorer.ExplorerEventHandler(myExplorer_Closed);
                app.Created += new CYVETO.Framework.VSTO.Outlook.Core.AddIns.Explorer.ExplorerEventHandler(myExplorer_Created);
			}
			catch(System.Exception){
			}
		}

		/// <summary>
		/// Checks whether there are any inspectors or explorers open.
		/// </summary>
		private bool HasOpenWindows()
		{
			// return false only if there are no explorers and inspectors open.
			bool windowsOpen = true;

			// Outlook counts as closed only when there is no active explorer and no inspector.
			// Both references are released in finally whatever the outcome.
			Microsoft.Office.Interop.Outlook.Explorer activeExplorer = olApp.ActiveExplorer();
			Inspectors activeInspectors = olApp.Inspectors;

			try {
				if (activeExplorer == null && activeInspectors.Count == 0)
					windowsOpen = false;
			}
			finally {
				if (activeExplorer != null) {
					COMObject.ReleaseComObject(activeExplorer);
					activeExplorer = null;
				}

				if (activeInspectors != null) {
					COMObject.ReleaseComObject(activeInspectors);
					activeInspectors = null;
				}
			}

			return windowsOpen;
		}

		/// <summary>
		/// Event handler for Inspectors.NewInspector event.
		/// </summary>
		private void Inspectors_NewInspector(Microsoft.Office.Interop.Outlook.Inspector inspector)
		{
			try{
				// Inspectors are tracked only so their close can be handled. They share
				// myExplorer_Closed and raise no open event.
				CYVETO.Framework.VSTO.Outlook.AddIns.Inspector inspect = new CYVETO.Framework.VSTO.Outlook.AddIns.Inspector(inspector);
				inspect.Closed += new CYVETO.Framework.VSTO.Outlook.Core.AddIns.Inspector.InspectorEventHandler(myExplorer_Closed);
			}
			catch(System.Exception){
			}
		}

		private void MapiLogger(MapiLib.Logger.LoggerLevel loglev, string msg) {
			switch (loglev) {
				case Logger.LoggerLevel.LvError:
					break;
				case Logger.LoggerLevel.LvInfo:
					break;
				case Logger.LoggerLevel.LvWarning:
				case Logger.LoggerLevel.LvMeta:
					break;
				case Logger.LoggerLevel.LvDebug:
					break;
				default:
					break;
			} /* switch */
		}

		/// <summary>
		/// Event handler for Explorers.ExplorerClosed event.
		/// </summary>
		private void myExplorer_Closed(object sender, EventArgs e)
		{
			// An explorer close raises ClosedExplorer and unhooks both handlers, while an
			// inspector close only unhooks. In both cases the sender is then disposed, and Closed
			// fires if HasOpenWindows finds nothing left open.
			if (sender is CYVETO.Framework.VSTO.Outlook.AddIns.Explorer) {
				CYVETO.Framework.VSTO.Outlook.AddIns.Explorer explorer = (CYVETO.Framework.VSTO.Outlook.AddIns.Explorer)sender;

				if (ClosedExplorer != null)
					ClosedExplorer(explorer);

				// Removing with a fresh delegate instance works because delegate equality compares
				// target and method.
				explorer.Closed -= new CYVETO.Framework.VSTO.Outlook.Core.AddIns.Explorer.ExplorerEventHandler(myExplorer_Closed);
                explorer.Created -= new CYVETO.Framework.VSTO.Outlook.Core.AddIns.Explorer.ExplorerEventHandler(myExplorer_Created);
			}
			else if (sender is CYVETO.Framework.VSTO.Outlook.AddIns.Inspector) {
                CYVETO.Framework.VSTO.Outlook.AddIns.Inspector inspector = (CYVETO.Framework.VSTO.Outlook.AddIns.Inspector)sender;
				inspector.Closed -= new CYVETO.Framework.VSTO.Outlook.Core.AddIns.Inspector.InspectorEventHandler(myExplorer_Closed);
			}
			else
				Debug.Assert(false, "We got a closed event for " + sender.GetType().ToString());

			// Just to make sure that the object is gone...
			if(sender != null)
				((IDisposable)sender).Dispose();

			//Call app closed, if no windows are open
			if (!HasOpenWindows() && Closed != null)
				Closed(this, null);
		}

        /// <summary>
        /// Event handler for Explorer.Created event.
        /// </summary>
        private void myExplorer_Created(object sender, EventArgs e)
        {
            // Just to make sure that the object exists...
            if (sender != null)
            {
                // Created is unhooked on its first firing, so NewExplorer is raised at most once
                // per wrapper.
                CYVETO.Framework.VSTO.Outlook.AddIns.Explorer explorer = (CYVETO.Framework.VSTO.Outlook.AddIns.Explorer)sender;

                explorer.Created -= new CYVETO.Framework.VSTO.Outlook.Core.AddIns.Explorer.ExplorerEventHandler(myExplorer_Created);

                if (NewExplorer != null)
                    NewExplorer(explorer);
            }
        }

		/// <summary>
		/// Returns the Active Inspector object.
		/// </summary>
		public CYVETO.Framework.VSTO.Outlook.AddIns.Inspector ActiveInspector{
			get{
				// Each read creates a new wrapper around a fresh COM reference; two reads never
				// return the same wrapper object.
				Microsoft.Office.Interop.Outlook.Inspector inspector = this.OutlookApp.ActiveInspector();
				if(inspector != null)
					return new CYVETO.Framework.VSTO.Outlook.AddIns.Inspector(inspector);
				else
					return null;
			}
		}
		
		/// <summary>
		/// Returns the active explorer
		/// </summary>
		public CYVETO.Framework.VSTO.Outlook.AddIns.Explorer ActiveExplorer{
			get{
				Microsoft.Office.Interop.Outlook.Explorer ie = this.OutlookApp.ActiveExplorer();
				if(ie != null)
					return new CYVETO.Framework.VSTO.Outlook.AddIns.Explorer(ie);
				else
					return null;
			}
		}

		/// <summary>
		/// Returns a string array of all COM Add-ins installed in Outlook.
		/// </summary>
		public string[] COMAddIns
		{
			get
			{
				// Descriptions are collected one at a time, with each COMAddIn released right
				// after. An exception stops the walk and returns whatever was gathered so far,
				// possibly an empty array.
				ArrayList addInsList = new ArrayList();
				try
				{
					foreach (COMAddIn comAddIn  in OutlookApp.COMAddIns)
					{
						addInsList.Add(comAddIn.Description);
						COMObject.ReleaseComObject(comAddIn);
					}
				}
				catch(System.Exception)
				{
				}
				return (string[])addInsList.ToArray(typeof(string));
			}
		}

        /// <summary>
        /// Returns the version of Outlook being used.
        /// </summary>
        public static int CurrentOutlookVersion
        {
            get
            {
                return currentOutlookVersion;
            }
        }

		/// <summary>
		/// Picks up all open explorers.
		/// </summary>
		public ExplorerList Explorers{
			get{
				// Wraps the live Explorers collection as it is at the time of the call, not the
				// cached explorers field.
				return new ExplorerList(OutlookApp.Explorers);
			}
		}
        
        /// <summary>
		/// Picks up all open inspectors.
		/// </summary>
		public InspectorList Inspectors
		{
			get
			{
				return new InspectorList(OutlookApp.Inspectors);
			}
		}

		/// <summary>
		/// Indicates whether or not Outlook currently has windows open.
		/// </summary>
		public bool HasActiveExplorers
		{
			get
			{
				// Only explorers count here, so open inspectors on their own give false.
				bool active = false;
				Microsoft.Office.Interop.Outlook.Explorer activeExplorer = OutlookApp.ActiveExplorer();
				if (activeExplorer != null)
				{
					active = true;
					COMObject.ReleaseComObject(activeExplorer);
					activeExplorer = null;
				}
				return active;
			}
		}
		
        /// <summary>
        /// Quits Outlook.
        /// </summary>
        public void Quit()
		{
			((_Application)olApp).Quit();
		}

        /// <summary>
        /// Sets up the right events for Outlook add-in.
        /// </summary>
        private ApplicationObject(Application olApp)
        {
            // The constructor is private, so instances come only from CreateApplication.
            Log.Debug("Creating ApplicationObject.");

            this.olApp = olApp;
            this.explorers = this.olApp.Explorers;
            this.inspectors = this.olApp.Inspectors;
            this.explorers.NewExplorer += Explorers_NewExplorer;
            this.inspectors.NewInspector += Inspectors_NewInspector;
            OutlookVersion(olApp);

            // on Outlook 2000 system shutdown/logoff does not send
            // any normal cleanup events, add our own handler
            this.EnableShutdownHooks();
        }

        /// <summary>
        /// Returns the MAPI name space for Outlook.
        /// </summary>
        public NameSpace OpenNameSpace()
        {
            // Delegates to NameSpace.CreateNameSpace, which returns the same shared instance after
            // the first call.
            return NameSpace.CreateNameSpace(olApp);
        }

        /// <summary>
        /// Tries to find the version of Outlook being used.
        /// </summary>
        private static int OutlookVersion(Application olApp)
        {
            // Takes the digits before the first dot. A string whose leading segment is 11 gives
            // 11, which is stored and returned. A major outside 9 to 11, or a string with no dot
            // or a dot at index 0, gives 0 and leaves the stored value unchanged. A non-numeric
            // prefix makes int.Parse throw.
            string strVersion = olApp.Version;
            int intDotPos = strVersion.IndexOf(".", 0);
            if (intDotPos > 0)
            {
                string strSegVersion = strVersion.Substring(0, intDotPos);
                int version = int.Parse(strSegVersion);

                if (version <= 11 && version >= 9)
                {
                    currentOutlookVersion = version;
                    return version;
                }
            }
            return 0;
        }

        /// <summary>
        /// Event handler for Exit Cleanup
        /// </summary>
        private void SystemEvents_SessionEnding(object sender, SessionEndingEventArgs e)
        {
            // Closes and releases every explorer in the cached collection when Windows signals
            // logoff or shutdown; inspectors are left as they are.
            for (int i = explorers.Count; i >= 1; i--)
            {
                Microsoft.Office.Interop.Outlook.Explorer explorer = explorers[i];
                explorer.Close();
                COMObject.ReleaseComObject(explorer);
            }
        }

        #region Properties
        /// <summary>
        /// Returns the Outlook istance being used.
        /// </summary>
        public Application OutlookApp
        {
            get
            {
                return olApp;
            }
        }

        /// <summary>
        /// Returns the version of Outlook being used.
        /// </summary>
        public string Version
        {
            get
            {
                return olApp.Version;
            }
        }
        #endregion
    }
}
