// Stand-in for the Janus docking panels (Janus.Windows.UI.Dock): panels and panel groups laid out as tiles or tabs. See README.md.
//
// UIPanelManager puts its top-level panels into ContainerControl (filling it). A UIPanelGroup lays out its panels as
// HorizontalTiles (stacked top to bottom), VerticalTiles (side by side) or Tab (one panel at a time, tabs at the
// bottom). Setting a tiled panel's Height/Width gives it that size and takes the difference from its neighbour; the
// tiles keep their proportions when the group is resized. A UIPanel shows its InnerContainer below its caption.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Configuration;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace Janus.Windows.UI
{
    /// <summary>
    /// Imitates a docking-panel library with WinForms controls: a manager docks its top-level
    /// panels into a container, and each group places its child panels as tabs or as tiles whose
    /// sizes come from a per-panel weight. A tile's weight starts from its measured extent (at
    /// least 20). While BeginInit/EndInit is open, designer sizes set it directly; afterwards
    /// ResizeTile or a splitter drag moves it between two neighbours, and each layout pass resets
    /// it to the size the tile actually got. The layingOut flag tells SetBoundsCore that the group
    /// itself is moving a panel, so those bounds pass straight through. Dock positions come only
    /// from AddDockPanelInfo; a panel without an entry fills its container.
    /// </summary>
    public enum InheritableBoolean { False = 0, True = 1, Default = 2 }
}

namespace Janus.Windows.UI.Dock
{
    using InheritableBoolean = Janus.Windows.UI.InheritableBoolean;

    public enum PanelDockStyle { Left, Right, Top, Bottom, Fill }
    public enum PanelGroupStyle { Tab, HorizontalTiles, VerticalTiles }

    /// <summary>Common part of UIPanel and UIPanelGroup.</summary>
    public abstract class UIPanelBase : Control, ISupportInitialize
    {
        internal const int CaptionHeight = 20;
        internal double weight = -1;

        protected UIPanelBase()
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint, true);
        }

        public Guid Id { get; set; } = Guid.NewGuid();
        public InheritableBoolean CaptionVisible { get; set; } = InheritableBoolean.Default;
        public InheritableBoolean AutoHideButtonVisible { get; set; } = InheritableBoolean.Default;
        public InheritableBoolean CloseButtonVisible { get; set; } = InheritableBoolean.Default;
        public PanelDockStyle DockStyle { get; set; } = PanelDockStyle.Fill;

        /// <summary>The group this panel belongs to (Nothing for a top-level panel).</summary>
        public UIPanelGroup ParentGroup => Parent as UIPanelGroup;

        internal virtual bool DefaultCaption => true;

        /// <summary>True when a caption bar is drawn (never inside a Tab group, whose tabs name the panels).</summary>
        internal bool ShowsCaption =>
            !(ParentGroup != null && ParentGroup.GroupStyle == PanelGroupStyle.Tab) &&
            (CaptionVisible == InheritableBoolean.Default ? DefaultCaption : CaptionVisible != InheritableBoolean.False);

        internal Rectangle ContentBounds
        {
            get
            {
                var r = ClientRectangle;
                if (ShowsCaption) { r.Y += CaptionHeight; r.Height -= CaptionHeight; }
                return new Rectangle(r.X, r.Y, Math.Max(0, r.Width), Math.Max(0, r.Height));
            }
        }

        internal int initDepth;

        public void BeginInit() { initDepth++; }
        public void EndInit() { if (initDepth > 0) initDepth--; PerformLayout(); }

        protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
        {
            var g = ParentGroup;
            if (g != null && !g.layingOut && specified != BoundsSpecified.None && (g.initDepth > 0 || initDepth > 0))
            {
                // the designer's sizes: they become the tile's share of its group
                if (g.GroupStyle == PanelGroupStyle.HorizontalTiles && (specified & BoundsSpecified.Height) != 0) weight = Math.Max(20, height);
                if (g.GroupStyle == PanelGroupStyle.VerticalTiles && (specified & BoundsSpecified.Width) != 0) weight = Math.Max(20, width);
                base.SetBoundsCore(x, y, width, height, specified);
                return;
            }
            if (g != null && !g.layingOut && specified != BoundsSpecified.None && g.GroupStyle != PanelGroupStyle.Tab)
            {
                // a size given from code: this tile takes it, its neighbour gives or takes the difference
                if (g.GroupStyle == PanelGroupStyle.HorizontalTiles && (specified & BoundsSpecified.Height) != 0 && height != Height) g.ResizeTile(this, height);
                else if (g.GroupStyle == PanelGroupStyle.VerticalTiles && (specified & BoundsSpecified.Width) != 0 && width != Width) g.ResizeTile(this, width);
                return;
            }
            base.SetBoundsCore(x, y, width, height, specified);
        }

        // A panel in a group is sized by the group: the form's automatic scaling must not move it (it would take the
        // difference from the neighbouring tile).
        protected override void ScaleControl(SizeF factor, BoundsSpecified specified) { if (ParentGroup == null) base.ScaleControl(factor, specified); }
#pragma warning disable 618, 672 // ScaleCore: the old scaling path that Form.AutoScaleBaseSize still takes
        protected override void ScaleCore(float dx, float dy) { if (ParentGroup == null) base.ScaleCore(dx, dy); }
#pragma warning restore 618, 672

        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); Invalidate(); ParentGroup?.Invalidate(); }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (!ShowsCaption) return;
            var r = new Rectangle(0, 0, Width, CaptionHeight);
            e.Graphics.FillRectangle(SystemBrushes.ActiveCaption, r);
            using (var f = new Font(Font, FontStyle.Bold))
                TextRenderer.DrawText(e.Graphics, Text, f, new Rectangle(4, 0, Width - 8, CaptionHeight), SystemColors.ActiveCaptionText, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.Left);
        }
    }

    /// <summary>A panel; its content is the InnerContainer.</summary>
    public class UIPanel : UIPanelBase
    {
        private UIPanelInnerContainer innerContainer;

        public UIPanelInnerContainer InnerContainer
        {
            get => innerContainer;
            set
            {
                if (innerContainer != null && innerContainer.Parent == this) Controls.Remove(innerContainer);
                innerContainer = value;
                if (value != null) { Controls.Add(value); PerformLayout(); }
            }
        }

        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            if (innerContainer != null) innerContainer.Bounds = ContentBounds;
        }
    }

    /// <summary>The area of a UIPanel that holds its controls.</summary>
    public class UIPanelInnerContainer : Panel
    {
    }

    /// <summary>A group of panels laid out as tiles or tabs.</summary>
    public class UIPanelGroup : UIPanelBase
    {
        internal const int SplitterSize = 4, TabHeight = 22;
        internal bool layingOut;
        private PanelGroupStyle groupStyle = PanelGroupStyle.HorizontalTiles;
        private UIPanelBase selectedPanel;
        private readonly List<Rectangle> tabRects = new List<Rectangle>();
        private int splitDrag = -1, splitStart;
        private double splitW1, splitW2;

        public UIPanelGroup() { Panels = new UIPanelCollection(this); }

        public UIPanelCollection Panels { get; }
        public bool StaticGroup { get; set; }
        public PanelGroupStyle GroupStyle { get => groupStyle; set { groupStyle = value; PerformLayout(); Invalidate(); } }
        internal override bool DefaultCaption => false;

        /// <summary>The panel shown by a Tab group.</summary>
        public UIPanelBase SelectedPanel
        {
            get => selectedPanel ?? (Panels.Count > 0 ? Panels[0] : null);
            set
            {
                if (value != null && !Panels.Contains(value)) return;
                selectedPanel = value;
                PerformLayout();
                Invalidate();
                SelectedPanelChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        public event EventHandler SelectedPanelChanged;

        internal void OnPanelAdded(UIPanelBase p)
        {
            if (p.Parent != this) Controls.Add(p);
            PerformLayout();
        }

        private List<UIPanelBase> Tiles()
        {
            var l = new List<UIPanelBase>();
            foreach (var p in Panels) if (p.Visible || layingOut && p.weight >= 0) l.Add(p);
            return l;
        }

        private bool Horizontal => groupStyle == PanelGroupStyle.HorizontalTiles;
        private int Extent(Control c) => Horizontal ? c.Height : c.Width;

        /// <summary>Gives <paramref name="p"/> the size <paramref name="size"/> and its neighbour the difference.</summary>
        internal void ResizeTile(UIPanelBase p, int size)
        {
            var tiles = new List<UIPanelBase>(Panels);
            int i = tiles.IndexOf(p);
            if (i < 0 || tiles.Count < 2) return;
            EnsureWeights(tiles);
            var n = tiles[i + 1 < tiles.Count ? i + 1 : i - 1];
            double delta = size - p.weight;
            double room = p.weight + n.weight - 20;
            delta = Math.Max(20 - p.weight, Math.Min(delta, n.weight - 20));
            if (room <= 0) return;
            p.weight += delta;
            n.weight -= delta;
            PerformLayout();
        }

        private void EnsureWeights(List<UIPanelBase> tiles)
        {
            foreach (var t in tiles) if (t.weight < 0) t.weight = Math.Max(20, Extent(t));
        }

        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            var area = ContentBounds;
            var tiles = new List<UIPanelBase>(Panels);
            if (tiles.Count == 0 || initDepth > 0) return;
            layingOut = true;
            try
            {
                if (groupStyle == PanelGroupStyle.Tab)
                {
                    var sel = SelectedPanel;
                    var body = new Rectangle(area.X, area.Y, area.Width, Math.Max(0, area.Height - TabHeight));
                    foreach (var t in tiles)
                    {
                        // Like the pages of a tab control, every panel takes the body; only the selected one shows.
                        t.Bounds = body;
                        t.Visible = t == sel;
                    }
                    return;
                }
                EnsureWeights(tiles);
                foreach (var t in tiles) t.Visible = true;
                int total = (Horizontal ? area.Height : area.Width) - SplitterSize * (tiles.Count - 1);
                double sum = 0;
                foreach (var t in tiles) sum += t.weight;
                int pos = Horizontal ? area.Y : area.X;
                for (int i = 0; i < tiles.Count; i++)
                {
                    var t = tiles[i];
                    int size = i == tiles.Count - 1 ? (Horizontal ? area.Bottom : area.Right) - pos : (int)Math.Round(t.weight / sum * total);
                    size = Math.Max(0, size);
                    t.Bounds = Horizontal ? new Rectangle(area.X, pos, area.Width, size) : new Rectangle(pos, area.Y, size, area.Height);
                    pos += size + SplitterSize;
                }
                // the weights follow the sizes actually given, so later Height/Width settings start from them
                foreach (var t in tiles) t.weight = Math.Max(1, Extent(t));
            }
            finally { layingOut = false; }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            tabRects.Clear();
            if (groupStyle != PanelGroupStyle.Tab) return;
            var area = ContentBounds;
            int x = area.X + 2, y = area.Bottom - TabHeight;
            e.Graphics.FillRectangle(SystemBrushes.Control, area.X, y, area.Width, TabHeight);
            var sel = SelectedPanel;
            foreach (var p in Panels)
            {
                int w = TextRenderer.MeasureText(p.Text ?? "", Font).Width + 16;
                var r = new Rectangle(x, y, w, TabHeight - 2);
                tabRects.Add(r);
                e.Graphics.FillRectangle(p == sel ? SystemBrushes.Window : SystemBrushes.Control, r);
                e.Graphics.DrawRectangle(SystemPens.ControlDark, r);
                TextRenderer.DrawText(e.Graphics, p.Text, Font, r, SystemColors.ControlText, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
                x += w + 1;
            }
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (groupStyle == PanelGroupStyle.Tab)
            {
                for (int i = 0; i < tabRects.Count && i < Panels.Count; i++)
                    if (tabRects[i].Contains(e.Location)) { SelectedPanel = Panels[i]; return; }
                return;
            }
            // drag the gap between two tiles
            var tiles = new List<UIPanelBase>(Panels);
            for (int i = 0; i + 1 < tiles.Count; i++)
            {
                int edge = Horizontal ? tiles[i].Bottom : tiles[i].Right;
                int v = Horizontal ? e.Y : e.X;
                if (v >= edge && v < edge + SplitterSize)
                {
                    splitDrag = i; splitStart = v; splitW1 = tiles[i].weight; splitW2 = tiles[i + 1].weight;
                    Capture = true;
                    return;
                }
            }
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (groupStyle != PanelGroupStyle.Tab) Cursor = Horizontal ? Cursors.HSplit : Cursors.VSplit;
            if (splitDrag < 0 || splitDrag + 1 >= Panels.Count) return;
            double d = (Horizontal ? e.Y : e.X) - splitStart;
            d = Math.Max(20 - splitW1, Math.Min(d, splitW2 - 20));
            Panels[splitDrag].weight = splitW1 + d;
            Panels[splitDrag + 1].weight = splitW2 - d;
            PerformLayout();
        }

        protected override void OnMouseUp(MouseEventArgs e) { base.OnMouseUp(e); splitDrag = -1; Capture = false; }
    }

    public class UIPanelCollection : IEnumerable<UIPanelBase>
    {
        private readonly List<UIPanelBase> list = new List<UIPanelBase>();
        private readonly UIPanelGroup group;
        private readonly UIPanelManager manager;
        internal UIPanelCollection(UIPanelGroup group) { this.group = group; }
        internal UIPanelCollection(UIPanelManager manager) { this.manager = manager; }

        public int Count => list.Count;
        public UIPanelBase this[int index] => list[index];
        public UIPanelBase this[string key] => list.Find(p => p.Name == key || p.Text == key);
        public bool Contains(UIPanelBase p) => list.Contains(p);

        public UIPanelBase Add(UIPanelBase panel)
        {
            if (panel == null || list.Contains(panel)) return panel;
            list.Add(panel);
            group?.OnPanelAdded(panel);
            manager?.OnPanelAdded(panel);
            return panel;
        }

        public IEnumerator<UIPanelBase> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => list.GetEnumerator();
    }

    /// <summary>Holds the top-level panels and puts them into ContainerControl, filling it.</summary>
    public class UIPanelManager : Component, ISupportInitialize, IPersistComponentSettings
    {
        private Control containerControl;
        private readonly Dictionary<Guid, PanelDockStyle> dockStyles = new Dictionary<Guid, PanelDockStyle>();
        private bool initializing;

        public UIPanelManager() { Panels = new UIPanelCollection(this); }
        public UIPanelManager(IContainer container) : this() { container?.Add(this); }

        public UIPanelCollection Panels { get; }
        /// <summary>The control (a Form, TabPage, ...) the panels fill.</summary>
        public Control ContainerControl { get => containerControl; set { containerControl = value; Arrange(); } }
        /// <summary>A saved layout; this stand-in keeps the designer's layout, so Nothing is fine.</summary>
        public Stream LayoutStream { get; set; }
        public bool SaveSettings { get; set; }
        public string SettingsKey { get; set; } = "";

        public void BeginPanelInfo() { }
        public void EndPanelInfo() { Arrange(); }

        /// <summary>
        /// Only the dock style is kept in this stub. The group style, static flag, size and
        /// visibility are ignored, unlike the real manager, which builds the docked layout from
        /// this information.
        /// </summary>
        public void AddDockPanelInfo(Guid id, PanelGroupStyle groupStyle, PanelDockStyle dockStyle, bool staticGroup, Size size, bool visible) { dockStyles[id] = dockStyle; }
        public void AddDockPanelInfo(Guid id, PanelDockStyle dockStyle, Size size, bool visible) { dockStyles[id] = dockStyle; }
        /// <summary>
        /// These overloads and the floating ones do nothing in this stub, so parent links, tile
        /// sizes and floating positions given here have no effect. Groups size their tiles from the
        /// panels' own bounds instead.
        /// </summary>
        public void AddDockPanelInfo(Guid id, Guid parentId, PanelGroupStyle groupStyle, bool staticGroup, int size, bool visible) { }
        public void AddDockPanelInfo(Guid id, Guid parentId, int size, bool visible) { }
        public void AddFloatingPanelInfo(Guid id, PanelGroupStyle groupStyle, bool staticGroup, Point location, Size size, bool visible) { }
        public void AddFloatingPanelInfo(Guid id, Point location, Size size, bool visible) { }

        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; Arrange(); }

        /// <summary>
        /// Empty in this stub: even with SaveSettings set, nothing is loaded, saved or reset.
        /// IPersistComponentSettings exists for a component to persist its settings through these
        /// calls.
        /// </summary>
        public void LoadComponentSettings() { }
        public void SaveComponentSettings() { }
        public void ResetComponentSettings() { }

        internal void OnPanelAdded(UIPanelBase p) { Arrange(); }

        private void Arrange()
        {
            if (initializing || containerControl == null) return;
            foreach (var p in Panels)
            {
                if (p.Parent == null) containerControl.Controls.Add(p);
                if (p.Parent != containerControl) continue;
                var ds = dockStyles.TryGetValue(p.Id, out var s) ? s : PanelDockStyle.Fill;
                p.DockStyle = ds;
                p.Dock = ds == PanelDockStyle.Left ? DockStyle.Left : ds == PanelDockStyle.Right ? DockStyle.Right :
                         ds == PanelDockStyle.Top ? DockStyle.Top : ds == PanelDockStyle.Bottom ? DockStyle.Bottom : DockStyle.Fill;
                p.PerformLayout();
            }
        }
    }
}
