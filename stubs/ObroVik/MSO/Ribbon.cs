// Stand-in for the ObroVik add-in framework (ObroVik.MSO): ribbon tab, groups, buttons, menus and separators,
// shown on the Outlook stand-in explorer's ribbon row (menus as drop-downs). See README.md.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace ObroVik.MSO
{
    /// <summary>Common part of the ribbon controls. Caption and Enabled act live on the shown items.</summary>
    public abstract class ADXRibbonControl : Component, IRibbonControl
    {
        internal readonly ShownItems Shown = new ShownItems();
        private string caption = "";
        private bool enabled = true;

        protected ADXRibbonControl() { }
        protected ADXRibbonControl(IContainer container) { container?.Add(this); }

        public string Id { get; set; } = "";
        public string Tag { get; set; } = "";
        /// <summary>The explorer the control was last used in.</summary>
        public object Context { get; internal set; }
        public ADXRibbons Ribbons { get; set; }
        public Color ImageTransparentColor { get; set; } = Color.Transparent;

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

        /// <summary>Puts the control at the end of target; inMenu = inside a drop-down.</summary>
        internal void AddTo(ToolStripItemCollection target, bool inMenu, object explorer)
        {
            Context = explorer;
            ToolStripItem item = CreateItem(inMenu, explorer);
            if (item == null) return;
            if (!(item is ToolStripSeparator))
            {
                item.Text = caption;
                item.Enabled = enabled;
            }
            item.Tag = this;
            target.Add(item);
            Shown.Add(item);
        }

        internal abstract ToolStripItem CreateItem(bool inMenu, object explorer);

        internal virtual void RemoveShown() { Shown.RemoveAll(); }
    }

    /// <summary>A ribbon button; OnClick is raised when it is clicked.</summary>
    public class ADXRibbonButton : ADXRibbonControl
    {
        public ADXRibbonButton() { }
        public ADXRibbonButton(IContainer container) : base(container) { }

        /// <summary>Index into ImageList; -1 = no image.</summary>
        public int Image { get; set; } = -1;
        public ImageList ImageList { get; set; }
        public ADXRibbonXControlSize Size { get; set; }

        public event ADXRibbonOnAction_EventHandler OnClick;

        /// <summary>Raises OnClick, as a click on the shown item does.</summary>
        public void PerformClick()
        {
            if (Enabled) OnClick?.Invoke(this, this, false);
        }

        internal override ToolStripItem CreateItem(bool inMenu, object explorer)
        {
            ToolStripItem item = inMenu ? (ToolStripItem)new ToolStripMenuItem() : new ToolStripButton();
            if (ImageList != null && Image >= 0 && Image < ImageList.Images.Count)
            {
                item.Image = ImageList.Images[Image];
                if (!inMenu)
                    item.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
                if (!inMenu && Size == ADXRibbonXControlSize.adxRibbonXControlSizeLarge)
                    item.TextImageRelation = TextImageRelation.ImageAboveText;
            }
            item.Click += (s, e) => { Context = explorer; PerformClick(); };
            return item;
        }
    }

    /// <summary>A separator between ribbon controls.</summary>
    public class ADXRibbonSeparator : ADXRibbonControl
    {
        public ADXRibbonSeparator() { }
        public ADXRibbonSeparator(IContainer container) : base(container) { }

        internal override ToolStripItem CreateItem(bool inMenu, object explorer) => new ToolStripSeparator();
    }

    /// <summary>A ribbon menu: a drop-down holding buttons, separators and sub-menus.</summary>
    public class ADXRibbonMenu : ADXRibbonControl
    {
        public ADXRibbonMenu() { }
        public ADXRibbonMenu(IContainer container) : base(container) { }

        public ADXRibbonControlCollection Controls { get; } = new ADXRibbonControlCollection();

        internal override ToolStripItem CreateItem(bool inMenu, object explorer)
        {
            ToolStripDropDownItem item = inMenu ? (ToolStripDropDownItem)new ToolStripMenuItem() : new ToolStripDropDownButton();
            foreach (ADXRibbonControl c in Controls) c.AddTo(item.DropDownItems, true, explorer);
            return item;
        }

        internal override void RemoveShown()
        {
            foreach (ADXRibbonControl c in Controls) c.RemoveShown();
            base.RemoveShown();
        }
    }

    /// <summary>A ribbon group: its caption, then its controls.</summary>
    public class ADXRibbonGroup : ADXRibbonControl
    {
        public ADXRibbonGroup() { }
        public ADXRibbonGroup(IContainer container) : base(container) { }

        public ImageList ImageList { get; set; }
        public ADXRibbonControlCollection Controls { get; } = new ADXRibbonControlCollection();

        /// <summary>Shows the group caption as a label followed by the group's controls.</summary>
        internal void Install(ToolStripItemCollection target, object explorer)
        {
            if (target.Count > 0) Shown.AddSeparator(AddItem(target, new ToolStripSeparator()));
            AddTo(target, false, explorer);
            foreach (ADXRibbonControl c in Controls) c.AddTo(target, false, explorer);
        }

        private static ToolStripItem AddItem(ToolStripItemCollection target, ToolStripItem item)
        {
            target.Add(item);
            return item;
        }

        internal override ToolStripItem CreateItem(bool inMenu, object explorer)
        {
            var label = new ToolStripLabel();
            label.Font = new Font(label.Font, FontStyle.Italic);
            return label;
        }

        internal override void RemoveShown()
        {
            foreach (ADXRibbonControl c in Controls) c.RemoveShown();
            base.RemoveShown();
        }
    }

    /// <summary>A ribbon tab: its caption (bold), then its groups, on the explorer's ribbon row.</summary>
    public class ADXRibbonTab : ADXRibbonControl
    {
        public ADXRibbonTab() { }
        public ADXRibbonTab(IContainer container) : base(container) { }

        public ADXRibbonControlCollection Controls { get; } = new ADXRibbonControlCollection();

        internal void Install(ExplorerStrips strips)
        {
            if (strips.Ribbon == null) return;
            if (Ribbons != 0 && (Ribbons & ADXRibbons.msrOutlookExplorer) == 0) return;
            AddTo(strips.Ribbon.Items, false, strips.Explorer);
            foreach (ADXRibbonControl c in Controls)
            {
                if (c is ADXRibbonGroup g) g.Install(strips.Ribbon.Items, strips.Explorer);
                else c.AddTo(strips.Ribbon.Items, false, strips.Explorer);
            }
        }

        internal override ToolStripItem CreateItem(bool inMenu, object explorer)
        {
            var label = new ToolStripLabel();
            label.Font = new Font(label.Font, FontStyle.Bold);
            return label;
        }

        internal override void RemoveShown()
        {
            foreach (ADXRibbonControl c in Controls) c.RemoveShown();
            base.RemoveShown();
        }
    }

    /// <summary>The controls of a tab, group or menu, in order.</summary>
    public class ADXRibbonControlCollection : IEnumerable<ADXRibbonControl>
    {
        private readonly List<ADXRibbonControl> list = new List<ADXRibbonControl>();

        public ADXRibbonControl Add(ADXRibbonControl control)
        {
            list.Add(control);
            return control;
        }

        public int Count => list.Count;
        public ADXRibbonControl this[int index] => list[index];
        public IEnumerator<ADXRibbonControl> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => list.GetEnumerator();
    }
}
