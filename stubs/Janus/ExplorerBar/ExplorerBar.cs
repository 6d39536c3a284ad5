// Stand-in for the Janus ExplorerBar control (Janus.Windows.ExplorerBar): groups with a header that expand and collapse. See README.md.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Janus.Windows.ExplorerBar
{
    public enum BorderStyle { None, FixedSingle, Fixed3D }
    public enum VisualStyle { Standard, OfficeXP, Office2003, Office2007 }

    public class GroupEventArgs : EventArgs
    {
        public GroupEventArgs(ExplorerBarGroup group) { Group = group; }
        public ExplorerBarGroup Group { get; }
    }

    public delegate void GroupEventHandler(object sender, GroupEventArgs e);

    /// <summary>The area of a group that holds its controls.</summary>
    public class ExplorerBarContainerControl : Panel
    {
    }

    public class ExplorerBarGroup
    {
        private bool expanded = true;
        internal ExplorerBar owner;

        public string Key { get; set; }
        public string Text { get; set; }
        /// <summary>True when the group shows ContainerControl below its header.</summary>
        public bool Container { get; set; }
        public ExplorerBarContainerControl ContainerControl { get; set; }
        public int ContainerHeight { get; set; } = 100;
        public bool Visible { get; set; } = true;

        /// <summary>Expanding or collapsing (also from code) raises GroupExpanded / GroupCollapsed.</summary>
        public bool Expanded
        {
            get => expanded;
            set
            {
                if (expanded == value) return;
                expanded = value;
                owner?.OnGroupToggled(this);
            }
        }
    }

    public class ExplorerBarGroupCollection : IEnumerable<ExplorerBarGroup>
    {
        private readonly List<ExplorerBarGroup> list = new List<ExplorerBarGroup>();
        private readonly ExplorerBar owner;
        internal ExplorerBarGroupCollection(ExplorerBar owner) { this.owner = owner; }

        public int Count => list.Count;
        public ExplorerBarGroup this[int index] => list[index];
        public ExplorerBarGroup this[string key] => list.Find(g => string.Equals(g.Key, key, StringComparison.OrdinalIgnoreCase));

        public ExplorerBarGroup Add(ExplorerBarGroup group) { group.owner = owner; list.Add(group); owner.OnGroupsChanged(); return group; }
        public void AddRange(ExplorerBarGroup[] groups) { foreach (var g in groups) { g.owner = owner; list.Add(g); } owner.OnGroupsChanged(); }

        public IEnumerator<ExplorerBarGroup> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => list.GetEnumerator();
    }

    /// <summary>A column of groups; a click on a group's header expands or collapses it.</summary>
    public class ExplorerBar : Control, ISupportInitialize
    {
        internal const int HeaderHeight = 24, GroupMargin = 7;
        private readonly List<KeyValuePair<ExplorerBarGroup, Rectangle>> headers = new List<KeyValuePair<ExplorerBarGroup, Rectangle>>();

        public ExplorerBar()
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint, true);
            Groups = new ExplorerBarGroupCollection(this);
            BackColor = SystemColors.ControlLight;
        }

        public ExplorerBarGroupCollection Groups { get; }
        public BorderStyle BorderStyle { get; set; } = BorderStyle.FixedSingle;
        /// <summary>
        /// VisualStyle is stored but never read by OnPaint, so every style paints the same gradient
        /// headers, unlike the Janus control, whose look changes with its visual style.
        /// </summary>
        public VisualStyle VisualStyle { get; set; } = VisualStyle.Standard;

        public event GroupEventHandler GroupExpanded;
        public event GroupEventHandler GroupCollapsed;

        public void BeginInit() { }
        public void EndInit() { PerformLayout(); Invalidate(); }

        internal void OnGroupsChanged() { PerformLayout(); Invalidate(); }

        internal void OnGroupToggled(ExplorerBarGroup g)
        {
            PerformLayout();
            Invalidate();
            if (g.Expanded) GroupExpanded?.Invoke(this, new GroupEventArgs(g));
            else GroupCollapsed?.Invoke(this, new GroupEventArgs(g));
        }

        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            headers.Clear();
            int y = GroupMargin;
            foreach (var g in Groups)
            {
                if (!g.Visible) { if (g.ContainerControl != null) g.ContainerControl.Visible = false; continue; }
                headers.Add(new KeyValuePair<ExplorerBarGroup, Rectangle>(g, new Rectangle(GroupMargin, y, Math.Max(0, Width - 2 * GroupMargin), HeaderHeight)));
                y += HeaderHeight;
                var c = g.ContainerControl;
                if (c != null)
                {
                    if (c.Parent != this) Controls.Add(c);
                    bool show = g.Expanded && g.Container;
                    c.Visible = show;
                    if (show)
                    {
                        c.Bounds = new Rectangle(GroupMargin, y, Math.Max(0, Width - 2 * GroupMargin), g.ContainerHeight);
                        y += g.ContainerHeight;
                    }
                }
                y += GroupMargin;
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            foreach (var kv in headers)
            {
                var r = kv.Value;
                using (var b = new System.Drawing.Drawing2D.LinearGradientBrush(r.Width > 0 ? r : new Rectangle(0, 0, 1, 1), SystemColors.Window, SystemColors.InactiveCaption, 0f))
                    e.Graphics.FillRectangle(b, r);
                using (var f = new Font(Font, FontStyle.Bold))
                    TextRenderer.DrawText(e.Graphics, kv.Key.Text, f, new Rectangle(r.X + 6, r.Y, r.Width - 30, r.Height), SystemColors.ControlText, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
                TextRenderer.DrawText(e.Graphics, kv.Key.Expanded ? "\u25B2" : "\u25BC", Font, new Rectangle(r.Right - 24, r.Y, 20, r.Height), SystemColors.ControlText, TextFormatFlags.VerticalCenter | TextFormatFlags.HorizontalCenter);
            }
            // FixedSingle and Fixed3D both draw the same flat solid line here, unlike a Fixed3D
            // border, which has a sunken three-dimensional edge.
            if (BorderStyle != BorderStyle.None) ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid);
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            foreach (var kv in headers)
                if (kv.Value.Contains(e.Location)) { kv.Key.Expanded = !kv.Key.Expanded; return; }
        }
    }
}
