/*
 * Wraps an Outlook explorer window and turns its Close event into Closed and its first ViewSwitch
 * event into Created. isCreated makes Created fire at most once per instance. The explorer's
 * CommandBars collection is fetched on first use and cached.
 */
using System;
using System.Windows.Forms;
using Microsoft.Office.Interop.Outlook;
using CYVETO.Framework.VSTO.Outlook.Core;
using CYVETO.Framework.VSTO.Outlook.Core.AddIns;
using CYVETO.Framework.VSTO.Outlook.Core.Diagnostics;
using Microsoft.Office.Core;
using CommandBars=Microsoft.Office.Core.CommandBars;


namespace CYVETO.Framework.VSTO.Outlook.Core.AddIns
{
	public class Explorer : COMObject
	{
		public delegate void ExplorerEventHandler(object sender, EventArgs e);

		public event ExplorerEventHandler Closed;
		public event ExplorerEventHandler Created;


		#region Members
		private CommandBars commandbars = null;
		private bool m_disposed = false;
		// our explorer we patch into
		private Microsoft.Office.Interop.Outlook.Explorer explorer;
		// event connection to our explorer
		private ExplorerEvents_Event explorerEvents;
		private bool isCreated = false;

		/// <summary>
		/// Wraps an Outlook explorer and hooks its Close and ViewSwitch events.
		/// </summary>
		public Explorer(object explorer) : base(explorer)
		{
			this.explorer = (Microsoft.Office.Interop.Outlook.Explorer)explorer;
			explorerEvents = (ExplorerEvents_Event)explorer;
			explorerEvents.Close += tmpExplorer_ExplorerEvents_Event_Close;
			explorerEvents.ViewSwitch += tmpExplorer_ExplorerEvents_Event_ViewSwitch;
		}

		public CommandBars CommandBars
		{
			get
			{
				if ( commandbars == null )
				{
					// The first read fetches the collection through the _Explorer interface; later
					// reads return the cached reference.
					commandbars = ((_Explorer) explorer).CommandBars;
				}
				return commandbars ;
			}
		}

		public bool IsCreated
		{
			get
			{
				return isCreated;
			}
		}
        #endregion

        #region Events

		private void tmpExplorer_ExplorerEvents_Event_Close()
		{
			try
			{
				// Exceptions from Closed handlers are logged and swallowed, so they never travel
				// back into the COM event call.
				OnClosed();
			}
			catch(System.Exception e)
			{
				Log.Error(e, "Unexpected exception in explorer_event_close: {0}");
			}
		}

		private void tmpExplorer_ExplorerEvents_Event_ViewSwitch()
		{
			try
			{
				// Only the first ViewSwitch raises Created. The flag is set before raising, so a
				// handler that throws does not cause a retry, and its exception is silently
				// dropped.
				if(!isCreated)
				{
					isCreated = true;
					OnCreated();
				}
			}
			catch(System.Exception)
			{
			}
		}
		#endregion
		#region Methods

		private void OnClosed()
		{
			// Handlers receive null EventArgs and must not dereference e.
			if(Closed != null) Closed(this, null);
		}

		private void OnCreated()
		{
			if(Created != null) Created(this, null);
		}
		#endregion
	}
}
