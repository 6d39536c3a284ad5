// Stand-in for Outlook's main window, the explorer (Microsoft.Office.Interop.Outlook): folder list, item list
// whose selection is the Selection, and rows and panes where add-ins put bars, menus, ribbon and forms.
// WinForms. See README.md.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace Microsoft.Office.Interop.Outlook
{
    public class ExplorerClass : Explorer
    {
        MAPIFolderClass folder;
        List<object> selection = new List<object>();
        Form window;
        TreeView tree;
        ListView list;
        bool closed, refreshPending, selectionPending, switching;

        internal ExplorerClass(MAPIFolderClass folder)
        {
            this.folder = folder;
            OutlookStandIn.State.Changed += OnStoreChanged;
        }

        public event ExplorerEvents_BeforeFolderSwitchEventHandler BeforeFolderSwitch;
        public event ExplorerEvents_FolderSwitchEventHandler FolderSwitch;
        public event ExplorerEvents_SelectionChangeEventHandler SelectionChange;
        public event ExplorerEvents_CloseEventHandler Close;

        public string Caption => folder.Name + " - Outlook";

        /// <summary>Setting it (also to the same folder) raises BeforeFolderSwitch (Cancel keeps the folder),
        /// switches the list, then raises FolderSwitch; a selection is cleared (then SelectionChange).</summary>
        public MAPIFolder CurrentFolder
        {
            get => folder;
            set
            {
                if (Handlers.Cancelled(BeforeFolderSwitch, value, false)) { ShowFolderInTree(); return; }
                folder = (MAPIFolderClass)value;
                bool hadSelection = selection.Count > 0;
                selection = new List<object>();
                if (window != null)
                {
                    window.Text = Caption;
                    ShowFolderInTree();
                    FillList();
                }
                Handlers.Call(FolderSwitch);
                if (hadSelection) Handlers.Call(SelectionChange);
            }
        }

        public Selection Selection => new SelectionClass(selection);

        /// <summary>Plumbing: makes these items the selection (and selects them in the list), raising SelectionChange.</summary>
        public void SelectItems(params object[] items)
        {
            if (list != null)
            {
                selectionPending = true;
                foreach (ListViewItem li in list.Items) li.Selected = items.Contains(li.Tag);
                selectionPending = false;
            }
            SetSelection(items);
        }

        void SetSelection(object[] items)
        {
            selection = items.ToList();
            Handlers.Call(SelectionChange);
        }

        // ---- window ----
        ToolStrip commandBar, ribbon;
        MenuStrip menu;
        ContextMenuStrip contextMenu;
        Panel view, side;
        /// <summary>A row for add-ins' command-bar buttons (shown when it has items).</summary>
        public ToolStrip CommandBarStrip => Made(() => commandBar);
        /// <summary>The menu bar; add-ins add top-level popups.</summary>
        public MenuStrip MainMenuStrip => Made(() => menu);
        /// <summary>The item list's right-click menu.</summary>
        public ContextMenuStrip ItemContextMenu => Made(() => contextMenu);
        /// <summary>A row for ribbon tabs, groups, buttons and menus (shown when it has items).</summary>
        public ToolStrip RibbonStrip => Made(() => ribbon);
        /// <summary>Holds the folder's item list, or what SetViewControl put there.</summary>
        public Panel ViewPanel => Made(() => view);
        /// <summary>A pane right of the view, shown while it holds controls.</summary>
        public Panel SidePanel => Made(() => side);

        /// <summary>The explorer window (made on first use).</summary>
        public Form Window
        {
            get
            {
                if (window == null) MakeWindow();
                return window;
            }
        }

        T Made<T>(Func<T> control)
        {
            if (window == null) MakeWindow();
            return control();
        }

        /// <summary>Puts c in place of the item list; null puts the list back.</summary>
        public void SetViewControl(Control c)
        {
            if (window == null) MakeWindow();
            view.Controls.Clear();
            c = c ?? list;
            c.Dock = DockStyle.Fill;
            view.Controls.Add(c);
        }

        void MakeWindow()
        {
            window = new Form { Text = Caption, Width = 1100, Height = 700, StartPosition = FormStartPosition.CenterScreen };
            view = new Panel { Dock = DockStyle.Fill };
            side = new Panel { Dock = DockStyle.Right, Width = 340, Visible = false };
            side.ControlAdded += (s, e) => side.Visible = true;
            side.ControlRemoved += (s, e) => side.Visible = side.Controls.Count > 0;
            tree = new TreeView { Dock = DockStyle.Left, Width = 190, HideSelection = false };
            var root = tree.Nodes.Add(OutlookStandIn.State.Root.Name);
            AddNodes(root, OutlookStandIn.State.Root);
            root.Expand();
            tree.AfterSelect += (s, e) =>
            {
                if (!switching && e.Node.Tag is MAPIFolderClass f) CurrentFolder = f;
            };
            list = new ListView { Dock = DockStyle.Fill, View = View.Details, FullRowSelect = true, MultiSelect = true, HideSelection = false };
            list.Columns.Add("Subject", 340);
            list.Columns.Add("", 200);
            list.Columns.Add("Date", 140);
            list.SelectedIndexChanged += (s, e) =>
            {
                // One SelectionChange per user action, after the list has settled.
                if (selectionPending || !list.IsHandleCreated) return;
                selectionPending = true;
                list.BeginInvoke((Action)(() =>
                {
                    selectionPending = false;
                    var now = list.SelectedItems.Cast<ListViewItem>().Select(li => li.Tag).ToArray();
                    if (!now.SequenceEqual(selection)) SetSelection(now);
                }));
            };
            // Double-click or Enter opens the item; Delete deletes the selection.
            // (Both events may come for one double-click; Display re-activates an open inspector.)
            EventHandler open = (s, e) => { if (list.SelectedItems.Count > 0) ((OutlookItemBase)list.SelectedItems[0].Tag).Display(); };
            list.ItemActivate += open;
            list.DoubleClick += open;
            list.KeyDown += (s, e) =>
            {
                if (e.KeyCode == Keys.Delete) foreach (var i in selection.ToList()) ((OutlookItemBase)i).Delete();
            };
            contextMenu = new ContextMenuStrip();
            list.ContextMenuStrip = contextMenu;
            view.Controls.Add(list);
            ribbon = new ToolStrip { Dock = DockStyle.Top, GripStyle = ToolStripGripStyle.Hidden, Visible = false, LayoutStyle = ToolStripLayoutStyle.Flow };
            commandBar = new ToolStrip { Dock = DockStyle.Top, Visible = false };
            foreach (var strip in new[] { ribbon, commandBar })
            {
                var st = strip;
                st.ItemAdded += (s, e) => st.Visible = true;
                st.ItemRemoved += (s, e) => st.Visible = st.Items.Count > 0;
            }
            menu = new MenuStrip { Dock = DockStyle.Top };
            var file = new ToolStripMenuItem("&File");
            var newItem = new ToolStripMenuItem("&New");
            foreach (var t in new[] { OlItemType.olMailItem, OlItemType.olAppointmentItem, OlItemType.olContactItem, OlItemType.olTaskItem, OlItemType.olNoteItem })
            {
                var type = t;
                newItem.DropDownItems.Add(t.ToString().Substring(2).Replace("Item", ""), null,
                    (s, e) => ((OutlookItemBase)new ApplicationClass().CreateItem(type)).Display());
            }
            file.DropDownItems.Add(newItem);
            file.DropDownItems.Add(new ToolStripSeparator());
            file.DropDownItems.Add("E&xit", null, (s, e) => window.Close());
            menu.Items.Add(file);
            window.MainMenuStrip = menu;
            // Docking goes from the last added control to the first: menu, bars, ribbon, folders, side pane, view.
            window.Controls.AddRange(new Control[] { view, side, tree, ribbon, commandBar, menu });
            window.FormClosed += (s, e) => RaiseClose();
            ShowFolderInTree();
            FillList();
        }

        static void AddNodes(TreeNode node, MAPIFolderClass f)
        {
            foreach (var sub in f.Sub.List) AddNodes(node.Nodes.Add(sub.Name), sub);
            node.Tag = f;
        }

        void ShowFolderInTree()
        {
            if (tree == null) return;
            switching = true;
            tree.SelectedNode = Find(tree.Nodes[0]);
            switching = false;
            TreeNode Find(TreeNode n) => n.Tag == folder ? n : n.Nodes.Cast<TreeNode>().Select(Find).FirstOrDefault(x => x != null);
        }

        static readonly Dictionary<OlItemType, string[]> Headers = new Dictionary<OlItemType, string[]>
        {
            [OlItemType.olMailItem] = new[] { "Subject", "From", "Sent" },
            [OlItemType.olContactItem] = new[] { "Name", "Company", "E-mail" },
            [OlItemType.olTaskItem] = new[] { "Subject", "Status", "Due date" },
            [OlItemType.olAppointmentItem] = new[] { "Subject", "Location", "Start" },
            [OlItemType.olNoteItem] = new[] { "Note", "", "" },
        };

        /// <summary>Fills the list with the folder's items, keeping selected those still there; when that
        /// changes the selection, SelectionChange is raised.</summary>
        void FillList()
        {
            var h = Headers[folder.DefaultItemType];
            if (folder == OutlookStandIn.State.GetFolder(OlDefaultFolders.olFolderSentMail)) h = new[] { "Subject", "To", "Sent" };
            for (int i = 0; i < 3; i++) list.Columns[i].Text = h[i];
            selectionPending = true;
            list.BeginUpdate();
            list.Items.Clear();
            foreach (var item in folder.List)
            {
                var li = new ListViewItem(item.ListColumns()) { Tag = item };
                list.Items.Add(li);
                li.Selected = selection.Contains(item);
            }
            list.EndUpdate();
            selectionPending = false;
            var still = selection.Where(folder.List.Contains).ToArray();
            if (still.Length != selection.Count) SetSelection(still);
        }

        /// <summary>Store changes are shown once the code that made them has returned to the message loop.</summary>
        void OnStoreChanged()
        {
            if (list == null || refreshPending || !list.IsHandleCreated) return;
            refreshPending = true;
            list.BeginInvoke((Action)(() =>
            {
                refreshPending = false;
                if (!closed) FillList();
            }));
        }

        void RaiseClose()
        {
            if (closed) return;
            closed = true;
            Handlers.Call(Close);
            if (OutlookStandIn.State?.Explorer == this) OutlookStandIn.State.Explorer = null;
        }

        /// <summary>Closes the window (if made); the Close event fires once.</summary>
        internal void CloseWindow()
        {
            if (window != null && !window.IsDisposed) window.Close();
            RaiseClose();
        }
    }

    /// <summary>The selected items, Item(1) first.</summary>
    public class SelectionClass : Selection
    {
        readonly List<object> items;
        internal SelectionClass(List<object> items) { this.items = items.ToList(); }
        public int Count => items.Count;
        public object Item(object Index) => items[Convert.ToInt32(Index) - 1];
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }
}
