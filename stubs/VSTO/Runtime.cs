/*
 * Stand-in for the Visual Studio Tools for Office 2005 runtime
 * (Microsoft.VisualStudio.Tools.Applications.Runtime): the interfaces between an add-in and the
 * runtime, and the runtime's loader part. AddInRuntime serves a host application to an add-in:
 * Load finds the class marked StartupObject, builds it with the runtime as its service provider,
 * and calls Initialize, InitializeDataBindings and FinishInitialization (which raises Startup);
 * Unload calls OnShutdown (which raises Shutdown).
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

namespace Microsoft.VisualStudio.Tools.Applications.Runtime
{
    [AttributeUsage(AttributeTargets.Class)]
    public sealed class StartupObjectAttribute : Attribute
    {
        public StartupObjectAttribute(int index) { Index = index; }

        public int Index { get; }
    }

    public interface IStartup
    {
        void Initialize();
        void InitializeDataBindings();
        void FinishInitialization();
    }

    public interface IRuntimeServiceProvider
    {
        object GetService(Type serviceType);
    }

    public interface IHostItemProvider
    {
        void GetHostObject(string primaryType, string primaryCookie, out object hostObject);
    }

    public interface ICachedDataProvider
    {
        bool IsCacheInitialized { get; }
        void FillCachedData(object hostItem);
        void StartCaching(object hostItem, string memberName);
        void StopCaching(object hostItem, string memberName);
        bool IsCached(object hostItem, string memberName);
        bool NeedsFill(object hostItem, string memberName);
    }

    /// <summary>The runtime a host program starts add-ins with. It serves IHostItemProvider
    /// (the host application); an Outlook add-in has no cached data, so no ICachedDataProvider.</summary>
    public class AddInRuntime : IRuntimeServiceProvider, IHostItemProvider
    {
        private readonly List<IStartup> loaded = new List<IStartup>();

        public AddInRuntime(object hostApplication) { HostApplication = hostApplication; }

        public object HostApplication { get; }

        public object GetService(Type serviceType) => serviceType == typeof(IHostItemProvider) ? this : null;

        public void GetHostObject(string primaryType, string primaryCookie, out object hostObject) => hostObject = HostApplication;

        /// <summary>Builds and starts the add-in in assembly; returns its startup object.</summary>
        public IStartup Load(Assembly assembly)
        {
            Type startupType = assembly.GetTypes().First(t => t.IsDefined(typeof(StartupObjectAttribute), false));
            var addIn = (IStartup)Activator.CreateInstance(startupType, (IRuntimeServiceProvider)this);
            addIn.Initialize();
            addIn.InitializeDataBindings();
            addIn.FinishInitialization();
            loaded.Add(addIn);
            return addIn;
        }

        /// <summary>Shuts every loaded add-in down (OnShutdown raises its Shutdown event).</summary>
        public void UnloadAll()
        {
            foreach (IStartup addIn in loaded)
                (addIn as Microsoft.Office.Tools.Outlook.Application)?.OnShutdown();
            loaded.Clear();
        }
    }
}
