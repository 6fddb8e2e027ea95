/*
 * Stand-in for the VSTO 2005 Outlook add-in base class (Microsoft.Office.Tools.Outlook.Application):
 * an Outlook Application that forwards every member and event to the host's Application object,
 * got from IHostItemProvider.GetHostObject, plus the add-in's Startup and Shutdown events.
 */
using System;
using System.ComponentModel;
using Microsoft.VisualStudio.Tools.Applications.Runtime;
using OL = global::Microsoft.Office.Interop.Outlook;

namespace Microsoft.Office.Tools.Outlook
{
    /// <summary>
    /// Only the members below reach the host object; the real add-in base class exposes the whole
    /// Outlook Application object model.
    /// </summary>
    public class Application : OL.Application, ISupportInitialize
    {
        private readonly OL.Application host;

        public Application(IHostItemProvider hostItemProvider, IRuntimeServiceProvider runtimeCallback, string primaryCookie, object container, string identifier)
        {
            hostItemProvider.GetHostObject(typeof(OL.Application).FullName, primaryCookie, out object hostObject);
            host = (OL.Application)hostObject;
            Container = container;
            Identifier = identifier;
        }

        public event EventHandler Startup;
        public event EventHandler Shutdown;

        public object Container { get; }
        public string Identifier { get; }
        public bool IsInitializing { get; private set; }

        public void BeginInit() => IsInitializing = true;

        public void EndInit() => IsInitializing = false;

        public virtual void OnStartup() => Startup?.Invoke(this, EventArgs.Empty);

        public virtual void OnShutdown() => Shutdown?.Invoke(this, EventArgs.Empty);

        OL.Application OL._Application.Application => host;
        public OL.NameSpace Session => host.Session;
        public string Name => host.Name;
        public string Version => host.Version;
        public OL.Explorers Explorers => host.Explorers;
        public OL.Inspectors Inspectors => host.Inspectors;
        public Microsoft.Office.Core.COMAddIns COMAddIns => host.COMAddIns;

        public OL.NameSpace GetNamespace(string Type) => host.GetNamespace(Type);

        public OL.Explorer ActiveExplorer() => host.ActiveExplorer();

        public OL.Inspector ActiveInspector() => host.ActiveInspector();

        public object CreateItem(OL.OlItemType ItemType) => host.CreateItem(ItemType);

        public void Quit() => host.Quit();

        public event OL.ApplicationEvents_11_ItemSendEventHandler ItemSend { add => host.ItemSend += value; remove => host.ItemSend -= value; }
        public event OL.ApplicationEvents_11_NewMailEventHandler NewMail { add => host.NewMail += value; remove => host.NewMail -= value; }
        public event OL.ApplicationEvents_11_OptionsPagesAddEventHandler OptionsPagesAdd { add => host.OptionsPagesAdd += value; remove => host.OptionsPagesAdd -= value; }
    }
}
