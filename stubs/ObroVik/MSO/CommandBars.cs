// Stand-in for the ObroVik add-in framework (ObroVik.MSO): command bars, menus and their buttons, shown as
// WinForms tool-strip items in the Outlook stand-in's explorer. See README.md.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace ObroVik.MSO
{
    /// <summary>A control on a command bar or in a popup: a button or a popup. Caption/Enabled/Visible act live.</summary>
    public abstract class ADXCommandBarControl : Component
    {
        internal readonly ShownItems Shown = new ShownItems();
        private string caption = "";
        private bool enabled = true;
        private bool visible = true;
        private bool barVisible = true;

        protected ADXCommandBarControl() { }
        protected ADXCommandBarControl(IContainer container) { container?.Add(this); }

        public string Caption
        {
            get { return caption; }
            set { caption = value ?? ""; Shown.SetText(caption); }
        }

        public bool Enabled
        {
            get { return enabled; }
            set { enabled = value; Shown.SetEnabled(value); }
        }

        public bool Visible
        {
            get { return visible; }
            set { visible = value; Shown.SetAvailable(visible && barVisible); }
        }

        public bool BeginGroup { get; set; }
        public string ControlTag { get; set; } = "";
        public bool Temporary { get; set; }
        public int UpdateCounter { get; set; }

        /// <summary>Hidden together with its bar (explorer command bar in a folder of another kind).</summary>
        internal void SetBarVisible(bool value)
        {
            barVisible = value;
            Shown.SetAvailable(visible && barVisible);
        }

        /// <summary>Puts this control (after a separator when BeginGroup) at the end of target.</summary>
        internal void AddTo(ToolStripItemCollection target, bool inMenu)
        {
            if (BeginGroup && target.Count > 0)
            {
                var sep = new ToolStripSeparator();
                target.Add(sep);
                Shown.AddSeparator(sep);
            }
            ToolStripItem item = CreateItem(inMenu);
            item.Text = caption;
            item.Enabled = enabled;
            item.Tag = this;
            target.Add(item);
            item.Available = visible && barVisible;
            Shown.Add(item);
        }

        internal abstract ToolStripItem CreateItem(bool inMenu);

        internal virtual void RemoveShown() { Shown.RemoveAll(); }
    }

    /// <summary>A command-bar or menu button; Click is raised when the shown item is clicked.</summary>
    public class ADXCommandBarButton : ADXCommandBarControl
    {
        public ADXCommandBarButton() { }
        public ADXCommandBarButton(IContainer container) : base(container) { }

        public Color ImageTransparentColor { get; set; } = Color.Transparent;

        public event ADXClick_EventHandler Click;

        /// <summary>Raises Click, as a click on the shown item does.</summary>
        public void PerformClick()
        {
            if (Enabled) Click?.Invoke(this);
        }

        internal override ToolStripItem CreateItem(bool inMenu)
        {
            ToolStripItem item = inMenu ? (ToolStripItem)new ToolStripMenuItem() : new ToolStripButton();
            item.Click += (s, e) => PerformClick();
            return item;
        }
    }

    /// <summary>A popup (sub-menu) holding further controls.</summary>
    public class ADXCommandBarPopup : ADXCommandBarControl
    {
        public ADXCommandBarPopup() { }
        public ADXCommandBarPopup(IContainer container) : base(container) { }

        public ADXCommandBarControlCollection Controls { get; } = new ADXCommandBarControlCollection();

        /// <summary>Id of the built-in control to place it after; the stand-in's menus have none, so it goes last.</summary>
        public int AfterID { get; set; }

        internal override ToolStripItem CreateItem(bool inMenu)
        {
            ToolStripDropDownItem item = inMenu ? (ToolStripDropDownItem)new ToolStripMenuItem() : new ToolStripDropDownButton();
            foreach (ADXCommandBarControl c in Controls) c.AddTo(item.DropDownItems, true);
            return item;
        }

        internal override void RemoveShown()
        {
            foreach (ADXCommandBarControl c in Controls) c.RemoveShown();
            base.RemoveShown();
        }
    }

    /// <summary>The controls of a bar, menu or popup, in order.</summary>
    public class ADXCommandBarControlCollection : IEnumerable<ADXCommandBarControl>
    {
        private readonly List<ADXCommandBarControl> list = new List<ADXCommandBarControl>();

        public ADXCommandBarControl Add(ADXCommandBarControl control)
        {
            list.Add(control);
            return control;
        }

        public int Count => list.Count;
        public ADXCommandBarControl this[int index] => list[index];
        public IEnumerator<ADXCommandBarControl> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => list.GetEnumerator();
    }

    /// <summary>Common part of command bars, the main menu and context menus.</summary>
    public abstract class ADXCommandBarBase : Component
    {
        protected ADXCommandBarBase() { }
        protected ADXCommandBarBase(IContainer container) { container?.Add(this); }

        public string CommandBarName { get; set; } = "";
        public string CommandBarTag { get; set; } = "";
        public bool Temporary { get; set; }
        public int UpdateCounter { get; set; }
        public ADXCommandBarControlCollection Controls { get; } = new ADXCommandBarControlCollection();

        /// <summary>Shows the controls in an explorer window.</summary>
        internal abstract void Install(ExplorerStrips strips);

        /// <summary>Takes the shown controls out again.</summary>
        internal void Uninstall()
        {
            foreach (ADXCommandBarControl c in Controls) c.RemoveShown();
        }

        /// <summary>Called on every folder switch with the kind of the new folder.</summary>
        internal virtual void FolderChanged(ADXOlExplorerItemTypes folderKind) { }
    }

    /// <summary>An explorer tool bar: its buttons go on the explorer's command-bar row.</summary>
    public class ADXOlExplorerCommandBar : ADXCommandBarBase
    {
        public ADXOlExplorerCommandBar() { }
        public ADXOlExplorerCommandBar(IContainer container) : base(container) { }

        /// <summary>Folder kinds the bar shows in; 0 = all.</summary>
        public ADXOlExplorerItemTypes ItemTypes { get; set; }

        internal override void Install(ExplorerStrips strips)
        {
            if (strips.CommandBar == null) return;
            foreach (ADXCommandBarControl c in Controls) c.AddTo(strips.CommandBar.Items, false);
        }

        internal override void FolderChanged(ADXOlExplorerItemTypes folderKind)
        {
            bool show = ItemTypes == 0 || (ItemTypes & folderKind) != 0;
            foreach (ADXCommandBarControl c in Controls) c.SetBarVisible(show);
        }
    }

    /// <summary>The explorer's main menu ("Menu Bar"): its popups become top-level menus.</summary>
    public class ADXOlExplorerMainMenu : ADXCommandBarBase
    {
        public ADXOlExplorerMainMenu() { }
        public ADXOlExplorerMainMenu(IContainer container) : base(container) { }

        public bool UseForRibbon { get; set; }

        internal override void Install(ExplorerStrips strips)
        {
            if (strips.MainMenu == null) return;
            foreach (ADXCommandBarControl c in Controls) c.AddTo(strips.MainMenu.Items, true);
        }
    }

    /// <summary>A context menu; "Context Menu" is the right-click menu of the explorer's item list.</summary>
    public class ADXContextMenu : ADXCommandBarBase
    {
        public ADXContextMenu() { }
        public ADXContextMenu(IContainer container) : base(container) { }

        public ADXOfficeHostApp SupportedApp { get; set; } = ADXOfficeHostApp.ohaOutlook;
        public ADXOfficeHostApp SupportedApps { get; set; } = ADXOfficeHostApp.ohaOutlook;

        internal override void Install(ExplorerStrips strips)
        {
            if (strips.ItemContextMenu == null) return;
            if (!string.Equals(CommandBarName, "Context Menu", StringComparison.OrdinalIgnoreCase)) return;
            foreach (ADXCommandBarControl c in Controls) c.AddTo(strips.ItemContextMenu.Items, true);
        }
    }
}
