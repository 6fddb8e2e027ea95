/*
 * Raises Closed for an Outlook inspector. The close handler calls the subscribers once, logs any
 * exception they throw instead of passing it on, and then clears the event.
 */
namespace CYVETO.Framework.VSTO.Outlook.Core.AddIns
{
    using System;
	using iac = Microsoft.Office.Interop.Outlook.Inspector;
	using iae = Microsoft.Office.Interop.Outlook.InspectorEvents_Event;
    using CYVETO.Framework.VSTO.Outlook.Core.Diagnostics;

    /// <summary>
    /// Summary description for Inspector.
    /// </summary>
    public class Inspector : IDisposable
    {
        /// <summary>
        /// Delegate for an inspector event.
        /// </summary>
        public delegate void InspectorEventHandler(object sender, EventArgs e);

        /// <summary>
        /// Event signalled on an inspector close.
        /// </summary>
        public event InspectorEventHandler Closed;

        private bool disposed = false;
        
        private iac inspector = null;
        private iae inspectorEvents = null;

        /// <summary>
        /// Wraps an Outlook inspector and hooks its Close event.
        /// </summary>
        public Inspector(object inspector)
        {
            this.inspector = (iac)inspector;
            inspectorEvents = (iae)inspector;
            inspectorEvents.Close += tmpInspector_InspectorEvents_Event_Close;
        }

        /// <summary>
        /// Unhooks the Close event.
        /// </summary>
        public void Dispose()
        {
            if (!disposed)
                inspectorEvents.Close -= tmpInspector_InspectorEvents_Event_Close;
            disposed = true;
        }

		private void tmpInspector_InspectorEvents_Event_Close()
		{
			// Now signal our clients.
			if (Closed != null)
            {
                try
                {
					// EventArgs is passed as null, so handlers must not read members of e.
					Closed(this, null);
                }
                catch (Exception e)
                {
                    Log.Debug("Unhandled exception in Inspector Send Msg handler: " + e.ToString());
                }

                // Clearing the event drops every subscriber, so a second close notification raises
                // nothing and the handlers are no longer referenced from here.
                Closed = null;
            }
		}
    }
}
