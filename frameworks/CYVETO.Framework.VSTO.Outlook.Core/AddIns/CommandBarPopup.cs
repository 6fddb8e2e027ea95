/*
 * A popup menu control that owns a child CommandBar. The child is attached to the popup's Office
 * command bar once the popup itself exists. The constructor sets Type to msoControlPopup while the
 * control is still unattached, so CreateControl adds a popup.
 */
using System;
using System.Collections;			// Array
using System.Windows.Forms;
using Microsoft.Office.Core;
using Microsoft.Office.Interop.Outlook;
using CYVETO.Framework.VSTO.Outlook.Core;
using CYVETO.Framework.VSTO.Outlook.Core.Diagnostics;

namespace CYVETO.Framework.VSTO.Outlook.Core.AddIns
{
	public class CommandBarPopup : CommandBarControl
	{    
		// a pointer to a command bar for this control
		/// <summary>
		/// Gets the CommandBar representing the Popup
		/// </summary>
		public CommandBar	CommandBar = null;	

		private bool m_disposed = false;
	
		protected Microsoft.Office.Core.CommandBarPopup Popup 
		{
			get { return (Microsoft.Office.Core.CommandBarPopup) msoControl; }
		}

		#region Constructor

		public CommandBarPopup() : this("CommandBarPopup")
		{
		}

		public CommandBarPopup(string caption) : base(caption)
		{
			CommandBar = null;
			m_disposed = false;
			// Must run before Attach, because the Type setter throws once the control is attached.
			Type = MsoControlType.msoControlPopup;
			CommandBar = new CommandBar();
		}
		#endregion

		/// <summary>
		/// Release allocated resources
		/// </summary>
		/// <param name="disposing">Indicates that Dispose method was called</param>
		override protected void Dispose(bool disposing)
		{
			if(!this.m_disposed)
			{
				try
				{
					// The flag is set first so that later calls do nothing. Errors from the child
					// are logged and swallowed, and base.Dispose runs in finally so the Office
					// control is still released.
					m_disposed = true;
					if(disposing)
					{
						try
						{
							CommandBar.Dispose();
						}
						catch(System.Exception e)
						{
							Log.Error(e, "Ignoring exception during Dispose()");
						}
						CommandBar = null;
					}
				}
				finally
				{
					base.Dispose(disposing);
				}
			}
		}

		
		protected override void OnCreated()
		{
			base.OnCreated();
			// Runs after the base class has created the Office control, so the child can be bound
			// to it.
			if (CommandBar != null)
				CommandBar.Attach(Popup.CommandBar);
		}
	}
}
