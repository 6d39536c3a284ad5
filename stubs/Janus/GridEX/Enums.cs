// Stand-in for the Janus GridEX control (Janus.Windows.GridEX): enumerations and event arguments. See README.md.
using System;
using System.ComponentModel;

namespace Janus.Windows.GridEX
{
    /// <summary>Three-state flag: Default means "the grid's own default".</summary>
    public enum InheritableBoolean { False = 0, True = 1, Default = 2 }

    public enum ButtonAppearance { Regular, Flat, Popup }
    public enum EnterKeyBehavior { None, NextCell, NextControl, NextRowFirstCell, New }
    public enum TabKeyBehavior { ChangeCells, ControlNavigation }
    public enum FormatMode { UseStringFormat, UseIFormattable }
    public enum HideSelection { Highlight, HighlightInactive }
    /// <summary>1 = MultipleSelection (the add-in sets SelectionMode = 1 on the e-mail grid that deletes several rows).</summary>
    public enum SelectionMode { SingleSelection = 0, MultipleSelection = 1 }
    public enum ColumnType { Text, CheckBox }

    internal static class IB
    {
        // VB code also assigns Boolean True (-1) to InheritableBoolean properties.
        internal static bool Get(InheritableBoolean v, bool dflt) => v == InheritableBoolean.Default ? dflt : v != InheritableBoolean.False;
    }

    public class ColumnActionEventArgs : EventArgs
    {
        public ColumnActionEventArgs(GridEXColumn column) { Column = column; }
        public GridEXColumn Column { get; }
    }

    public class CurrentCellChangingEventArgs : CancelEventArgs
    {
        public CurrentCellChangingEventArgs(GridEXRow row, GridEXColumn column) { Row = row; Column = column; }
        public GridEXRow Row { get; }
        public GridEXColumn Column { get; }
    }

    public class EditingCellEventArgs : CancelEventArgs
    {
        public EditingCellEventArgs(GridEXColumn column, object value) { Column = column; Value = value; }
        public GridEXColumn Column { get; }
        public object Value { get; }
    }

    public class RowActionCancelEventArgs : CancelEventArgs
    {
        public RowActionCancelEventArgs(GridEXRow row) { Row = row; }
        public GridEXRow Row { get; }
    }

    public class RowDragEventArgs : EventArgs
    {
        public RowDragEventArgs(GridEXRow row) { Row = row; }
        public GridEXRow Row { get; }
    }

    public class RowLoadEventArgs : EventArgs
    {
        public RowLoadEventArgs(GridEXRow row) { Row = row; }
        public GridEXRow Row { get; }
    }

    public delegate void ColumnActionEventHandler(object sender, ColumnActionEventArgs e);
    public delegate void CurrentCellChangingEventHandler(object sender, CurrentCellChangingEventArgs e);
    public delegate void EditingCellEventHandler(object sender, EditingCellEventArgs e);
    public delegate void RowActionCancelEventHandler(object sender, RowActionCancelEventArgs e);
    public delegate void RowDragEventHandler(object sender, RowDragEventArgs e);
    public delegate void RowLoadEventHandler(object sender, RowLoadEventArgs e);
}
