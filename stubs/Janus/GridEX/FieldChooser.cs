// Stand-in for the Janus GridEX control (Janus.Windows.GridEX): the field chooser window. See README.md.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Janus.Windows.GridEX
{
    /// <summary>Lists the columns whose ShowInFieldChooser is True; checking a column shows it, unchecking hides it.</summary>
    internal sealed class FieldChooserForm : Form
    {
        private readonly GridEX grid;
        private readonly CheckedListBox listBox;
        private bool filling;
        internal bool Toggling { get; private set; }

        internal FieldChooserForm(GridEX grid)
        {
            this.grid = grid;
            FormBorderStyle = FormBorderStyle.SizableToolWindow;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(200, 260);
            listBox = new CheckedListBox { Dock = DockStyle.Fill, CheckOnClick = true, IntegralHeight = false };
            listBox.ItemCheck += OnItemCheck;
            Controls.Add(listBox);
        }

        /// <summary>The list of columns shown (for tests: Items are the GridEXColumn objects).</summary>
        internal CheckedListBox List => listBox;

        internal void Fill()
        {
            filling = true;
            try
            {
                listBox.Items.Clear();
                foreach (var c in grid.RootTable.Columns)
                    if (c.ShowInFieldChooser) listBox.Items.Add(new Entry(c), c.Visible);
            }
            finally { filling = false; }
        }

        private void OnItemCheck(object sender, ItemCheckEventArgs e)
        {
            if (filling) return;
            var c = ((Entry)listBox.Items[e.Index]).Column;
            Toggling = true;
            try { c.Visible = e.NewValue == CheckState.Checked; }
            finally { Toggling = false; }
        }

        private sealed class Entry
        {
            internal Entry(GridEXColumn c) { Column = c; }
            internal GridEXColumn Column { get; }
            public override string ToString() => Column.Caption;
        }
    }
}
