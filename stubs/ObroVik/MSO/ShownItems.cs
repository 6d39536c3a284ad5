// Stand-in for the ObroVik add-in framework (ObroVik.MSO): the WinForms items that show one add-in control. See README.md.
using System.Collections.Generic;
using System.Windows.Forms;

namespace ObroVik.MSO
{
    /// <summary>
    /// The tool-strip items (and group separators) that currently show one command-bar or ribbon control in
    /// the host's windows, so that Caption, Enabled and Visible set later act on them at once.
    /// </summary>
    internal sealed class ShownItems
    {
        private readonly List<ToolStripItem> items = new List<ToolStripItem>();
        private readonly List<ToolStripItem> separators = new List<ToolStripItem>();

        internal void Add(ToolStripItem item) { items.Add(item); }
        internal void AddSeparator(ToolStripItem sep) { separators.Add(sep); }

        internal void SetText(string text)
        {
            foreach (var i in items) i.Text = text ?? "";
        }

        internal void SetEnabled(bool enabled)
        {
            foreach (var i in items) i.Enabled = enabled;
        }

        internal void SetAvailable(bool available)
        {
            foreach (var i in items) i.Available = available;
            foreach (var s in separators) s.Available = available;
        }

        /// <summary>Takes every shown item out of its strip and forgets it.</summary>
        internal void RemoveAll()
        {
            foreach (var i in items) Remove(i);
            foreach (var s in separators) Remove(s);
            items.Clear();
            separators.Clear();
        }

        private static void Remove(ToolStripItem i)
        {
            if (i.Owner != null) i.Owner.Items.Remove(i);
            i.Dispose();
        }
    }

    /// <summary>The strips of one explorer window that add-in bars, menus and ribbon tabs go into.</summary>
    internal sealed class ExplorerStrips
    {
        internal ToolStrip CommandBar;
        internal MenuStrip MainMenu;
        internal ContextMenuStrip ItemContextMenu;
        internal ToolStrip Ribbon;
        /// <summary>The explorer object (passed as IRibbonControl.Context).</summary>
        internal object Explorer;
    }
}
