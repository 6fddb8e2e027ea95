/*
 * Stand-in for Outlook 2003 the program, with the VSTO 2005 loader's part: it opens a mailbox file
 * in the Outlook stand-in, loads the add-ins through the VSTO runtime stand-in (the class marked
 * StartupObject is built and started, raising Startup), opens the first explorer on the Inbox and
 * shows the explorer and inspector windows with their command bars. When the last explorer closes
 * the add-ins are shut down (Shutdown) and Outlook quits, writing the mailbox. The host adds
 * Outlook's own File > Work Offline and Exit and carries out Tools > Options...
 *
 *   OutlookHost.exe <mailbox.xml> [<add-in assembly>...]
 *
 * As VSTO does, the add-ins run in an application domain based in the first add-in's folder, with
 * its "<add-in>.config" as configuration file; their references resolve from their own folders.
 * Tests start the same way without a message loop: Host.Start(mailbox, addIns), then work through
 * the Outlook and Office objects (host.Explorer.CommandBars[...].Controls[...].Execute()), and
 * host.Exit() at the end.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Microsoft.Office.Core;
using Microsoft.Office.Interop.Outlook;
using Microsoft.VisualStudio.Tools.Applications.Runtime;
using Application = System.Windows.Forms.Application;

namespace OutlookHost
{
    public class Host
    {
        private static readonly List<string> folders = new List<string> { AppDomain.CurrentDomain.BaseDirectory };
        private readonly Dictionary<object, Form> windows = new Dictionary<object, Form>();
        private readonly ApplicationContext context = new ApplicationContext();
        private bool exited;

        static Host()
        {
            folders.Add(Path.GetDirectoryName(typeof(Host).Assembly.Location));
            AppDomain.CurrentDomain.AssemblyResolve += Resolve;
        }

        private Host(string mailboxPath)
        {
            App = new ApplicationClass(mailboxPath);
            Runtime = new AddInRuntime(App);
            App.Explorers.NewExplorer += explorer =>
            {
                AddCommands(explorer);
                Track(explorer, new ExplorerWindow(explorer));
            };
            App.Inspectors.NewInspector += inspector => Track(inspector, new InspectorWindow(inspector));
        }

        public ApplicationClass App { get; }
        public AddInRuntime Runtime { get; }
        public List<IStartup> AddIns { get; } = new List<IStartup>();

        /// <summary>The first explorer, opened on the Inbox.</summary>
        public Explorer Explorer { get; private set; }

        /// <summary>The window showing an explorer or an inspector.</summary>
        public Form WindowOf(object explorerOrInspector) => windows.TryGetValue(explorerOrInspector, out Form form) ? form : null;

        [STAThread]
        public static int Main(string[] args)
        {
            if (args.Length == 0)
            {
                Console.Error.WriteLine("usage: OutlookHost.exe <mailbox.xml> [<add-in assembly>...]");
                return 2;
            }
            string[] addIns = args.Skip(1).Select(Path.GetFullPath).ToArray();
            if (addIns.Length > 0 && AppDomain.CurrentDomain.IsDefaultAppDomain())
            {
                var setup = new AppDomainSetup { ApplicationBase = Path.GetDirectoryName(addIns[0]) + Path.DirectorySeparatorChar };
                if (File.Exists(addIns[0] + ".config")) setup.ConfigurationFile = addIns[0] + ".config";
                return AppDomain.CreateDomain("Add-ins", null, setup).ExecuteAssembly(typeof(Host).Assembly.Location, args);
            }
            Application.EnableVisualStyles();
            Start(args[0], addIns).Run();
            return 0;
        }

        /// <summary>Starts Outlook on the mailbox, loads the add-ins and shows the first explorer.</summary>
        public static Host Start(string mailboxPath, params string[] addInPaths)
        {
            var host = new Host(mailboxPath);
            foreach (string path in addInPaths)
                host.Load(path);
            host.Explorer = host.App.Explorers.Add(host.App.Session.GetDefaultFolder(OlDefaultFolders.olFolderInbox));
            host.Explorer.Display();
            return host;
        }

        /// <summary>Loads an add-in assembly from its folder and starts it.</summary>
        public IStartup Load(string addInPath)
        {
            string path = Path.GetFullPath(addInPath);
            if (!folders.Contains(Path.GetDirectoryName(path))) folders.Add(Path.GetDirectoryName(path));
            IStartup addIn = Runtime.Load(Assembly.LoadFrom(path));
            AddIns.Add(addIn);
            return addIn;
        }

        /// <summary>Runs the windows until the last explorer is closed, then exits.</summary>
        public void Run()
        {
            Application.Idle += (s, e) => { if (App.Explorers.Count == 0) Exit(); };
            Application.Run(context);
        }

        /// <summary>Shuts the add-ins down (Shutdown), then quits Outlook, which writes the mailbox.</summary>
        public void Exit()
        {
            if (exited) return;
            exited = true;
            Runtime.UnloadAll();
            App.Quit();
            context.ExitThread();
        }

        /// <summary>Outlook's own commands the stand-in leaves to the host: File > Work Offline and
        /// Exit, Tools > Options...</summary>
        private void AddCommands(Explorer explorer)
        {
            CommandBar menu = explorer.CommandBars.ActiveMenuBar;
            var file = (CommandBarPopup)menu.Controls["File"];
            var offline = Button(file, "Wor&k Offline", 5897, null);
            offline.BuiltInAction = () =>
            {
                App.Session.Offline = !App.Session.Offline;
                offline.State = App.Session.Offline ? MsoButtonState.msoButtonDown : MsoButtonState.msoButtonUp;
            };
            Button(file, "E&xit", 752, () => { foreach (Explorer e in App.Explorers) e.Close(); }).BeginGroup = true;
            ((CommandBarButton)((CommandBarPopup)menu.Controls["Tools"]).Controls["Options..."]).BuiltInAction =
                () => OptionsDialog.Show(App, WindowOf(App.ActiveExplorer()));
        }

        /// <summary>Runs a command as Outlook does: what fails is reported and the windows go on.</summary>
        internal static void Try(MethodInvoker command)
        {
            try
            {
                command();
            }
            catch (Exception e)
            {
                Console.Error.WriteLine(e);
                MessageBox.Show(e.Message, "Microsoft Office Outlook", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void Track(object explorerOrInspector, Form window)
        {
            windows[explorerOrInspector] = window;
            window.FormClosed += (s, e) => windows.Remove(explorerOrInspector);
        }

        private static CommandBarButton Button(CommandBarPopup popup, string caption, int faceId, System.Action action)
        {
            var button = (CommandBarButton)popup.Controls.Add(MsoControlType.msoControlButton);
            button.Caption = caption;
            button.FaceId = faceId;
            button.BuiltIn = true;
            button.BuiltInAction = action;
            return button;
        }

        /// <summary>An assembly loaded already, else one from the host's or an add-in's folder.</summary>
        private static Assembly Resolve(object sender, ResolveEventArgs args)
        {
            string name = new AssemblyName(args.Name).Name;
            Assembly loaded = AppDomain.CurrentDomain.GetAssemblies().FirstOrDefault(a => a.GetName().Name == name);
            if (loaded != null) return loaded;
            string file = folders.SelectMany(f => new[] { Path.Combine(f, name + ".dll"), Path.Combine(f, name + ".exe") }).FirstOrDefault(File.Exists);
            return file == null ? null : Assembly.LoadFrom(file);
        }
    }
}
