// Stand-in for the ObroVik add-in framework (ObroVik.OL): the forms manager that embeds add-in forms in the Outlook
// stand-in's explorer (in place of a folder's view, or beside mail folders) and inspectors. See README.md.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using ObroVik.MSO;

namespace ObroVik.OL
{
    /// <summary>Base class of the forms the forms manager embeds in Outlook's windows.</summary>
    public class ADXOlForm : Form
    {
        private bool loaded;

        public ADXOlForm() { }

        /// <summary>Load once per instance, as in .NET: Mono raises it again whenever the form's window is made
        /// anew, as when the forms manager puts a cached instance back into a view.</summary>
        protected override void OnLoad(EventArgs e)
        {
            if (loaded) return;
            loaded = true;
            base.OnLoad(e);
        }
    }

    /// <summary>
    /// Embeds the forms of its Items in Outlook once its owner module is connected: an item with the web-view
    /// layout (5) replaces the view of the folders whose path starts with its FolderName; an item with
    /// ExplorerItemTypes sits in the explorer's side pane while the current folder is of such a kind; an item
    /// with InspectorItemTypes sits in the region pane of every inspector whose item is of such a kind.
    /// Re-decided on every folder switch and inspector opening.
    /// </summary>
    public class ADXOlFormsManager : Component
    {
        private readonly List<Action> unhooks = new List<Action>();
        private readonly Dictionary<object, Action> inspectorUnhooks = new Dictionary<object, Action>();
        private ADXAddinModule owner;

        public ADXOlFormsManager() { Items = new ADXOlFormsCollection(this); }
        public ADXOlFormsManager(IContainer container) : this() { container?.Add(this); }

        public ADXOlFormsCollection Items { get; }

        /// <summary>The host's Application while the owner is connected.</summary>
        internal object Application { get; private set; }

        /// <summary>Raised when the owner module connects, before any form is embedded.</summary>
        public event ADXOlFormsManagerInitialize_EventHandler OnInitialize;

        /// <summary>Raised before the explorer switches folder; args.SrcFolder is the folder being left.</summary>
        public event ADXBeforeFolderSwitchEx_EventHandler ADXBeforeFolderSwitchEx;

        /// <summary>Declared only: the stand-in explorer has no reading pane.</summary>
#pragma warning disable CS0067
        public event ADXReadingPaneHide_EventHandler ADXReadingPaneHide;
#pragma warning restore CS0067

        /// <summary>Makes module the owner: its connection starts this manager, its assembly holds the form classes.</summary>
        public void SetOwner(ADXAddinModule module)
        {
            owner = module;
            module?.RegisterFormsManager(this);
        }

        internal Type FindFormType(string className)
        {
            Type t = owner?.GetType().Assembly.GetType(className, false, true);
            if (t == null)
                foreach (var a in AppDomain.CurrentDomain.GetAssemblies())
                    if ((t = a.GetType(className, false, true)) != null) break;
            if (t == null) throw new TypeLoadException("Form class not found: " + className);
            return t;
        }

        internal void Attach(ADXAddinModule module, object app)
        {
            Detach();
            owner = owner ?? module;
            Application = app;
            OnInitialize?.Invoke();
            object explorer = OutlookBridge.ActiveExplorer(app);
            if (explorer != null)
            {
                unhooks.Add(OutlookBridge.OnBeforeFolderSwitch(explorer, newFolder =>
                    ADXBeforeFolderSwitchEx?.Invoke(this, new BeforeFolderSwitchExEventArgs(OutlookBridge.CurrentFolder(explorer)))));
                unhooks.Add(OutlookBridge.OnFolderSwitch(explorer, () => PlaceInExplorer(explorer)));
                unhooks.Add(OutlookBridge.OnExplorerClose(explorer, () => RemoveAll(explorer)));
                PlaceInExplorer(explorer);
            }
            unhooks.Add(OutlookBridge.OnNewInspector(app, PlaceInInspector));
        }

        internal void Detach()
        {
            foreach (Action a in unhooks) a();
            unhooks.Clear();
            foreach (Action a in inspectorUnhooks.Values.ToList()) a();
            inspectorUnhooks.Clear();
            foreach (ADXOlFormsCollectionItem item in Items) item.RemoveAll(null);
            Application = null;
        }

        /// <summary>Decides for the explorer's current folder which forms it shows.</summary>
        internal void PlaceInExplorer(object explorer)
        {
            object folder = OutlookBridge.CurrentFolder(explorer);
            string path = OutlookBridge.FolderPath(folder);
            ADXOlExplorerItemTypes kind = OutlookBridge.FolderKind(folder);
            foreach (ADXOlFormsCollectionItem item in Items)
            {
                if (item.ExplorerLayout == ADXOlExplorerLayout.WebViewPane)
                {
                    bool wanted = !string.IsNullOrEmpty(item.FolderName) && path.StartsWith(item.FolderName, StringComparison.OrdinalIgnoreCase);
                    if (wanted) item.ShowInView(explorer, folder);
                    else item.Hide(explorer);
                }
                else if (item.ExplorerItemTypes != 0)
                {
                    if ((item.ExplorerItemTypes & kind) != 0) item.ShowIn(explorer, OutlookBridge.SidePanel(explorer));
                    else item.Hide(explorer);
                }
            }
        }

        /// <summary>Embeds the inspector forms that match the kind of the inspector's item.</summary>
        internal void PlaceInInspector(object inspector)
        {
            ADXOlInspectorItemTypes kind = OutlookBridge.ItemKind(OutlookBridge.CurrentItem(inspector));
            foreach (ADXOlFormsCollectionItem item in Items)
                if (kind != 0 && (item.InspectorItemTypes & kind) != 0)
                    item.ShowIn(inspector, OutlookBridge.RegionPanel(inspector));
            Action unhook = null;
            unhook = OutlookBridge.OnInspectorClose(inspector, () =>
            {
                RemoveAll(inspector);
                unhook();
                inspectorUnhooks.Remove(inspector);
            });
            inspectorUnhooks[inspector] = unhook;
        }

        private void RemoveAll(object host)
        {
            foreach (ADXOlFormsCollectionItem item in Items) item.RemoveAll(host);
        }
    }

    /// <summary>The forms manager's items, in the order added (Items(0), Items(1), ...).</summary>
    public class ADXOlFormsCollection : IEnumerable<ADXOlFormsCollectionItem>
    {
        private readonly List<ADXOlFormsCollectionItem> list = new List<ADXOlFormsCollectionItem>();
        private readonly ADXOlFormsManager manager;

        internal ADXOlFormsCollection(ADXOlFormsManager manager) { this.manager = manager; }

        public ADXOlFormsCollectionItem Add(ADXOlFormsCollectionItem item)
        {
            item.Manager = manager;
            list.Add(item);
            return item;
        }

        public int Count => list.Count;
        public ADXOlFormsCollectionItem this[int index] => list[index];
        public IEnumerator<ADXOlFormsCollectionItem> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => list.GetEnumerator();
    }

    /// <summary>
    /// One kind of embedded form: the class to create (FormClassName) and where it goes. Each explorer or
    /// inspector it is shown in has its own instance; FormInstances lists the live (not disposed) ones.
    /// </summary>
    public class ADXOlFormsCollectionItem : Component
    {
        /// <summary>One instance: the window (explorer or inspector) it belongs to and where it is shown.</summary>
        private sealed class Embedding
        {
            internal object Host;
            internal ADXOlForm Form;
            internal Control Parent;      // panel it was added to (side or region), null for the view
            internal object ViewFolder;   // folder whose view it replaces, null otherwise
            internal bool Shown;
        }

        private readonly List<Embedding> embeddings = new List<Embedding>();

        public ADXOlFormsCollectionItem() { }
        public ADXOlFormsCollectionItem(IContainer container) { container?.Add(this); }

        internal ADXOlFormsManager Manager { get; set; }

        public string FormClassName { get; set; } = "";
        /// <summary>Path (FullFolderPath) of the folder whose view the form replaces; empty = none.</summary>
        public string FolderName { get; set; } = "";
        public ADXOlCachingStrategy Cached { get; set; }
        public ADXOlExplorerItemTypes ExplorerItemTypes { get; set; }
        public ADXOlExplorerLayout ExplorerLayout { get; set; }
        public ADXOlInspectorItemTypes InspectorItemTypes { get; set; }
        public ADXOlInspectorLayout InspectorLayout { get; set; }
        public ADXOlSplitterBehavior Splitter { get; set; }

        /// <summary>Number of live instances.</summary>
        public int FormInstanceCount
        {
            get { Purge(); return embeddings.Count; }
        }

        /// <summary>The index-th live instance (0-based), or Nothing.</summary>
        public ADXOlForm FormInstances(int index)
        {
            Purge();
            return index >= 0 && index < embeddings.Count ? embeddings[index].Form : null;
        }

        /// <summary>
        /// adxEmbeddedFormStateActiveForm (2): the instance shown in the active window (the focused one, else
        /// Outlook's active inspector, else its active explorer); VisibleForm (1): the first shown instance;
        /// AnyForm (0): the first live instance.
        /// </summary>
        public ADXOlForm GetCurrentForm(EmbeddedFormStates state = EmbeddedFormStates.adxEmbeddedFormStateActiveForm)
        {
            Purge();
            switch (state)
            {
                case EmbeddedFormStates.adxEmbeddedFormStateActiveForm:
                    var shown = embeddings.Where(e => e.Shown).ToList();
                    Form active = Form.ActiveForm;
                    Embedding hit = active == null ? null : shown.FirstOrDefault(e => OutlookBridge.Window(e.Host) == active);
                    object app = Manager?.Application;
                    if (hit == null && app != null)
                    {
                        object inspector = OutlookBridge.ActiveInspector(app);
                        hit = shown.FirstOrDefault(e => inspector != null && e.Host == inspector);
                        if (hit == null)
                        {
                            object explorer = OutlookBridge.ActiveExplorer(app);
                            hit = shown.FirstOrDefault(e => explorer != null && e.Host == explorer);
                        }
                    }
                    return hit?.Form;
                case EmbeddedFormStates.adxEmbeddedFormStateVisibleForm:
                    return embeddings.FirstOrDefault(e => e.Shown)?.Form;
                default:
                    return embeddings.FirstOrDefault()?.Form;
            }
        }

        /// <summary>Drops instances that have been disposed (they are created anew when next needed).</summary>
        private void Purge()
        {
            embeddings.RemoveAll(e => e.Form == null || e.Form.IsDisposed);
        }

        private Embedding Find(object host)
        {
            Purge();
            return embeddings.FirstOrDefault(e => e.Host == host);
        }

        private Embedding Instance(object host)
        {
            Embedding e = Find(host);
            if (e != null) return e;
            Type t = Manager.FindFormType(FormClassName);
            var form = (ADXOlForm)Activator.CreateInstance(t);
            form.TopLevel = false;
            form.FormBorderStyle = FormBorderStyle.None;
            form.Dock = DockStyle.Fill;
            e = new Embedding { Host = host, Form = form };
            embeddings.Add(e);
            return e;
        }

        /// <summary>Shows the host's instance in place of the explorer's view and marks the folder as a web view.</summary>
        internal void ShowInView(object explorer, object folder)
        {
            Embedding e = Instance(explorer);
            if (e.Shown && e.ViewFolder == folder) return;
            if (e.Shown) TakeOut(e);
            OutlookBridge.SetViewControl(explorer, e.Form);
            e.Form.Visible = true;
            e.Shown = true;
            e.ViewFolder = folder;
            OutlookBridge.SetWebView(folder, FormClassName);
        }

        /// <summary>Shows the host's instance in a panel of its window (explorer side pane, inspector region).</summary>
        internal void ShowIn(object host, Control panel)
        {
            Embedding e = Instance(host);
            if (e.Shown && e.Parent == panel) return;
            if (e.Shown) TakeOut(e);
            panel.Controls.Add(e.Form);
            e.Parent = panel;
            e.Form.Visible = true;
            e.Shown = true;
        }

        /// <summary>Takes the host's instance out of view; kept hidden when cached, else disposed.</summary>
        internal void Hide(object host)
        {
            Embedding e = embeddings.FirstOrDefault(x => x.Host == host);
            if (e == null) return;
            if (e.Shown) TakeOut(e);
            if (Cached == ADXOlCachingStrategy.None || e.Form.IsDisposed)
            {
                embeddings.Remove(e);
                if (!e.Form.IsDisposed) e.Form.Dispose();
            }
        }

        /// <summary>Takes out and disposes the instances of host (all instances when host is null).</summary>
        internal void RemoveAll(object host)
        {
            foreach (Embedding e in embeddings.Where(x => host == null || x.Host == host).ToList())
            {
                if (e.Shown) TakeOut(e);
                embeddings.Remove(e);
                if (!e.Form.IsDisposed) e.Form.Dispose();
            }
        }

        private void TakeOut(Embedding e)
        {
            if (e.ViewFolder != null)
            {
                Form window = OutlookBridge.Window(e.Host);
                if (window != null && !window.IsDisposed) OutlookBridge.SetViewControl(e.Host, null);
                if (string.Equals((e.ViewFolder as Microsoft.Office.Interop.Outlook.MAPIFolder)?.WebViewURL, "adxwebview:" + FormClassName))
                    OutlookBridge.SetWebView(e.ViewFolder, null);
                e.ViewFolder = null;
            }
            if (e.Parent != null)
            {
                if (!e.Parent.IsDisposed && !e.Form.IsDisposed) e.Parent.Controls.Remove(e.Form);
                e.Parent = null;
            }
            if (!e.Form.IsDisposed) e.Form.Visible = false;
            e.Shown = false;
        }
    }
}
