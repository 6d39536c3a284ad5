// Stand-in for the ObroVik add-in framework (ObroVik.MSO.ADXAddinModule): the add-in module base class and its
// connection to the Outlook stand-in (plumbing ConnectToHost / Disconnect). See README.md.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using ObroVik.OL;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace ObroVik.MSO
{
    /// <summary>
    /// Base class of an add-in module. The designer puts the module's bars, menus, ribbon controls, event
    /// components and forms managers into the container that GetContainer returns; ConnectToHost shows and
    /// hooks them in the running Outlook stand-in and raises the module's start-up events.
    /// </summary>
    public class ADXAddinModule : Component
    {
        private static ADXAddinModule current;
        private readonly List<ADXOlFormsManager> formsManagers = new List<ADXOlFormsManager>();
        private readonly List<Action> unhooks = new List<Action>();
        private readonly List<object> installed = new List<object>();
        private bool shutdownRaised;

        public ADXAddinModule()
        {
            current = this;
        }

        /// <summary>The module most recently created or connected.</summary>
        public static ADXAddinModule CurrentInstance => current;

        /// <summary>The host's Application object (an Outlook _Application) while connected, else Nothing.</summary>
        public object HostApplication { get; private set; }

        /// <summary>The host's version text, e.g. "12.0.0.0"; empty while not connected.</summary>
        public string HostVersion { get; private set; } = "";

        public string AddinName { get; set; } = "";
        public bool HandleShortcuts { get; set; }
        public bool RegisterForAllUsers { get; set; }
        public ADXOfficeHostApp SupportedApps { get; set; } = ADXOfficeHostApp.ohaOutlook;

        /// <summary>The Office colour scheme; the stand-in host always uses the blue one.</summary>
        public OfficeColorScheme OfficeColorScheme => OfficeColorScheme.Blue;

        /// <summary>True between ConnectToHost and Disconnect.</summary>
        public bool IsConnected { get; private set; }

        public event EventHandler AddinInitialize;
        public event EventHandler AddinStartupComplete;
        public event EventHandler AddinBeginShutdown;

        /// <summary>COM registration; there is no COM here: hosts find the module by its ProgIdAttribute.</summary>
        public static void ADXRegister(Type t) { }

        /// <summary>COM unregistration; nothing to undo here.</summary>
        public static void ADXUnregister(Type t) { }

        /// <summary>The container holding the module's components (the designer's override returns it).</summary>
        public virtual IContainer GetContainer() => null;

        /// <summary>Takes the module's bars, menus and ribbon controls out of the host's windows.</summary>
        public virtual void UninstallControls()
        {
            foreach (object o in installed)
            {
                if (o is ADXCommandBarBase bar) bar.Uninstall();
                else if (o is ADXRibbonTab tab) tab.RemoveShown();
            }
            installed.Clear();
        }

        internal void RegisterFormsManager(ADXOlFormsManager manager)
        {
            if (!formsManagers.Contains(manager)) formsManagers.Add(manager);
        }

        private IEnumerable<IComponent> ModuleComponents()
        {
            IContainer c = GetContainer();
            return c == null ? Enumerable.Empty<IComponent>() : c.Components.Cast<IComponent>().ToList();
        }

        /// <summary>
        /// Plumbing (host side): connects the module to the running Outlook stand-in. Sets HostApplication,
        /// HostVersion and CurrentInstance, raises AddinInitialize, shows the command bars, main menu, context
        /// menu and ribbon tabs in the active explorer, hooks ADXOutlookAppEvents and the forms managers to
        /// Outlook's events (the forms managers raise OnInitialize and embed their forms), then raises
        /// AddinStartupComplete. When the explorer closes, AddinBeginShutdown is raised.
        /// </summary>
        public void ConnectToHost(Outlook.ApplicationClass app)
        {
            if (app == null) throw new ArgumentNullException(nameof(app));
            if (IsConnected) Disconnect();
            HostApplication = app;
            HostVersion = app.Version ?? "";
            current = this;
            shutdownRaised = false;
            IsConnected = true;
            AddinInitialize?.Invoke(this, EventArgs.Empty);

            var components = ModuleComponents().ToList();
            object explorer = OutlookBridge.ActiveExplorer(app);
            if (explorer != null)
            {
                ExplorerStrips strips = OutlookBridge.Strips(explorer);
                foreach (IComponent c in components)
                {
                    if (c is ADXCommandBarBase bar) { bar.Install(strips); installed.Add(bar); }
                    else if (c is ADXRibbonTab tab) { tab.Install(strips); installed.Add(tab); }
                }
                ApplyFolderKind(explorer);
            }

            foreach (IComponent c in components)
                if (c is ADXOutlookAppEvents events) events.Attach(app);
            foreach (IComponent c in components)
                if (c is ADXOlFormsManager fm) RegisterFormsManager(fm);
            foreach (ADXOlFormsManager fm in formsManagers) fm.Attach(this, app);

            if (explorer != null)
            {
                unhooks.Add(OutlookBridge.OnFolderSwitch(explorer, () => ApplyFolderKind(explorer)));
                unhooks.Add(OutlookBridge.OnExplorerClose(explorer, RaiseBeginShutdown));
            }
            AddinStartupComplete?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>
        /// Plumbing (host side): disconnects the module: raises AddinBeginShutdown (unless the explorer's close
        /// already did), unhooks every event, takes the forms out and the controls away.
        /// </summary>
        public void Disconnect()
        {
            if (!IsConnected) return;
            RaiseBeginShutdown();
            foreach (Action a in unhooks) a();
            unhooks.Clear();
            foreach (IComponent c in ModuleComponents())
                if (c is ADXOutlookAppEvents events) events.Detach();
            foreach (ADXOlFormsManager fm in formsManagers) fm.Detach();
            UninstallControls();
            IsConnected = false;
            HostApplication = null;
            HostVersion = "";
        }

        private void RaiseBeginShutdown()
        {
            if (shutdownRaised) return;
            shutdownRaised = true;
            AddinBeginShutdown?.Invoke(this, EventArgs.Empty);
        }

        private void ApplyFolderKind(object explorer)
        {
            var kind = (ADXOlExplorerItemTypes)(int)OutlookBridge.FolderKind(OutlookBridge.CurrentFolder(explorer));
            foreach (object o in installed)
                if (o is ADXCommandBarBase bar) bar.FolderChanged(kind);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Disconnect();
            base.Dispose(disposing);
        }
    }
}
