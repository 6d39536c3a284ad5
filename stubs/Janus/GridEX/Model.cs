// Stand-in for the Janus GridEX control (Janus.Windows.GridEX): layout, tables, columns, value lists, rows and cells. See README.md.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;

namespace Janus.Windows.GridEX
{
    /// <summary>A grid layout. LayoutString is this stand-in's own plain format, see README.md.</summary>
    public class GridEXLayout
    {
        public string LayoutString { get; set; }
    }

    public class GridEXControlStyle
    {
        public ButtonAppearance ButtonAppearance { get; set; }
    }

    public class GridEXFormatStyle
    {
        public Color BackColor { get; set; } = Color.Empty;
        public Color ForeColor { get; set; } = Color.Empty;
    }

    public class GridEXValueListItem
    {
        public GridEXValueListItem() { }
        public GridEXValueListItem(object value, string text) { Value = value; Text = text; }
        public object Value { get; set; }
        public string Text { get; set; }
        public override string ToString() => Text;
    }

    public class GridEXValueListItemCollection : IEnumerable<GridEXValueListItem>
    {
        private readonly List<GridEXValueListItem> items = new List<GridEXValueListItem>();
        internal event EventHandler Changed;

        public int Count => items.Count;
        public GridEXValueListItem this[int index] => items[index];

        public GridEXValueListItem Add(GridEXValueListItem item) { items.Add(item); Changed?.Invoke(this, EventArgs.Empty); return item; }
        public GridEXValueListItem Add(object value, string text) => Add(new GridEXValueListItem(value, text));
        public void Clear() { items.Clear(); Changed?.Invoke(this, EventArgs.Empty); }

        /// <summary>Fills the list from a data list (e.g. a DataView): one item per row, value from valueMember, text from displayMember.</summary>
        public void PopulateValueList(IEnumerable list, string valueMember, string displayMember)
        {
            items.Clear();
            foreach (object o in list)
            {
                object v = GridEX.ReadMember(o, valueMember);
                object t = GridEX.ReadMember(o, displayMember);
                items.Add(new GridEXValueListItem(v, t == null || t is DBNull ? "" : Convert.ToString(t)));
            }
            Changed?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>The item whose value equals <paramref name="value"/> (compared as text, so 1 and 1L match).</summary>
        internal GridEXValueListItem Find(object value)
        {
            if (value == null || value is DBNull) return null;
            string s = Convert.ToString(value, System.Globalization.CultureInfo.InvariantCulture);
            foreach (var it in items)
                if (it.Value != null && string.Equals(Convert.ToString(it.Value, System.Globalization.CultureInfo.InvariantCulture), s, StringComparison.OrdinalIgnoreCase))
                    return it;
            return null;
        }

        internal GridEXValueListItem FindText(string text)
        {
            foreach (var it in items) if (string.Equals(it.Text, text, StringComparison.Ordinal)) return it;
            return null;
        }

        public IEnumerator<GridEXValueListItem> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
    }

    public class GridEXColumn
    {
        private string caption, key, dataMember;
        private bool visible = true, hasValueList;
        private int width = 100;
        internal GridEXTable table;

        public GridEXColumn()
        {
            ValueList = new GridEXValueListItemCollection();
            ValueList.Changed += (s, e) => Changed();
        }

        public string Key { get => key; set { key = value; Changed(); } }
        public string Caption { get => caption ?? key ?? dataMember; set { caption = value; Changed(); } }
        public string DataMember { get => dataMember ?? key; set { dataMember = value; Changed(); } }
        public bool Visible { get => visible; set { if (visible != value) { visible = value; Changed(); } } }
        public int Width { get => width; set { width = value; Changed(); } }
        public string FormatString { get; set; }
        public FormatMode FormatMode { get; set; }
        public bool HasValueList { get => hasValueList; set { hasValueList = value; Changed(); } }
        public GridEXValueListItemCollection ValueList { get; }
        public bool ShowInFieldChooser { get; set; } = true;
        public InheritableBoolean AllowRemove { get; set; } = InheritableBoolean.Default;
        /// <summary>CheckBox shows a check box; Text (the default) shows text.</summary>
        public ColumnType ColumnType { get; set; }
        /// <summary>False makes the column read-only even when the grid allows editing (layout "Edit=False").</summary>
        public bool EditEnabled { get; set; } = true;
        /// <summary>Index of the column in its table's Columns.</summary>
        public int Index => table == null ? -1 : table.Columns.IndexOf(this);
        public GridEXTable Table => table;

        private void Changed() { table?.OnColumnsChanged(); }
        public override string ToString() => Key;
    }

    public class GridEXColumnCollection : IEnumerable<GridEXColumn>
    {
        private readonly List<GridEXColumn> list = new List<GridEXColumn>();
        private readonly GridEXTable table;
        internal GridEXColumnCollection(GridEXTable table) { this.table = table; }

        public int Count => list.Count;
        public GridEXColumn this[int index] => list[index];
        /// <summary>Column by key (case-insensitive); then by DataMember; Nothing when absent.</summary>
        public GridEXColumn this[string key]
        {
            get
            {
                foreach (var c in list) if (string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase)) return c;
                foreach (var c in list) if (string.Equals(c.DataMember, key, StringComparison.OrdinalIgnoreCase)) return c;
                return null;
            }
        }

        public GridEXColumn Add(GridEXColumn column)
        {
            column.table = table;
            list.Add(column);
            table.OnColumnsChanged();
            return column;
        }

        public GridEXColumn Add(string key) => Add(new GridEXColumn { Key = key });
        public bool Contains(string key) => this[key] != null;
        public bool Contains(GridEXColumn column) => list.Contains(column);
        public int IndexOf(GridEXColumn column) => list.IndexOf(column);
        public void Remove(GridEXColumn column) { if (list.Remove(column)) { column.table = null; table.OnColumnsChanged(); } }
        public void Clear() { foreach (var c in list) c.table = null; list.Clear(); table.OnColumnsChanged(); }
        internal void AddSilently(GridEXColumn column) { column.table = table; list.Add(column); }

        public IEnumerator<GridEXColumn> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => list.GetEnumerator();
    }

    /// <summary>A table of the grid (the root table; a child table for a hierarchical layout).</summary>
    public class GridEXTable
    {
        internal GridEX grid;
        internal GridEXTable(GridEX grid) { this.grid = grid; Columns = new GridEXColumnCollection(this); }

        public string Key { get; set; }
        public string Caption { get; set; }
        public GridEXColumnCollection Columns { get; }
        /// <summary>Sort expression for the rows, e.g. "TaskOrder" (layout "Sort=").</summary>
        public string SortKeys { get; set; }
        /// <summary>Self-referencing hierarchy: the column holding a row's own id (layout "ChildMember=").</summary>
        public string SelfReferencingChildMember { get; set; }
        /// <summary>Self-referencing hierarchy: the column holding the parent row's id (layout "ParentMember=").</summary>
        public string SelfReferencingParentMember { get; set; }

        internal void OnColumnsChanged() { grid?.OnColumnsChanged(); }
    }

    public class GridEXTableCollection : IEnumerable<GridEXTable>
    {
        private readonly List<GridEXTable> list = new List<GridEXTable>();
        internal GridEXTableCollection(GridEXTable root) { list.Add(root); }
        public int Count => list.Count;
        public GridEXTable this[int index] => list[index];
        public GridEXTable this[string key] => list.Find(t => string.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase));
        public IEnumerator<GridEXTable> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => list.GetEnumerator();
    }

    /// <summary>One record row of a grid; DataRow is the bound item (a DataRowView).</summary>
    public class GridEXRow
    {
        private readonly GridEX grid;
        private readonly object item;
        internal GridEXRow(GridEX grid, object item) { this.grid = grid; this.item = item; Cells = new GridEXCellCollection(this); }

        /// <summary>The bound item: a DataRowView for DataTable, DataView and BindingSource sources.</summary>
        public object DataRow => item;
        /// <summary>0-based index of the row among the grid's rows (-1 once it is gone).</summary>
        public int Position => grid.IndexOfItem(item);
        public GridEXCellCollection Cells { get; }
        public GridEX GridEX => grid;
        public GridEXTable Table => grid.RootTable;

        /// <summary>Starts an edit of the bound row; cell values set until EndEdit are kept as proposed values.</summary>
        public void BeginEdit() { (item as IEditableObject)?.BeginEdit(); }
        public void EndEdit() { (item as IEditableObject)?.EndEdit(); grid.RefreshRow(item); }
        public void CancelEdit() { (item as IEditableObject)?.CancelEdit(); grid.RefreshRow(item); }
        /// <summary>Deletes the row from the data source (raising DeletingRecord(s) and RecordsDeleted).</summary>
        public void Delete() { grid.DeleteItems(new[] { item }); }
        /// <summary>The direct child rows of this row in a hierarchical grid (empty otherwise).</summary>
        public GridEXRow[] GetChildRecords() => grid.GetChildRows(item);

        public override bool Equals(object obj) => obj is GridEXRow r && ReferenceEquals(r.grid, grid) && GridEX.SameItem(r.item, item);
        public override int GetHashCode() => item == null ? 0 : (item is DataRowView v ? v.Row.GetHashCode() : item.GetHashCode());
    }

    public class GridEXCell
    {
        private readonly GridEXRow row;
        internal GridEXCell(GridEXRow row, GridEXColumn column) { this.row = row; Column = column; }
        public GridEXColumn Column { get; }
        public object Value
        {
            get => GridEX.ReadMember(row.DataRow, Column.DataMember);
            set { GridEX.WriteMember(row.DataRow, Column.DataMember, value); row.GridEX.RefreshRow(row.DataRow); }
        }
    }

    public class GridEXCellCollection
    {
        private readonly GridEXRow row;
        internal GridEXCellCollection(GridEXRow row) { this.row = row; }
        public int Count => row.GridEX.RootTable.Columns.Count;
        /// <summary>Cell by column key (case-insensitive); a key naming no column still reaches the bound field of that name.</summary>
        public GridEXCell this[string key]
        {
            get
            {
                var col = row.GridEX.RootTable.Columns[key] ?? new GridEXColumn { Key = key, DataMember = key };
                return new GridEXCell(row, col);
            }
        }
        public GridEXCell this[int index] => new GridEXCell(row, row.GridEX.RootTable.Columns[index]);
        public GridEXCell this[GridEXColumn column] => new GridEXCell(row, column);
    }

    public class GridEXSelectedItem
    {
        private readonly GridEXRow row;
        internal GridEXSelectedItem(GridEXRow row) { this.row = row; }
        public GridEXRow GetRow() => row;
        public int Position => row.Position;
    }

    /// <summary>The selected rows, in grid order.</summary>
    public class GridEXSelectedItemCollection : IEnumerable<GridEXSelectedItem>
    {
        private readonly GridEX grid;
        internal GridEXSelectedItemCollection(GridEX grid) { this.grid = grid; }
        private List<GridEXSelectedItem> Items()
        {
            var l = new List<GridEXSelectedItem>();
            foreach (var r in grid.GetSelectedRows()) l.Add(new GridEXSelectedItem(r));
            return l;
        }
        public int Count => Items().Count;
        public GridEXSelectedItem this[int index] => Items()[index];
        /// <summary>Adds the row at <paramref name="position"/> to the selection.</summary>
        public void Add(int position) { grid.SelectPosition(position, true); }
        public void Clear() { grid.ClearSelection(); }
        public IEnumerator<GridEXSelectedItem> GetEnumerator() => Items().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => Items().GetEnumerator();
    }
}
