// Stand-in for the Janus GridEX control (Janus.Windows.GridEX), built on DataGridView. See README.md.
//
// The grid keeps its own model: the bound list (a DataView for DataTable/DataView sources, the BindingSource's list
// for a BindingSource), the rows in display order (tree order for a self-referencing hierarchical layout) and the
// current row. The inner DataGridView only shows that model (rows filled by the grid, not data-bound), so CurrentRow,
// GetRow, GetRows, RowCount and the events work the same whether or not the grid has been shown.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Configuration;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace Janus.Windows.GridEX
{
    public class GridEX : Control, ISupportInitialize, IPersistComponentSettings
    {
        private readonly InnerGrid inner;
        private readonly GridEXTable root;
        private readonly GridEXTableCollection tables;
        private GridEXLayout designTimeLayout;
        private object dataSource;
        private IBindingList list;             // the bound list (DataView or BindingSource)
        private BindingSource externalSource;   // set when DataSource is a BindingSource (its Position follows the grid)
        private List<object> rows = new List<object>();
        private readonly Dictionary<object, int> depth = new Dictionary<object, int>(RowKeyComparer.Instance);
        private object current;
        private DataRowView pendingNew;         // row added through the grid's new-row line, not yet committed
        private bool autoColumns, initializing, populating, refreshPosted, addingNew;
        private int innerEventDepth;
        private string lastSelectionSignature = "";
        private InheritableBoolean allowAddNew = InheritableBoolean.Default, allowDelete = InheritableBoolean.Default,
            allowEdit = InheritableBoolean.Default, rowHeaders = InheritableBoolean.Default;
        private SelectionMode selectionMode = SelectionMode.SingleSelection;
        private Rectangle dragBox = Rectangle.Empty;
        private object dragItem;
        private FieldChooserForm fieldChooser;
        private static readonly Dictionary<string, Dictionary<string, int[]>> savedSettings = new Dictionary<string, Dictionary<string, int[]>>();

        public GridEX()
        {
            root = new GridEXTable(this) { Key = "RootTable" };
            tables = new GridEXTableCollection(root);
            SelectedItems = new GridEXSelectedItemCollection(this);
            inner = new InnerGrid(this) { Dock = DockStyle.Fill };
            Controls.Add(inner);
            ApplyInnerSettings();
            HookInner();
        }

        #region properties

        /// <summary>A DataTable, DataView or BindingSource (any IList/IListSource also works).</summary>
        [DefaultValue(null)]
        public object DataSource
        {
            get => dataSource;
            set { dataSource = value; Bind(); }
        }

        public string DataMember { get; set; }

        /// <summary>The column layout (LayoutString in this stand-in's own format, see README.md).</summary>
        public GridEXLayout DesignTimeLayout
        {
            get => designTimeLayout;
            set { designTimeLayout = value; ApplyLayout(value?.LayoutString); }
        }

        public GridEXTable RootTable => root;
        public GridEXTableCollection Tables => tables;
        public GridEXSelectedItemCollection SelectedItems { get; }
        public GridEXControlStyle ControlStyle { get; } = new GridEXControlStyle();
        public GridEXControlStyle EditorsControlStyle { get; } = new GridEXControlStyle();
        public GridEXFormatStyle FocusCellFormatStyle { get; } = new GridEXFormatStyle();

        public InheritableBoolean AllowAddNew { get => allowAddNew; set { allowAddNew = value; ApplyInnerSettings(); RefreshDisplay(); } }
        public InheritableBoolean AllowDelete { get => allowDelete; set { allowDelete = value; ApplyInnerSettings(); } }
        public InheritableBoolean AllowEdit { get => allowEdit; set { allowEdit = value; ApplyInnerSettings(); RefreshDisplay(); } }
        public InheritableBoolean RowHeaders { get => rowHeaders; set { rowHeaders = value; ApplyInnerSettings(); } }
        public SelectionMode SelectionMode { get => selectionMode; set { selectionMode = value; ApplyInnerSettings(); } }
        public bool ColumnAutoResize { get => inner.AutoSizeColumnsMode == DataGridViewAutoSizeColumnsMode.Fill; set => inner.AutoSizeColumnsMode = value ? DataGridViewAutoSizeColumnsMode.Fill : DataGridViewAutoSizeColumnsMode.None; }
        /// <summary>
        /// EmptyRows is only stored here and never read, so the display never changes; in Janus
        /// GridEX, true fills the free area below the last record with empty rows.
        /// </summary>
        public bool EmptyRows { get; set; }
        /// <summary>
        /// GroupByBoxVisible is only stored here, and this stub draws no group-by box; Janus GridEX
        /// shows a group-by box above the column headers when it is true.
        /// </summary>
        public bool GroupByBoxVisible { get; set; }
        public bool Hierarchical { get; set; }
        /// <summary>
        /// HideSelection is only stored and never read here, so the selection looks the same with
        /// or without focus; in Janus GridEX it sets how the selection is drawn when the grid loses
        /// focus.
        /// </summary>
        public HideSelection HideSelection { get; set; } = HideSelection.Highlight;
        /// <summary>
        /// EnterKeyBehavior is only stored and never read here, so the Enter key keeps the inner
        /// DataGridView's own handling, unlike Janus GridEX, where this value decides where Enter
        /// moves the current cell.
        /// </summary>
        public EnterKeyBehavior EnterKeyBehavior { get; set; } = EnterKeyBehavior.NextRowFirstCell;
        public TabKeyBehavior TabKeyBehavior { get => inner.StandardTab ? TabKeyBehavior.ControlNavigation : TabKeyBehavior.ChangeCells; set => inner.StandardTab = value == TabKeyBehavior.ControlNavigation; }
        public bool SaveSettings { get; set; }
        public string SettingsKey { get; set; } = "";

        public override bool AllowDrop { get => base.AllowDrop; set { base.AllowDrop = value; inner.AllowDrop = value; } }

        /// <summary>Number of rows (records) the grid shows.</summary>
        public int RowCount => rows.Count;

        /// <summary>The current row (Nothing when the grid is empty).</summary>
        public GridEXRow CurrentRow => current == null ? null : new GridEXRow(this, current);

        /// <summary>The column of the current cell.</summary>
        public GridEXColumn CurrentColumn => inner.CurrentCell?.OwningColumn?.Tag as GridEXColumn;

        /// <summary>Index (in RootTable.Columns) of the current cell's column; setting it moves the current cell.</summary>
        public int Col
        {
            get { var c = CurrentColumn; return c == null ? 0 : root.Columns.IndexOf(c); }
            set
            {
                var gr = FindGridRow(current);
                if (gr == null) return;
                for (int i = Math.Max(0, value); i < root.Columns.Count; i++)
                {
                    var dc = FindGridColumn(root.Columns[i]);
                    if (dc != null && dc.Visible) { TrySetCurrentCell(gr.Cells[dc.Index]); return; }
                }
            }
        }

        /// <summary>True while a cell edit or a row added through the new-row line has not been written to the data source.</summary>
        public bool DataChanged => EditPending() || pendingNew != null;

        private string typed = "";
        private DateTime typedAt;

        /// <summary>Typing in a value list's drop-down picks the first entry that starts with what was typed in a row
        /// (Mono's drop-down picks by each key's first letter alone).</summary>
        private void TypeAhead(object sender, KeyPressEventArgs e)
        {
            if (char.IsControl(e.KeyChar)) return;
            typed = (DateTime.Now - typedAt).TotalSeconds < 1 ? typed + e.KeyChar : e.KeyChar.ToString();
            typedAt = DateTime.Now;
            var cb = (ComboBox)sender;
            int i = cb.FindString(typed);
            if (i >= 0) cb.SelectedIndex = i;
            e.Handled = true;
        }

        private bool EditPending()
        {
            if (inner.IsCurrentCellDirty) return true;
            if (!inner.IsCurrentCellInEditMode || !(inner.EditingControl is IDataGridViewEditingControl ec) || inner.CurrentCell == null) return false;
            return Convert.ToString(ec.EditingControlFormattedValue) != Convert.ToString(inner.CurrentCell.FormattedValue);
        }

        #endregion

        #region events

        public event CancelEventHandler AddingRecord;
        public event CancelEventHandler UpdatingRecord;
        public event RowActionCancelEventHandler DeletingRecord;
        public event CancelEventHandler DeletingRecords;
        public event EventHandler RecordsDeleted;
        public event EditingCellEventHandler EditingCell;
        public event ColumnActionEventHandler CellValueChanged;
        public event CurrentCellChangingEventHandler CurrentCellChanging;
        public event EventHandler SelectionChanged;
        public event RowLoadEventHandler FormattingRow;
        public event RowDragEventHandler RowDrag;

        #endregion

        #region rows

        /// <summary>The current row.</summary>
        public GridEXRow GetRow() => CurrentRow;

        /// <summary>The row at a 0-based position (Nothing when out of range).</summary>
        public GridEXRow GetRow(int position) => position >= 0 && position < rows.Count ? new GridEXRow(this, rows[position]) : null;

        /// <summary>The row that shows <paramref name="dataRow"/> (Nothing when the grid does not show it).</summary>
        public GridEXRow GetRow(DataRow dataRow)
        {
            foreach (var it in rows) if (it is DataRowView v && ReferenceEquals(v.Row, dataRow)) return new GridEXRow(this, it);
            return null;
        }

        /// <summary>All rows in display order.</summary>
        public GridEXRow[] GetRows()
        {
            var a = new GridEXRow[rows.Count];
            for (int i = 0; i < a.Length; i++) a[i] = new GridEXRow(this, rows[i]);
            return a;
        }

        /// <summary>Value of <paramref name="column"/> in the current row (a pending cell edit included).</summary>
        public object GetValue(GridEXColumn column)
        {
            if (current == null || column == null) return null;
            if (ReferenceEquals(CurrentColumn, column) && EditPending()) { inner.NotifyCurrentCellDirty(true); inner.CommitEdit(DataGridViewDataErrorContexts.Commit); }
            return ReadMember(current, column.DataMember);
        }

        public object GetValue(string columnKey) => GetValue(root.Columns[columnKey] ?? new GridEXColumn { Key = columnKey });

        /// <summary>Makes <paramref name="row"/> the current (and only selected) row.</summary>
        public void MoveTo(GridEXRow row)
        {
            if (row == null) return;
            int i = IndexOfItem(row.DataRow);
            if (i >= 0) SelectPosition(i, false);
        }

        /// <summary>Position of the row under the mouse pointer, -1 when it is over no row.</summary>
        public int RowPositionFromPoint()
        {
            Point p = inner.PointToClient(Control.MousePosition);
            return RowPositionFromPoint(p.X, p.Y);
        }

        /// <summary>Position of the row at a point in the grid's client coordinates, -1 when there is no row.</summary>
        public int RowPositionFromPoint(int x, int y)
        {
            var hit = inner.HitTest(x, y);
            if (hit.RowIndex < 0 || hit.RowIndex >= inner.Rows.Count) return -1;
            var tag = inner.Rows[hit.RowIndex].Tag;
            return tag == null ? -1 : IndexOfItem(tag);
        }

        /// <summary>Ends any cell edit and writes it, and a row added through the new-row line, to the data source.</summary>
        public bool UpdateData()
        {
            innerEventDepth++;
            try
            {
                if (inner.IsCurrentCellInEditMode || inner.IsCurrentCellDirty)
                {
                    if (EditPending()) inner.NotifyCurrentCellDirty(true);
                    inner.EndEdit();
                }
                return pendingNew == null || CommitPendingNew();
            }
            finally { innerEventDepth--; }
        }

        /// <summary>Deletes the selected rows (raising DeletingRecords, DeletingRecord per row and RecordsDeleted).</summary>
        public void Delete()
        {
            var items = new List<object>();
            foreach (var r in GetSelectedRows()) items.Add(r.DataRow);
            DeleteItems(items);
        }

        #endregion

        #region field chooser and settings

        /// <summary>Shows the field chooser: a small window listing the columns with ShowInFieldChooser; checking one shows it.</summary>
        public void ShowFieldChooser(Control parent, string caption)
        {
            if (fieldChooser == null || fieldChooser.IsDisposed) fieldChooser = new FieldChooserForm(this);
            fieldChooser.Text = string.IsNullOrEmpty(caption) ? "Field Chooser" : caption;
            fieldChooser.Fill();
            if (!fieldChooser.Visible)
            {
                Form owner = parent?.FindForm() ?? FindForm();
                if (owner != null && owner.TopLevel) fieldChooser.Show(owner); else fieldChooser.Show();
            }
            fieldChooser.Activate();
        }

        public void ShowFieldChooser() => ShowFieldChooser(null, null);

        /// <summary>Loads the column widths and visibility saved under SettingsKey earlier in this process.</summary>
        public void LoadComponentSettings()
        {
            // The settings live only in the static savedSettings dictionary, so nothing written
            // here outlives the process; IPersistComponentSettings components normally keep them
            // in the application's user settings, which last across runs.
            if (!SaveSettings || string.IsNullOrEmpty(SettingsKey)) return;
            if (!savedSettings.TryGetValue(SettingsKey, out var cols)) return;
            foreach (var c in root.Columns)
                if (c.Key != null && cols.TryGetValue(c.Key, out var s)) { c.Width = s[0]; c.Visible = s[1] != 0; }
        }

        public void SaveComponentSettings()
        {
            if (!SaveSettings || string.IsNullOrEmpty(SettingsKey)) return;
            var cols = new Dictionary<string, int[]>(StringComparer.OrdinalIgnoreCase);
            foreach (var c in root.Columns)
            {
                if (c.Key == null) continue;
                var dc = FindGridColumn(c);
                cols[c.Key] = new[] { dc?.Width ?? c.Width, c.Visible ? 1 : 0 };
            }
            savedSettings[SettingsKey] = cols;
        }

        public void ResetComponentSettings() { if (!string.IsNullOrEmpty(SettingsKey)) savedSettings.Remove(SettingsKey); }

        #endregion

        #region ISupportInitialize

        public void BeginInit() { initializing = true; }

        public void EndInit()
        {
            initializing = false;
            ApplyInnerSettings();
            BuildGridColumns();
            RefreshDisplay();
        }

        #endregion

        #region control plumbing

        protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); if (inner.CanFocus) inner.Focus(); }

        protected override void OnLeave(EventArgs e)
        {
            if (DataChanged) UpdateData();
            base.OnLeave(e);
        }

        protected override void OnContextMenuStripChanged(EventArgs e) { base.OnContextMenuStripChanged(e); inner.ContextMenuStrip = ContextMenuStrip; }

        protected override void OnEnabledChanged(EventArgs e) { base.OnEnabledChanged(e); ApplyInnerSettings(); }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                try { SaveComponentSettings(); } catch { }
                Unbind();
                if (fieldChooser != null && !fieldChooser.IsDisposed) fieldChooser.Dispose();
            }
            base.Dispose(disposing);
        }

        private void ApplyInnerSettings()
        {
            if (inner == null) return;
            // assign only what changed: Mono's DataGridView resets the current cell on some of these
            bool readOnly = !IB.Get(allowEdit, true), headers = IB.Get(rowHeaders, false), multi = selectionMode == SelectionMode.MultipleSelection;
            if (inner.ReadOnly != readOnly) inner.ReadOnly = readOnly;
            if (inner.AllowUserToAddRows) inner.AllowUserToAddRows = false; // the grid keeps its own new-row line (see NewRowLine)
            if (inner.AllowUserToDeleteRows) inner.AllowUserToDeleteRows = false; // deletion goes through DeleteItems (Delete key)
            if (inner.RowHeadersVisible != headers) inner.RowHeadersVisible = headers;
            if (inner.MultiSelect != multi) inner.MultiSelect = multi;
            // Only FocusCellFormatStyle's BackColor and ForeColor are used, and they become the
            // selection colors of every selected cell. In Janus GridEX the style applies to the
            // focused cell alone. ControlStyle and EditorsControlStyle are never read in this
            // stub, so their settings change nothing on screen.
            if (!FocusCellFormatStyle.BackColor.IsEmpty && inner.DefaultCellStyle.SelectionBackColor != FocusCellFormatStyle.BackColor) inner.DefaultCellStyle.SelectionBackColor = FocusCellFormatStyle.BackColor;
            if (!FocusCellFormatStyle.ForeColor.IsEmpty && inner.DefaultCellStyle.SelectionForeColor != FocusCellFormatStyle.ForeColor) inner.DefaultCellStyle.SelectionForeColor = FocusCellFormatStyle.ForeColor;
        }

        private void HookInner()
        {
            inner.CurrentCellChanged += (s, e) => Guarded(() => { if (!populating) SyncCurrentFromInner(); });
            inner.SelectionChanged += (s, e) => Guarded(() => { if (!populating) { SyncCurrentFromInner(); RaiseSelectionChangedIfNew(); } });
            inner.CellValueChanged += (s, e) => Guarded(() => OnInnerCellValueChanged(e));
            inner.CellBeginEdit += (s, e) => Guarded(() => OnInnerCellBeginEdit(e));
            // a click on a check box commits it (Mono's DataGridView never reports the cell dirty)
            inner.CellContentClick += (s, e) => Guarded(() => { if (inner.CurrentCell is DataGridViewCheckBoxCell c && c.EditingCellValueChanged) inner.CommitEdit(DataGridViewDataErrorContexts.Commit); });
            inner.CellLeave += (s, e) => Guarded(() => OnInnerCellLeave(e));
            inner.EditingControlShowing += (s, e) => { if (e.Control is ComboBox cb) { cb.KeyPress -= TypeAhead; cb.KeyPress += TypeAhead; typed = ""; } };
            inner.CurrentCellDirtyStateChanged += (s, e) => Guarded(() =>
            {
                if (inner.IsCurrentCellDirty && (inner.CurrentCell is DataGridViewCheckBoxCell || inner.CurrentCell is DataGridViewComboBoxCell))
                    inner.CommitEdit(DataGridViewDataErrorContexts.Commit);
            });
            inner.RowValidating += (s, e) => Guarded(() => OnInnerRowValidating(e));
            inner.DataError += (s, e) => { e.ThrowException = false; };
            inner.ColumnHeaderMouseClick += (s, e) => { if (e.Button == MouseButtons.Left) SortBy(inner.Columns[e.ColumnIndex].Tag as GridEXColumn); };
            inner.CellDoubleClick += (s, e) => { if (e.RowIndex >= 0) OnDoubleClick(EventArgs.Empty); };
            inner.KeyDown += (s, e) => Guarded(() =>
            {
                OnKeyDown(e);
                if (!e.Handled && e.KeyCode == Keys.Delete && !inner.IsCurrentCellInEditMode && IB.Get(allowDelete, false) && IB.Get(allowEdit, true))
                {
                    Delete();
                    e.Handled = true;
                }
            });
            inner.KeyPress += (s, e) => OnKeyPress(e);
            inner.KeyUp += (s, e) => OnKeyUp(e);
            inner.MouseDown += (s, e) => OnInnerMouseDown(e);
            inner.MouseMove += (s, e) => OnInnerMouseMove(e);
            inner.MouseUp += (s, e) => { dragBox = Rectangle.Empty; dragItem = null; OnMouseUp(e); };
            inner.DragEnter += (s, e) => OnDragEnter(e);
            inner.DragOver += (s, e) => OnDragOver(e);
            inner.DragDrop += (s, e) => OnDragDrop(e);
            inner.DragLeave += (s, e) => OnDragLeave(e);
        }

        private void Guarded(Action a)
        {
            innerEventDepth++;
            try { a(); }
            finally { innerEventDepth--; }
        }

        private void OnInnerMouseDown(MouseEventArgs e)
        {
            var hit = inner.HitTest(e.X, e.Y);
            object tag = hit.RowIndex >= 0 && hit.RowIndex < inner.Rows.Count ? inner.Rows[hit.RowIndex].Tag : null;
            if (tag == NewRowLine) tag = null;
            if (e.Button == MouseButtons.Right && tag != null && !inner.Rows[hit.RowIndex].Selected)
                SelectPosition(IndexOfItem(tag), false);
            if (e.Button == MouseButtons.Left && tag != null && hit.Type == DataGridViewHitTestType.Cell)
            {
                Size ds = SystemInformation.DragSize;
                dragBox = new Rectangle(e.X - ds.Width / 2, e.Y - ds.Height / 2, ds.Width, ds.Height);
                dragItem = tag;
            }
            OnMouseDown(e);
        }

        private void OnInnerMouseMove(MouseEventArgs e)
        {
            if ((e.Button & MouseButtons.Left) != 0 && dragItem != null && !dragBox.IsEmpty && !dragBox.Contains(e.X, e.Y) && !inner.IsCurrentCellInEditMode)
            {
                object item = dragItem;
                dragBox = Rectangle.Empty;
                dragItem = null;
                if (!SameItem(item, current)) SelectPosition(IndexOfItem(item), false);
                RowDrag?.Invoke(this, new RowDragEventArgs(new GridEXRow(this, item)));
            }
            OnMouseMove(e);
        }

        #endregion

        #region binding and model

        private void Unbind()
        {
            if (list != null) list.ListChanged -= OnListChanged;
            if (externalSource != null) externalSource.PositionChanged -= OnExternalPositionChanged;
            list = null;
            externalSource = null;
        }

        private void Bind()
        {
            Unbind();
            pendingNew = null;
            object ds = dataSource;
            if (ds is BindingSource bs)
            {
                externalSource = bs;
                list = bs;
                bs.PositionChanged += OnExternalPositionChanged;
            }
            else if (ds is DataTable t)
            {
                var v = new DataView(t);
                if (!string.IsNullOrEmpty(root.SortKeys)) v.Sort = SortFor(t, root.SortKeys);
                list = v;
            }
            else if (ds is DataView dv) list = dv;
            else if (ds is DataSet set && set.Tables.Count > 0)
                list = new DataView(string.IsNullOrEmpty(DataMember) ? set.Tables[0] : set.Tables[DataMember]);
            else if (ds is IBindingList bl) list = bl;
            else if (ds is IListSource ls && ls.GetList() is IBindingList bl2) list = bl2;
            else if (ds is IList il) list = new BindingList<object>(CopyList(il));
            if (list != null) list.ListChanged += OnListChanged;

            if (autoColumns || root.Columns.Count == 0)
            {
                root.Columns.Clear();
                autoColumns = false;
                if (list is ITypedList tl)
                {
                    foreach (PropertyDescriptor pd in tl.GetItemProperties(null))
                    {
                        if (typeof(IList).IsAssignableFrom(pd.PropertyType) && pd.PropertyType != typeof(byte[])) continue;
                        root.Columns.AddSilently(new GridEXColumn
                        {
                            Key = pd.Name, DataMember = pd.Name, Caption = pd.DisplayName,
                            ColumnType = pd.PropertyType == typeof(bool) ? ColumnType.CheckBox : ColumnType.Text
                        });
                    }
                    autoColumns = true;
                }
            }
            ApplyInnerSettings();
            object old = current;
            current = null;
            BuildGridColumns();
            RebuildModel();
            if (current == null && rows.Count > 0) current = rows[0];
            SyncExternalPosition();
            RefreshDisplay();
            if (!SameItem(old, current) || old != null) RaiseSelectionChangedIfNew(true);
        }

        private static string SortFor(DataTable t, string keys)
        {
            // keep only the sort columns the table has
            var parts = new List<string>();
            foreach (var p in keys.Split(','))
            {
                string name = p.Trim().Split(' ')[0];
                if (name.Length > 0 && t.Columns.Contains(name)) parts.Add(p.Trim());
            }
            return string.Join(",", parts.ToArray());
        }

        private static List<object> CopyList(IList il) { var l = new List<object>(); foreach (var o in il) l.Add(o); return l; }

        private void OnExternalPositionChanged(object sender, EventArgs e)
        {
            if (externalSource == null || populating) return;
            int p = externalSource.Position;
            if (p < 0 || p >= externalSource.Count) return;
            object item = externalSource[p];
            if (!SameItem(item, current)) { int i = IndexOfItem(item); if (i >= 0) SelectPosition(i, false); }
        }

        private void SyncExternalPosition()
        {
            if (externalSource == null || current == null) return;
            int i = externalSource.IndexOf(current);
            if (i >= 0 && externalSource.Position != i)
            {
                bool p = populating;
                populating = true;
                try { externalSource.Position = i; } finally { populating = p; }
            }
        }

        private void OnListChanged(object sender, ListChangedEventArgs e)
        {
            if (addingNew) { RebuildModel(); return; }
            if (e.ListChangedType == ListChangedType.ItemChanged && e.NewIndex >= 0 && e.NewIndex < list.Count && !IsTree)
            {
                RefreshRow(list[e.NewIndex]);
                return;
            }
            if (e.ListChangedType == ListChangedType.PropertyDescriptorAdded || e.ListChangedType == ListChangedType.PropertyDescriptorDeleted || e.ListChangedType == ListChangedType.PropertyDescriptorChanged)
            {
                if (autoColumns) { Bind(); return; }
            }
            int oldIndex = IndexOfItem(current);
            object old = current;
            RebuildModel();
            if (current != null && IndexOfItem(current) < 0) current = null;
            if (current == null && rows.Count > 0) current = rows[Math.Max(0, Math.Min(oldIndex < 0 ? 0 : oldIndex, rows.Count - 1))];
            SyncExternalPosition();
            RequestDisplayRefresh();
            if (!SameItem(old, current)) RaiseSelectionChangedIfNew(true);
        }

        /// <summary>Tag of the empty last line through which the user adds a record (AllowAddNew).</summary>
        private static readonly object NewRowLine = new object();

        private bool ShowNewRowLine => IB.Get(allowAddNew, false) && IB.Get(allowEdit, true) && list != null && list.AllowNew && inner.Columns.Count > 0;

        private bool IsTree => Hierarchical && !string.IsNullOrEmpty(root.SelfReferencingParentMember) && !string.IsNullOrEmpty(root.SelfReferencingChildMember);

        /// <summary>Recomputes the rows in display order from the bound list.</summary>
        private void RebuildModel()
        {
            var items = new List<object>();
            if (list != null) foreach (var o in list) items.Add(o);
            depth.Clear();
            if (IsTree)
            {
                string pm = root.SelfReferencingParentMember, cm = root.SelfReferencingChildMember;
                var ids = new HashSet<string>();
                foreach (var it in items) { string id = Key(ReadMember(it, cm)); if (id != null) ids.Add(id); }
                var children = new Dictionary<string, List<object>>();
                var roots = new List<object>();
                foreach (var it in items)
                {
                    string p = Key(ReadMember(it, pm));
                    if (p == null || !ids.Contains(p) || p == Key(ReadMember(it, cm))) roots.Add(it);
                    else { if (!children.TryGetValue(p, out var l)) children[p] = l = new List<object>(); l.Add(it); }
                }
                var ordered = new List<object>();
                var seen = new HashSet<object>(RowKeyComparer.Instance);
                void Walk(object it, int d)
                {
                    if (!seen.Add(it)) return;
                    ordered.Add(it);
                    depth[it] = d;
                    string id = Key(ReadMember(it, cm));
                    if (id != null && children.TryGetValue(id, out var l)) foreach (var c in l) Walk(c, d + 1);
                }
                foreach (var r in roots) Walk(r, 0);
                foreach (var it in items) Walk(it, 0); // rows in a parent loop
                items = ordered;
            }
            rows = items;
        }

        private static string Key(object v) => v == null || v is DBNull ? null : Convert.ToString(v, CultureInfo.InvariantCulture);

        internal GridEXRow[] GetChildRows(object item)
        {
            var l = new List<GridEXRow>();
            if (!IsTree || item == null) return l.ToArray();
            string id = Key(ReadMember(item, root.SelfReferencingChildMember));
            if (id == null) return l.ToArray();
            foreach (var it in rows)
                if (!SameItem(it, item) && Key(ReadMember(it, root.SelfReferencingParentMember)) == id) l.Add(new GridEXRow(this, it));
            return l.ToArray();
        }

        internal int IndexOfItem(object item)
        {
            if (item == null) return -1;
            for (int i = 0; i < rows.Count; i++) if (SameItem(rows[i], item)) return i;
            return -1;
        }

        internal static bool SameItem(object a, object b)
        {
            if (ReferenceEquals(a, b)) return true;
            if (a is DataRowView x && b is DataRowView y) return ReferenceEquals(x.Row, y.Row);
            return false;
        }

        private sealed class RowKeyComparer : IEqualityComparer<object>
        {
            public static readonly RowKeyComparer Instance = new RowKeyComparer();
            public new bool Equals(object a, object b) => SameItem(a, b);
            public int GetHashCode(object o) => o is DataRowView v ? v.Row.GetHashCode() : (o?.GetHashCode() ?? 0);
        }

        #endregion

        /// <summary>A click on a column header sorts a DataTable-bound grid by that column (again: descending).</summary>
        private void SortBy(GridEXColumn c)
        {
            if (c == null || IsTree || externalSource != null || !(list is DataView v) || !v.Table.Columns.Contains(c.DataMember)) return;
            string asc = "[" + v.Table.Columns[c.DataMember].ColumnName + "]";
            if (inner.IsCurrentCellInEditMode) inner.EndEdit();
            if (pendingNew != null) CommitPendingNew();
            v.Sort = v.Sort == asc ? asc + " DESC" : asc;
        }

        #region current row and selection

        internal IEnumerable<GridEXRow> GetSelectedRows()
        {
            var sel = new List<object>();
            foreach (DataGridViewRow r in inner.Rows)
                if (r.Selected && r.Tag != null) sel.Add(r.Tag);
            if (sel.Count == 0)
                foreach (DataGridViewCell c in inner.SelectedCells)
                    if (c.OwningRow?.Tag != null && !sel.Exists(o => SameItem(o, c.OwningRow.Tag))) sel.Add(c.OwningRow.Tag);
            sel.RemoveAll(o => IndexOfItem(o) < 0);
            if (sel.Count == 0 && current != null) sel.Add(current);
            sel.Sort((a, b) => IndexOfItem(a).CompareTo(IndexOfItem(b)));
            foreach (var o in sel) yield return new GridEXRow(this, o);
        }

        /// <summary>Makes the row at <paramref name="position"/> current; with <paramref name="add"/> it joins the selection.</summary>
        internal void SelectPosition(int position, bool add)
        {
            if (position < 0 || position >= rows.Count) return;
            object item = rows[position];
            var gr = FindGridRow(item);
            if (gr != null)
            {
                if (!add || !inner.MultiSelect)
                {
                    if (!SameItem(current, item) || inner.CurrentCell == null || inner.CurrentCell.OwningRow != gr) TrySetCurrentCell(FirstVisibleCell(gr));
                    populating = true;
                    try { inner.ClearSelection(); gr.Selected = true; } finally { populating = false; }
                }
                else
                {
                    populating = true;
                    try { gr.Selected = true; } finally { populating = false; }
                }
            }
            if (!add || current == null) current = item;
            SyncExternalPosition();
            RaiseSelectionChangedIfNew();
        }

        internal void ClearSelection()
        {
            populating = true;
            try { inner.ClearSelection(); } finally { populating = false; }
        }

        private void SyncCurrentFromInner()
        {
            var r = inner.CurrentRow;
            // leaving a row added through the new-row line commits it (Mono raises no RowValidating)
            if (pendingNew != null && r != null && !SameItem(r.Tag, pendingNew) && FindGridRow(pendingNew) != null) CommitPendingNew();
            if (r == null || r.Tag == null || r.Tag == NewRowLine) return;
            if (!SameItem(r.Tag, current))
            {
                current = r.Tag;
                SyncExternalPosition();
                RaiseSelectionChangedIfNew();
            }
        }

        private void RaiseSelectionChangedIfNew(bool force = false)
        {
            var sb = new System.Text.StringBuilder();
            sb.Append(IndexOfItem(current)).Append(':').Append(current == null ? 0 : RuntimeHelpersHash(current));
            foreach (DataGridViewRow r in inner.Rows) if (r.Selected) sb.Append(',').Append(r.Index);
            string sig = sb.ToString();
            if (!force && sig == lastSelectionSignature) return;
            lastSelectionSignature = sig;
            SelectionChanged?.Invoke(this, EventArgs.Empty);
        }

        private static int RuntimeHelpersHash(object o) => o is DataRowView v ? System.Runtime.CompilerServices.RuntimeHelpers.GetHashCode(v.Row) : System.Runtime.CompilerServices.RuntimeHelpers.GetHashCode(o);

        private void TrySetCurrentCell(DataGridViewCell cell)
        {
            if (cell == null) return;
            bool p = populating;
            populating = true;
            try { inner.CurrentCell = cell; }
            catch (Exception) { }
            finally { populating = p; }
        }

        private static DataGridViewCell FirstVisibleCell(DataGridViewRow r)
        {
            foreach (DataGridViewCell c in r.Cells) if (c.Visible) return c;
            return null;
        }

        private DataGridViewRow FindGridRow(object item)
        {
            if (item == null) return null;
            foreach (DataGridViewRow r in inner.Rows) if (r.Tag != null && SameItem(r.Tag, item)) return r;
            return null;
        }

        private DataGridViewColumn FindGridColumn(GridEXColumn c)
        {
            foreach (DataGridViewColumn dc in inner.Columns) if (ReferenceEquals(dc.Tag, c)) return dc;
            return null;
        }

        #endregion

        #region display

        internal void OnColumnsChanged()
        {
            if (initializing || inner == null) return;
            BuildGridColumns();
            RefreshDisplay();
            if (fieldChooser != null && !fieldChooser.IsDisposed && fieldChooser.Visible && !fieldChooser.Toggling) fieldChooser.Fill();
        }

        private void ApplyLayout(string layout)
        {
            root.Columns.Clear();
            autoColumns = false;
            if (!string.IsNullOrEmpty(layout)) LayoutFormat.Parse(layout, this);
            if (!initializing) { BuildGridColumns(); if (dataSource != null) Bind(); }
        }

        private void BuildGridColumns()
        {
            if (initializing) return;
            bool p = populating;
            populating = true;
            try
            {
                inner.Rows.Clear();
                inner.Columns.Clear();
                DataTable table = (list as DataView)?.Table ?? ((list as BindingSource)?.List as DataView)?.Table;
                foreach (var c in root.Columns)
                {
                    DataGridViewColumn dc;
                    Type t = table != null && c.DataMember != null && table.Columns.Contains(c.DataMember) ? table.Columns[c.DataMember].DataType : null;
                    if (c.HasValueList)
                    {
                        var cc = new DataGridViewComboBoxColumn { DisplayStyle = DataGridViewComboBoxDisplayStyle.ComboBox, FlatStyle = FlatStyle.Standard };
                        foreach (var it in c.ValueList) cc.Items.Add(it.Text ?? "");
                        dc = cc;
                    }
                    else if (c.ColumnType == ColumnType.CheckBox || t == typeof(bool)) dc = new DataGridViewCheckBoxColumn { ThreeState = false };
                    else dc = new DataGridViewTextBoxColumn();
                    dc.Name = c.Key ?? c.DataMember ?? "";
                    dc.HeaderText = c.Caption ?? "";
                    dc.Visible = c.Visible;
                    dc.Width = Math.Max(5, c.Width);
                    dc.FillWeight = Math.Max(1, c.Width);
                    dc.ReadOnly = !c.EditEnabled;
                    dc.SortMode = DataGridViewColumnSortMode.NotSortable;
                    dc.Tag = c;
                    inner.Columns.Add(dc);
                }
            }
            finally { populating = p; }
        }

        private void RequestDisplayRefresh()
        {
            if (innerEventDepth > 0 && IsHandleCreated)
            {
                if (refreshPosted) return;
                refreshPosted = true;
                BeginInvoke(new Action(() => { refreshPosted = false; if (!IsDisposed) RefreshDisplay(); }));
            }
            else RefreshDisplay();
        }

        /// <summary>Brings the inner DataGridView in line with the model (rows, values, current row).</summary>
        private void RefreshDisplay()
        {
            if (initializing || inner.Columns.Count == 0) return;
            bool same = true;
            int n = 0;
            foreach (DataGridViewRow r in inner.Rows)
            {
                if (r.Tag == NewRowLine) continue;
                if (n >= rows.Count || !SameItem(r.Tag, rows[n])) { same = false; break; }
                n++;
            }
            same = same && n == rows.Count;
            int lines = 0;
            foreach (DataGridViewRow r in inner.Rows) if (r.Tag == NewRowLine) lines++;
            bool wantLine = ShowNewRowLine;
            if (same && (wantLine ? lines != 1 || inner.Rows[inner.Rows.Count - 1].Tag != NewRowLine : lines != 0)) same = false;
            bool p = populating;
            populating = true;
            int col = inner.CurrentCell?.ColumnIndex ?? -1; // the current cell keeps its column (the row may be rebuilt)
            try
            {
                if (same)
                {
                    foreach (DataGridViewRow r in inner.Rows) if (r.Tag != NewRowLine) FillRow(r, r.Tag);
                }
                else
                {
                    if (inner.IsCurrentCellInEditMode) inner.CancelEdit();
                    inner.Rows.Clear();
                    foreach (var it in rows)
                    {
                        int i = inner.Rows.Add();
                        var r = inner.Rows[i];
                        r.Tag = it;
                        FillRow(r, it);
                    }
                    if (wantLine)
                    {
                        var r = inner.Rows[inner.Rows.Add()];
                        r.Tag = NewRowLine;
                        r.HeaderCell.Value = "*";
                    }
                }
                var gr = FindGridRow(current);
                if (gr != null && (inner.CurrentCell == null || inner.CurrentCell.OwningRow != gr || col >= 0 && inner.CurrentCell.ColumnIndex != col))
                {
                    TrySetCurrentCell(col >= 0 && gr.Cells[col].Visible ? gr.Cells[col] : FirstVisibleCell(gr));
                    inner.ClearSelection();
                    gr.Selected = true;
                }
            }
            finally { populating = p; }
            ApplyInnerSettings();
        }

        internal void RefreshRow(object item)
        {
            var r = FindGridRow(item);
            if (r == null) return;
            bool p = populating;
            populating = true;
            try { FillRow(r, item); } finally { populating = p; }
        }

        private void FillRow(DataGridViewRow r, object item)
        {
            foreach (DataGridViewCell cell in r.Cells)
            {
                if (cell.IsInEditMode) continue;
                var c = cell.OwningColumn.Tag as GridEXColumn;
                if (c == null) continue;
                object v = FormatValue(c, ReadMember(item, c.DataMember));
                if (cell is DataGridViewComboBoxCell && v is string s && s.Length > 0)
                {
                    var cc = (DataGridViewComboBoxColumn)cell.OwningColumn;
                    if (!cc.Items.Contains(s)) cc.Items.Add(s);
                }
                cell.Value = v;
                if (depth.TryGetValue(item, out int d) && cell.ColumnIndex == FirstVisibleColumnIndex())
                    cell.Style.Padding = new Padding(d * 16, 0, 0, 0);
            }
            FormattingRow?.Invoke(this, new RowLoadEventArgs(new GridEXRow(this, item)));
        }

        private int FirstVisibleColumnIndex()
        {
            var c = inner.Columns.GetFirstColumn(DataGridViewElementStates.Visible);
            return c?.Index ?? -1;
        }

        internal object FormatValue(GridEXColumn c, object raw)
        {
            if (c.HasValueList)
            {
                var it = c.ValueList.Find(raw);
                return it != null ? it.Text : (raw == null || raw is DBNull ? null : Convert.ToString(raw, CultureInfo.CurrentCulture));
            }
            var dc = FindGridColumn(c);
            if (dc is DataGridViewCheckBoxColumn) return ToBool(raw);
            if (raw == null || raw is DBNull) return null;
            if (raw is IFormattable f && !string.IsNullOrEmpty(c.FormatString)) return f.ToString(c.FormatString, CultureInfo.CurrentCulture);
            if (raw is DateTime dt) return dt.TimeOfDay == TimeSpan.Zero ? dt.ToShortDateString() : dt.ToString("g", CultureInfo.CurrentCulture);
            if (raw is byte[]) return "(binary)";
            return Convert.ToString(raw, CultureInfo.CurrentCulture);
        }

        private static bool ToBool(object v)
        {
            if (v == null || v is DBNull) return false;
            if (v is bool b) return b;
            if (v is string s) return s == "1" || s.Equals("true", StringComparison.OrdinalIgnoreCase) || s == "-1";
            try { return Convert.ToDouble(v, CultureInfo.InvariantCulture) != 0; } catch { return false; }
        }

        #endregion

        #region editing

        private void OnInnerCellBeginEdit(DataGridViewCellCancelEventArgs e)
        {
            var c = inner.Columns[e.ColumnIndex].Tag as GridEXColumn;
            object item = inner.Rows[e.RowIndex].Tag;
            var args = new EditingCellEventArgs(c, item == null ? null : ReadMember(item, c?.DataMember));
            EditingCell?.Invoke(this, args);
            if (args.Cancel) e.Cancel = true;
        }

        private void OnInnerCellLeave(DataGridViewCellEventArgs e)
        {
            if (populating || e.RowIndex < 0 || e.RowIndex >= inner.Rows.Count) return;
            object item = inner.Rows[e.RowIndex].Tag;
            if (item == null) return;
            var args = new CurrentCellChangingEventArgs(new GridEXRow(this, item), inner.Columns[e.ColumnIndex].Tag as GridEXColumn);
            CurrentCellChanging?.Invoke(this, args);
        }

        /// <summary>A value typed into the new-row line starts a pending new record of the data source.</summary>
        private void StartNewRecord(DataGridViewRow r)
        {
            if (pendingNew != null) CommitPendingNew();
            addingNew = true;
            try { pendingNew = list.AddNew() as DataRowView; }
            finally { addingNew = false; }
            if (pendingNew == null) return;
            r.Tag = pendingNew;
            r.HeaderCell.Value = null;
            current = pendingNew;
            foreach (DataGridViewCell cell in r.Cells)
                if (cell.Value != null && cell.OwningColumn.Tag is GridEXColumn c && !(cell.Value is bool b && !b)) TryWrite(pendingNew, c, cell.Value);
            RequestDisplayRefresh(); // adds a fresh new-row line
        }

        private void OnInnerCellValueChanged(DataGridViewCellEventArgs e)
        {
            if (populating || e.RowIndex < 0 || e.ColumnIndex < 0 || e.RowIndex >= inner.Rows.Count) return;
            var r = inner.Rows[e.RowIndex];
            object item = r.Tag;
            var c = inner.Columns[e.ColumnIndex].Tag as GridEXColumn;
            if (item == null || c == null) return;
            object cellValue = r.Cells[e.ColumnIndex].Value;
            if (item == NewRowLine)
            {
                if (list == null || !list.AllowNew) return;
                StartNewRecord(r);
                if (pendingNew != null) CellValueChanged?.Invoke(this, new ColumnActionEventArgs(c));
                return;
            }
            if (item is DataRowView v && v == pendingNew)
            {
                if (TryWrite(v, c, cellValue)) CellValueChanged?.Invoke(this, new ColumnActionEventArgs(c));
                return;
            }
            var edit = item as IEditableObject;
            edit?.BeginEdit();
            if (!TryWrite(item, c, cellValue)) { edit?.CancelEdit(); RefreshRow(item); return; }
            CellValueChanged?.Invoke(this, new ColumnActionEventArgs(c));
            var args = new CancelEventArgs();
            UpdatingRecord?.Invoke(this, args);
            if (args.Cancel) { edit?.CancelEdit(); RefreshRow(item); return; }
            try { edit?.EndEdit(); }
            catch (Exception ex)
            {
                edit?.CancelEdit();
                RefreshRow(item);
                MessageBox.Show(ex.Message, "Invalid value", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        private bool TryWrite(object item, GridEXColumn c, object cellValue)
        {
            try
            {
                object v = cellValue;
                if (c.HasValueList)
                {
                    var it = c.ValueList.FindText(cellValue as string);
                    if (it != null) v = it.Value;
                }
                WriteMember(item, c.DataMember, v);
                return true;
            }
            catch (Exception) { return false; }
        }

        private void OnInnerRowValidating(DataGridViewCellCancelEventArgs e)
        {
            if (populating || pendingNew == null || e.RowIndex < 0 || e.RowIndex >= inner.Rows.Count) return;
            if (!SameItem(inner.Rows[e.RowIndex].Tag, pendingNew)) return;
            if (inner.IsCurrentCellDirty) inner.CommitEdit(DataGridViewDataErrorContexts.Commit);
            if (!CommitPendingNew()) e.Cancel = true;
        }

        /// <summary>Raises AddingRecord and adds the pending new row to the data source (or drops it when cancelled).</summary>
        private bool CommitPendingNew()
        {
            var v = pendingNew;
            if (v == null) return true;
            current = v;
            var args = new CancelEventArgs();
            AddingRecord?.Invoke(this, args);
            if (args.Cancel) { CancelPendingNew(); return true; }
            try
            {
                v.EndEdit();
                pendingNew = null;
                RequestDisplayRefresh();
                return true;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "Invalid record", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
        }

        private void CancelPendingNew()
        {
            var v = pendingNew;
            pendingNew = null;
            if (v == null) return;
            if (SameItem(current, v)) current = null;
            try { v.CancelEdit(); } catch { }
            RebuildModel();
            if (current == null && rows.Count > 0) current = rows[rows.Count - 1];
            RequestDisplayRefresh();
            RaiseSelectionChangedIfNew();
        }

        internal void DeleteItems(IList<object> items)
        {
            if (items == null || items.Count == 0) return;
            var all = new CancelEventArgs();
            DeletingRecords?.Invoke(this, all);
            if (all.Cancel) return;
            bool any = false;
            foreach (var item in items)
            {
                var args = new RowActionCancelEventArgs(new GridEXRow(this, item));
                DeletingRecord?.Invoke(this, args);
                if (args.Cancel) continue;
                if (item is DataRowView v && v == pendingNew) { CancelPendingNew(); any = true; continue; }
                if (item is DataRowView dv) { dv.Delete(); any = true; }
                else if (list != null && list.AllowRemove) { list.Remove(item); any = true; }
            }
            if (any) RecordsDeleted?.Invoke(this, EventArgs.Empty);
        }

        #endregion

        #region member access

        internal static object ReadMember(object item, string member)
        {
            if (item == null || string.IsNullOrEmpty(member)) return null;
            if (item is DataRowView v)
            {
                var t = v.Row.Table;
                if (!t.Columns.Contains(member)) return null;
                if (v.Row.RowState == DataRowState.Deleted) return v.Row[member, DataRowVersion.Original];
                if (v.Row.RowState == DataRowState.Detached && !v.IsNew && !v.Row.HasVersion(DataRowVersion.Proposed)) return null;
                return v[member];
            }
            if (item is DataRow dr) return dr.Table.Columns.Contains(member) ? dr[member] : null;
            var pd = TypeDescriptor.GetProperties(item).Find(member, true);
            return pd?.GetValue(item);
        }

        internal static void WriteMember(object item, string member, object value)
        {
            if (item == null || string.IsNullOrEmpty(member)) return;
            if (item is DataRowView v)
            {
                var col = v.Row.Table.Columns[member];
                if (col == null) return;
                v[col.ColumnName] = ConvertTo(value, col.DataType);
                return;
            }
            if (item is DataRow dr)
            {
                var col = dr.Table.Columns[member];
                if (col != null) dr[col] = ConvertTo(value, col.DataType);
                return;
            }
            var pd = TypeDescriptor.GetProperties(item).Find(member, true);
            if (pd != null && !pd.IsReadOnly) pd.SetValue(item, ConvertTo(value, pd.PropertyType) is DBNull ? null : ConvertTo(value, pd.PropertyType));
        }

        internal static object ConvertTo(object value, Type target)
        {
            if (value == null || value is DBNull) return DBNull.Value;
            if (target == null || target == typeof(object) || target.IsInstanceOfType(value)) return value;
            target = Nullable.GetUnderlyingType(target) ?? target;
            if (value is string s)
            {
                if (target == typeof(string)) return s;
                if (s.Trim().Length == 0) return DBNull.Value;
                if (target == typeof(DateTime)) return DateTime.Parse(s, CultureInfo.CurrentCulture);
                if (target == typeof(bool)) return ToBool(s);
                if (target == typeof(Guid)) return new Guid(s);
                if (target == typeof(TimeSpan)) return TimeSpan.Parse(s, CultureInfo.CurrentCulture);
                return Convert.ChangeType(s, target, CultureInfo.CurrentCulture);
            }
            if (value is bool b && target != typeof(string)) return Convert.ChangeType(b ? 1 : 0, target, CultureInfo.InvariantCulture);
            if (target == typeof(bool)) return ToBool(value);
            if (target == typeof(string)) return Convert.ToString(value, CultureInfo.CurrentCulture);
            return Convert.ChangeType(value, target, CultureInfo.CurrentCulture);
        }

        #endregion

        /// <summary>The DataGridView that shows the grid.</summary>
        private sealed class InnerGrid : DataGridView
        {
            internal InnerGrid(GridEX owner)
            {
                SelectionMode = DataGridViewSelectionMode.FullRowSelect;
                AllowUserToResizeRows = false;
                AllowUserToOrderColumns = false;
                AutoGenerateColumns = false;
                BackgroundColor = SystemColors.Window;
                BorderStyle = BorderStyle.FixedSingle;
                EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2;
                RowTemplate.Height = 18;
                ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
                ColumnHeadersHeight = 20;
            }

            // The grid is filled by GridEX, never data-bound: a binding context arriving later (Mono creates the
            // form's lazily, e.g. when a drop-down cell starts editing) must not re-bind it and move the current cell.
            protected override void OnBindingContextChanged(EventArgs e) { }
        }
    }
}
