// Stand-in for the ActiveReports viewer toolbar (DataDynamics.ActiveReports.Toolbar): a list of tools
// shown on a WinForms ToolStrip; tools can be inserted and hidden, and a click raises ToolClick with
// the tool. See README.md.
using System;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Windows.Forms;

namespace DataDynamics.ActiveReports.Toolbar
{
    public enum ButtonStyle { Text, Image, ImageAndText }

    /// <summary>An entry of the toolbar; Id tells tools apart in ToolClick.</summary>
    public class Tool
    {
        private string caption = "", toolTip = "";
        private bool visible = true, enabled = true;

        public int Id { get; set; }
        public string Caption { get => caption; set { caption = value ?? ""; Changed(); } }
        public string ToolTip { get => toolTip; set { toolTip = value ?? ""; Changed(); } }
        public bool Visible { get => visible; set { visible = value; Changed(); } }
        public bool Enabled { get => enabled; set { enabled = value; Changed(); } }

        internal Toolbar Owner;
        internal void Changed() => Owner?.Rebuild();

        internal virtual ToolStripItem CreateItem() => new ToolStripLabel(Caption);
    }

    /// <summary>A clickable tool.</summary>
    public class Button : Tool
    {
        private ButtonStyle style = ButtonStyle.Text;
        public ButtonStyle ButtonStyle { get => style; set { style = value; Changed(); } }

        // No images ship with the stand-in, so every style shows the caption.
        internal override ToolStripItem CreateItem() => new ToolStripButton(Caption) { DisplayStyle = ToolStripItemDisplayStyle.Text };
    }

    /// <summary>A divider between groups of tools.</summary>
    public class Separator : Tool
    {
        internal override ToolStripItem CreateItem() => new ToolStripSeparator();
    }

    /// <summary>A text-only tool (the viewer's page and zoom readouts).</summary>
    public class LabelTool : Tool { }

    public class ToolsCollection : Collection<Tool>
    {
        private readonly Toolbar owner;
        internal ToolsCollection(Toolbar owner) { this.owner = owner; }

        protected override void InsertItem(int index, Tool item)
        {
            item.Owner = owner;
            base.InsertItem(index, item);
            owner.Rebuild();
        }

        protected override void SetItem(int index, Tool item)
        {
            item.Owner = owner;
            base.SetItem(index, item);
            owner.Rebuild();
        }

        protected override void RemoveItem(int index)
        {
            this[index].Owner = null;
            base.RemoveItem(index);
            owner.Rebuild();
        }

        protected override void ClearItems()
        {
            foreach (Tool t in this) t.Owner = null;
            base.ClearItems();
            owner.Rebuild();
        }
    }

    public class ToolClickEventArgs : EventArgs
    {
        public ToolClickEventArgs(Tool tool) { Tool = tool; }
        public Tool Tool { get; }
    }

    public delegate void ToolClickEventHandler(object sender, ToolClickEventArgs e);

    /// <summary>The viewer's toolbar: Tools in order, shown on Strip.</summary>
    public class Toolbar
    {
        public Toolbar()
        {
            Tools = new ToolsCollection(this);
        }

        public ToolsCollection Tools { get; }

        /// <summary>The WinForms strip that shows the visible tools.</summary>
        public ToolStrip Strip { get; } = new ToolStrip { GripStyle = ToolStripGripStyle.Hidden, CanOverflow = false, LayoutStyle = ToolStripLayoutStyle.Flow };

        public Font Font { get => Strip.Font; set => Strip.Font = value; }
        public bool Visible { get => Strip.Visible; set => Strip.Visible = value; }

        /// <summary>Raised when a tool is clicked (also by PerformClick).</summary>
        public event ToolClickEventHandler ToolClick;

        /// <summary>Clicks a tool as the user would.</summary>
        public void PerformClick(Tool tool) => ToolClick?.Invoke(this, new ToolClickEventArgs(tool));

        internal void Rebuild()
        {
            Strip.SuspendLayout();
            Strip.Items.Clear();
            foreach (Tool tool in Tools)
            {
                ToolStripItem item = tool.CreateItem();
                item.Available = tool.Visible;
                item.Enabled = tool.Enabled;
                item.ToolTipText = tool.ToolTip;
                item.Tag = tool;
                Tool t = tool;
                item.Click += (s, e) => PerformClick(t);
                Strip.Items.Add(item);
            }
            Strip.ResumeLayout();
        }
    }
}
