/*
 * Base class for add-in menu and toolbar controls that store their settings locally until Attach
 * creates the real Office control. Each property reads the Office control once attached and the
 * local field before that; setters always update the field and also update the control if it is
 * attached. Attach calls CreateControl, which copies the fields onto the new control, and then
 * calls the OnCreated hook for subclasses. Dispose releases the Office control's RCW.
 */
using System;
using System.Reflection;		// Missing
using System.Runtime.InteropServices;
using Microsoft.Office.Core;
using Microsoft.Office.Interop.Outlook;
using CYVETO.Framework.VSTO.Outlook.Core;
using Outlook=Microsoft.Office.Interop.Outlook;

namespace CYVETO.Framework.VSTO.Outlook.Core.AddIns
{
	public abstract class CommandBarControl : IDisposable
	{
		#region Members
		/// <summary>
		/// Missing.Value is passed for the optional parameters of CommandBarControls.Add.
		/// </summary>
		protected readonly object Missing;
		private bool disposed = false;

		private bool		m_BeginGroup;
		private string		m_Caption;
		private string		m_DescriptionText;
		private bool		m_Enabled;
		private string		m_TooltipText;
		private MsoControlType	m_Type;
		private bool		m_Visible;

		protected Microsoft.Office.Core.CommandBarControl  msoControl;

		public bool BeginGroup
		{
			get { return IsAttached ? msoControl.BeginGroup : m_BeginGroup; }
			set { 
				m_BeginGroup = value; 
				if (IsAttached) msoControl.BeginGroup = value; 
			}
		}
		public string Caption
		{
			get { return IsAttached ? msoControl.Caption : m_Caption; }
			set { 
				m_Caption = value; 
				if (IsAttached) msoControl.Caption = value; 
			}
		}
		public string DescriptionText
		{
			get { return IsAttached ? msoControl.DescriptionText : m_DescriptionText; }
			set { 
				m_DescriptionText = value; 
				if (IsAttached) msoControl.DescriptionText = value; 
			}
		}
		public bool Enabled
		{
			get { return IsAttached ? msoControl.Enabled : m_Enabled; }
			set { 
				m_Enabled = value; 
				if (IsAttached) msoControl.Enabled = value; 
			}
		}
		protected bool IsAttached
		{
			get { return (msoControl != null); }
		}
		public string TooltipText
		{
			get { return IsAttached ? msoControl.TooltipText : m_TooltipText; }
			set { 
				m_TooltipText = value; 
				if (IsAttached) msoControl.TooltipText = value; 
			}
		}
		public MsoControlType Type
		{
			get { return IsAttached ? msoControl.Type : m_Type; }
			set { 
				m_Type = value;
				// The new value is stored first, then the setter throws. After attach, the stored
				// Type no longer matches the control, whose type was fixed when CreateControl
				// added it.
				if (IsAttached) throw new CommandBarException("once attached, Type cannot be assigned to -- it is read only");
			}
		}
		public bool Visible
		{
			get { return IsAttached ? msoControl.Visible : m_Visible; }
			set { 
				m_Visible = value; 
				if (IsAttached) msoControl.Visible = value; 
			}
		}
		#endregion 

		#region Ctors

		protected CommandBarControl()
		{
			msoControl = null;
			Missing = System.Reflection.Missing.Value;
			this.disposed = false;
			// The default caption is built from the concrete type's full name.
			Construct("_CommandBarControl " + this.GetType().FullName);
		}

		protected CommandBarControl(string caption)
		{
			msoControl = null;
			Missing = System.Reflection.Missing.Value;
			this.disposed = false;
			Construct(caption);
		}
		#endregion

		#region Methods

		public void Attach(CommandBarControls controls)
		{
			if (msoControl != null)
				throw new CommandBarControlException("already attached");
			
			CreateControl(controls);
			OnCreated();
		}

		protected void Construct(string caption)
		{
			this.m_BeginGroup = false;
			this.m_Caption = caption;
			this.m_DescriptionText = "";
			this.m_Enabled = true;
			this.m_TooltipText = "";
			this.m_Type = MsoControlType.msoControlButton;
			this.m_Visible = true;
		}
		
		protected void CreateControl(CommandBarControls controls)
		{
			try
			{
				// Add receives Type, Id, Parameter, Before and Temporary. Passing true for
				// Temporary makes the control temporary, so Office does not keep it after the
				// application closes.
				msoControl = (Microsoft.Office.Core.CommandBarControl) controls.Add(
					m_Type, Missing, Missing, Missing, true);
				if (msoControl == null)
					throw new CommandBarControlException("can't create control");

				// Gives each control a process-wide unique tag. The counter is static and shared
				// by every subclass.
				msoControl.Tag = MakeTag();
				msoControl.BeginGroup = m_BeginGroup;
				msoControl.Caption = m_Caption;
				msoControl.DescriptionText = m_DescriptionText;
				msoControl.Enabled = m_Enabled;
				msoControl.TooltipText = m_TooltipText;
				msoControl.Visible = m_Visible;
			}
			catch (System.Exception e)
			{
				// Any failure, including a null result from Add, is wrapped in
				// CommandBarControlException with the original as the inner exception.
				throw new CommandBarControlException("error creating control", e);
			}
		}

		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
		}

		protected virtual void Dispose(bool disposing)
		{
			// Both Dispose and the finalizer release the Office control, and the disposed flag
			// keeps the release to a single call.
			if (!disposed)
			{
				if (disposing)
				{
					// dispose managed resources here
				}
				if (msoControl != null)
				{
					COMObject.ReleaseComObject(msoControl);
					msoControl = null;
				}
			}
			disposed = true;
		}

		private static int instance = 0;

		private string MakeTag()
		{
			// For example, the third control created in the process, of type A.B, gets the tag
			// "A.B.3".
			int i = ++instance;
			return this.GetType().FullName + "." + i;
		}

		~CommandBarControl()
		{
			Dispose(false);
		}

		protected virtual void OnCreated()
		{
		}

		public override string ToString()
		{
			// Strips accelerator markers and ellipses, so "&Open..." becomes "Open", or
			// "Open<unbound>" if the control is not attached.
			string caption = Caption.Replace("&", "").Replace("...", "");
			if (msoControl == null)
				caption += "<unbound>";
			return caption;
		}

		#endregion

	}
}
