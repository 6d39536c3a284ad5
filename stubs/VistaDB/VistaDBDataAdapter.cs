// Stand-in for the VistaDB embedded database (VistaDB.Provider): data adapter, command builder and their
// row events, on SQLite. New identity values are written back into inserted rows.
using System;
using System.Data;
using System.Data.Common;

namespace VistaDB.Provider
{
    public delegate void VistaDBRowUpdatedEventHandler(object sender, VistaDBRowUpdatedEventArgs e);
    public delegate void VistaDBRowUpdatingEventHandler(object sender, VistaDBRowUpdatingEventArgs e);

    public sealed class VistaDBRowUpdatedEventArgs : RowUpdatedEventArgs
    {
        public VistaDBRowUpdatedEventArgs(DataRow row, IDbCommand command, StatementType statementType, DataTableMapping tableMapping)
            : base(row, command, statementType, tableMapping) { }

        public new VistaDBCommand Command => (VistaDBCommand)base.Command;
    }

    public sealed class VistaDBRowUpdatingEventArgs : RowUpdatingEventArgs
    {
        public VistaDBRowUpdatingEventArgs(DataRow row, IDbCommand command, StatementType statementType, DataTableMapping tableMapping)
            : base(row, command, statementType, tableMapping) { }

        public new VistaDBCommand Command { get => (VistaDBCommand)base.Command; set => base.Command = value; }
    }

    public sealed class VistaDBDataAdapter : DbDataAdapter
    {
        public VistaDBDataAdapter() { }
        public VistaDBDataAdapter(VistaDBCommand selectCommand) { SelectCommand = selectCommand; }
        public VistaDBDataAdapter(string selectCommandText, VistaDBConnection connection)
            : this(new VistaDBCommand(selectCommandText, connection)) { }
        public VistaDBDataAdapter(string selectCommandText, string connectionString)
            : this(new VistaDBCommand(selectCommandText, new VistaDBConnection(connectionString))) { }

        public new VistaDBCommand SelectCommand { get => (VistaDBCommand)base.SelectCommand; set => base.SelectCommand = value; }
        public new VistaDBCommand InsertCommand { get => (VistaDBCommand)base.InsertCommand; set => base.InsertCommand = value; }
        public new VistaDBCommand UpdateCommand { get => (VistaDBCommand)base.UpdateCommand; set => base.UpdateCommand = value; }
        public new VistaDBCommand DeleteCommand { get => (VistaDBCommand)base.DeleteCommand; set => base.DeleteCommand = value; }

        /// <summary>Raised after each row is sent; Errors holds the VistaDBException when the row failed.</summary>
        public event VistaDBRowUpdatedEventHandler RowUpdated;
        public event VistaDBRowUpdatingEventHandler RowUpdating;

        protected override RowUpdatedEventArgs CreateRowUpdatedEvent(DataRow dataRow, IDbCommand command, StatementType statementType, DataTableMapping tableMapping) =>
            new VistaDBRowUpdatedEventArgs(dataRow, command, statementType, tableMapping);

        protected override RowUpdatingEventArgs CreateRowUpdatingEvent(DataRow dataRow, IDbCommand command, StatementType statementType, DataTableMapping tableMapping) =>
            new VistaDBRowUpdatingEventArgs(dataRow, command, statementType, tableMapping);

        protected override void OnRowUpdating(RowUpdatingEventArgs value) => RowUpdating?.Invoke(this, (VistaDBRowUpdatingEventArgs)value);

        /// <summary>
        /// Handlers see the row as it was sent (a new row still has its temporary key); after them, an
        /// inserted row gets the identity value the database gave it.
        /// </summary>
        protected override void OnRowUpdated(RowUpdatedEventArgs value)
        {
            RowUpdated?.Invoke(this, (VistaDBRowUpdatedEventArgs)value);
            if (value.Status == UpdateStatus.Continue && value.Errors == null &&
                value.StatementType == StatementType.Insert && value.Row != null && value.RecordsAffected > 0)
                WriteBackIdentity(value);
        }

        private static void WriteBackIdentity(RowUpdatedEventArgs e)
        {
            var command = e.Command as VistaDBCommand;
            VistaDBConnection connection = command?.Connection;
            if (connection == null || connection.State != ConnectionState.Open) return;
            string table = SqlTranslator.InsertTable(command.CommandText);
            string identity = table == null ? null : connection.IdentityColumn(table);
            if (identity == null) return;
            string columnName = identity;
            if (e.TableMapping != null)
            {
                DataColumnMapping mapping = e.TableMapping.GetColumnMappingBySchemaAction(identity, MissingMappingAction.Passthrough);
                if (mapping != null) columnName = mapping.DataSetColumn;
            }
            DataColumn column = e.Row.Table.Columns[columnName];
            if (column == null) return;
            object id;
            using (var cmd = new VistaDBCommand("SELECT last_insert_rowid()", connection))
                id = cmd.ExecuteScalar();
            bool readOnly = column.ReadOnly;
            column.ReadOnly = false;
            e.Row[column] = column.DataType == typeof(object) ? id : Convert.ChangeType(id, column.DataType);
            column.ReadOnly = readOnly;
        }
    }

    /// <summary>Builds a table adapter's INSERT, UPDATE and DELETE from its SELECT (rows found by primary key).</summary>
    public sealed class VistaDBCommandBuilder : DbCommandBuilder
    {
        public VistaDBCommandBuilder()
        {
            QuotePrefix = "[";
            QuoteSuffix = "]";
            // The base DbCommandBuilder defaults to CompareAllSearchableValues. With
            // OverwriteChanges, the generated UPDATE and DELETE find a row by its primary key
            // alone. A change that another connection made to other columns since the read is
            // therefore overwritten, not reported as a concurrency violation.
            ConflictOption = ConflictOption.OverwriteChanges;
        }

        public VistaDBCommandBuilder(VistaDBDataAdapter adapter) : this() { DataAdapter = adapter; }

        public new VistaDBDataAdapter DataAdapter { get => (VistaDBDataAdapter)base.DataAdapter; set => base.DataAdapter = value; }

        protected override void ApplyParameterInfo(DbParameter parameter, DataRow row, StatementType statementType, bool whereClause) { }
        protected override string GetParameterName(int parameterOrdinal) => "@p" + parameterOrdinal;
        protected override string GetParameterName(string parameterName) => "@" + parameterName;
        protected override string GetParameterPlaceholder(int parameterOrdinal) => "@p" + parameterOrdinal;

        protected override void SetRowUpdatingHandler(DbDataAdapter adapter)
        {
            var vistaAdapter = (VistaDBDataAdapter)adapter;
            if (adapter == base.DataAdapter) vistaAdapter.RowUpdating -= OnRowUpdating;
            else vistaAdapter.RowUpdating += OnRowUpdating;
        }

        private void OnRowUpdating(object sender, VistaDBRowUpdatingEventArgs e) => RowUpdatingHandler(e);
    }
}
