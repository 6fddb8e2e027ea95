/*
 * Keeps a managed description of an Office command bar (its name, position, visibility and wrapped
 * controls) and binds it to a live COM bar. Set the public fields and fill Controls first, then
 * call one of the Attach overloads exactly once. Attach either adopts a given bar or looks one up
 * by name, creating it if it is absent, and then attaches every wrapped control to that bar's
 * control collection. Dispose disposes the wrapped controls and releases the COM bar.
 */
using System;
using System.Text;
using System.Reflection;
using System.Runtime.InteropServices;
using Microsoft.Office.Core;

namespace CYVETO.Framework.VSTO.Outlook.Core.AddIns
{
    public class CommandBar : IDisposable
    {
        /// <summary>
        /// Passed for the optional CommandBars.Add argument that CreateBar leaves unset.
        /// </summary>
        protected readonly Object Missing = Type.Missing;

        public CommandBarControlCollection Controls;
        private bool disposed;
        protected Microsoft.Office.Core.CommandBar msoBar = null;
        public string Name;
        public MsoBarPosition Position;
        public bool Temporary;
        public bool Visible;
        
        #region Construction
        /// <summary>
        /// The defaults give a visible, persistent top bar named "_ExplorerBar"; change these
        /// fields before Attach, because CreateBar reads them only at that point.
        /// </summary>
        public CommandBar()
        {
            msoBar = null;
            disposed = false;
            Name = "_ExplorerBar";
            Position = MsoBarPosition.msoBarTop;
            Temporary = false;
            Visible = true;
            Controls = new CommandBarControlCollection();
        }
        #endregion

        public void Attach(Microsoft.Office.Core.CommandBar commandbar)
        {
            // A second Attach on the same instance throws instead of rebinding.
            if (msoBar != null)
            {
                throw new CommandBarException("already attached");
            }

            msoBar = commandbar;
            // A bar passed in directly has all its existing controls deleted before the wrapped
            // controls are attached.
            InitializeBar();
            AttachControls();
        }


        public void Attach(object cbarsObject)
        {
            try
            {
                // An argument that is not CommandBars throws InvalidCastException, and the
                // "already attached" exception also propagates; only MissingMethodException is
                // logged and swallowed, which leaves the instance unbound.
                Microsoft.Office.Core.CommandBars cbars = (Microsoft.Office.Core.CommandBars)cbarsObject;
                if (msoBar != null)
                {
                    throw new CommandBarException("already attached");
                }

                // A bar found by name keeps its current controls; only a newly created bar goes
                // through InitializeBar.
                if (!FindBar(cbars))
                {
                    CreateBar(cbars);
                    InitializeBar();
                }

                AttachControls();
            }
            catch (System.MissingMethodException)
            {
                Diagnostics.Log.Debug("Attach: Command bars are not accessible!");
            }
        }

        protected void AttachControls()
        {
            // Requires msoBar to be set, which every Attach path does before this call.
            foreach (CommandBarControl msoControl in Controls)
            {
                msoControl.Attach(msoBar.Controls);
            }
        }

        protected void CreateBar(CommandBars cbars)
        {
            try
            {
                msoBar = cbars.Add(Name, Position, Missing, Temporary);
                if (msoBar == null)
                {
                    // This throw is caught just below and wrapped again, so every failure surfaces
                    // as a CommandBarException naming the bar.
                    throw new CommandBarException("CommandBars.Add return null");
                }
            }
            catch (Exception exc)
            {
                throw new CommandBarException("can't create commandbar named " + Name, exc);
            }
            // Visibility is applied only to a bar created here, not to one found by name or passed
            // in.
            msoBar.Visible = Visible;
        }

        #region IDisposable Members
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
        /// <summary>
        /// Does its work only once. With disposing true it also disposes and clears the wrapped
        /// controls; the COM bar is released on both paths.
        /// </summary>
        private void Dispose(bool disposing)
        {
            if (!disposed)
            {
                if (disposing)
                {
                    foreach (CommandBarControl msoItem in Controls)
                    {
                        msoItem.Dispose();
                    }
                    Controls.Clear();
                }
                // Release unmanaged resources. If disposing is false,
                // only the following code is executed.
                if (msoBar != null)
                {
                    COMObject.ReleaseComObject(msoBar);
                    msoBar = null;
                }
            }
            disposed = true;
        }
        #endregion

        protected bool FindBar(CommandBars cbars)
        {
            try 
            {
                foreach (Microsoft.Office.Core.CommandBar bar in cbars)
                {
                    // The first bar whose name matches exactly is used; an enumeration error is
                    // logged and treated as not found, which makes Attach create a new bar.
                    if (bar.Name == Name)
                    {
                        msoBar = bar;
                        return true;
                    }
                }
            }
            catch (Exception exc)
            {
                // this should not happen, actually
                Diagnostics.Log.Debug("FindBar could not find commandbar: {0}", exc.Message);
            }
            return false;
        }


        /// <summary>
        /// delete all existing controls
        /// </summary>
        protected void InitializeBar()
        {
            for (int i = msoBar.Controls.Count; i >= 1; i--)
            {
                Microsoft.Office.Core.CommandBarControl msoItem = msoBar.Controls[i];
                msoItem.Delete(false);
            }
        }
        ~CommandBar()
        {
            Dispose(false);
        }
        override public string ToString()
        {
            StringBuilder buf = new StringBuilder();
            // Shows the live COM controls when the bar is bound, then the wrapped controls, each
            // on its own line.
            buf.AppendFormat("{0} type={1} temp={2}", Name, GetType().Name, Temporary);

            if (msoBar == null)
            {
                buf.Append(" (unbound)");
            }
            else
            {
                buf.AppendFormat("controls={0}", msoBar.Controls.Count);
                foreach (Microsoft.Office.Core.CommandBarControl ctrl in msoBar.Controls)
                {
                    buf.AppendFormat("\n caption={0} type={1} tag={2}", ctrl.Caption, ctrl.Type, ctrl.Tag);
                }
            }
            buf.AppendFormat("\nControls: count={0}", Controls.Count);
            foreach (CommandBarControl ctrl in Controls)
            {
                buf.Append(Environment.NewLine);
                buf.Append(ctrl.ToString());
            }
            return buf.ToString();
        }
    }

}
