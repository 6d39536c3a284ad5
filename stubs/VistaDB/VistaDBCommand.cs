// Stand-in for the VistaDB embedded database (VistaDB.Provider): commands and parameters. The T-SQL text is
// translated for SQLite just before it runs (SqlTranslator); the command text itself stays as written.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Globalization;
using Mono.Data.Sqlite;

namespace VistaDB.Provider
{
    public sealed class VistaDBCommand : DbCommand, ICloneable
    {
        private VistaDBConnection _connection;
        private VistaDBTransaction _transaction;
        private readonly VistaDBParameterCollection _parameters = new VistaDBParameterCollection();

        public VistaDBCommand() { }
        public VistaDBCommand(string commandText) { CommandText = commandText; }
        public VistaDBCommand(string commandText, VistaDBConnection connection) { CommandText = commandText; _connection = connection; }
        public VistaDBCommand(string commandText, VistaDBConnection connection, VistaDBTransaction transaction)
            : this(commandText, connection) { _transaction = transaction; }

        public override string CommandText { get; set; } = "";
        public override int CommandTimeout { get; set; } = 30;
        public override CommandType CommandType { get; set; } = CommandType.Text;
        public override bool DesignTimeVisible { get; set; } = true;
        public override UpdateRowSource UpdatedRowSource { get; set; } = UpdateRowSource.None;

        public new VistaDBConnection Connection { get => _connection; set => _connection = value; }
        protected override DbConnection DbConnection { get => _connection; set => _connection = (VistaDBConnection)value; }

        public new VistaDBTransaction Transaction { get => _transaction; set => _transaction = value; }
        protected override DbTransaction DbTransaction { get => _transaction; set => _transaction = (VistaDBTransaction)value; }

        public new VistaDBParameterCollection Parameters => _parameters;
        protected override DbParameterCollection DbParameterCollection => _parameters;

        public new VistaDBParameter CreateParameter() => new VistaDBParameter();
        protected override DbParameter CreateDbParameter() => CreateParameter();

        public override void Cancel() { }
        public override void Prepare() { }

        public object Clone()
        {
            var copy = new VistaDBCommand(CommandText, _connection, _transaction)
            {
                CommandTimeout = CommandTimeout,
                CommandType = CommandType,
                UpdatedRowSource = UpdatedRowSource
            };
            foreach (VistaDBParameter p in _parameters) copy.Parameters.Add(p.Clone());
            return copy;
        }

        public override int ExecuteNonQuery()
        {
            var translated = SqlTranslator.Translate(CommandText, OpenConnection());
            using (var cmd = Build(translated))
            {
                try { return cmd.ExecuteNonQuery(); }
                catch (SqliteException ex) { throw VistaDBErrors.Map(ex, translated.Kind); }
                finally { if (translated.ChangesSchema) _connection.SchemaChanged(); }
            }
        }

        public override object ExecuteScalar()
        {
            using (var reader = ExecuteReader(CommandBehavior.Default))
                return reader.Read() && reader.FieldCount > 0 ? reader.GetValue(0) : null;
        }

        public new VistaDBDataReader ExecuteReader() => ExecuteReader(CommandBehavior.Default);

        public new VistaDBDataReader ExecuteReader(CommandBehavior behavior)
        {
            var translated = SqlTranslator.Translate(CommandText, OpenConnection());
            using (var cmd = Build(translated))
            {
                try
                {
                    return new VistaDBDataReader(cmd.ExecuteReader(behavior & ~CommandBehavior.CloseConnection), behavior,
                        (behavior & CommandBehavior.CloseConnection) != 0 ? _connection : null);
                }
                catch (SqliteException ex) { throw VistaDBErrors.Map(ex, translated.Kind); }
                finally { if (translated.ChangesSchema) _connection.SchemaChanged(); }
            }
        }

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior) => ExecuteReader(behavior);

        private VistaDBConnection OpenConnection()
        {
            if (_connection == null) throw new InvalidOperationException("The command has no connection.");
            if (_connection.State != ConnectionState.Open) throw new InvalidOperationException("The connection is not open.");
            return _connection;
        }

        /// <summary>The SQLite command for the translated text, with the parameters' values in SQLite's forms.</summary>
        private SqliteCommand Build(SqlTranslator.Result translated)
        {
            VistaDBConnection runner = _connection.Runner;
            var cmd = runner.Inner.CreateCommand();
            cmd.CommandText = translated.Sql;
            cmd.CommandTimeout = CommandTimeout;
            if (runner.CurrentTransaction != null) cmd.Transaction = runner.CurrentTransaction.Inner;
            HashSet<string> dateParameters = translated.DateParameters;
            foreach (VistaDBParameter p in _parameters)
            {
                string name = p.ParameterName.StartsWith("@") ? p.ParameterName : "@" + p.ParameterName;
                // Only parameters the SQL names are bound, spelled as the SQL spells them.
                if (!translated.Parameters.TryGetValue(name, out string spelled)) continue;
                cmd.Parameters.Add(new SqliteParameter(spelled, ToSqlite(p.Value, dateParameters.Contains(name))));
            }
            return cmd;
        }

        /// <summary>Dates are stored as "yyyy-MM-dd HH:mm:ss" text, booleans as 1/0.</summary>
        internal static object ToSqlite(object value, bool dateColumn)
        {
            switch (value)
            {
                case null:
                case DBNull _:
                    return DBNull.Value;
                case DateTime d:
                    return FormatDate(d);
                case DateTimeOffset o:
                    return FormatDate(o.DateTime);
                case bool b:
                    return b ? 1L : 0L;
                case decimal m:
                    // SQLite has no decimal storage class, so a decimal is bound as a double and
                    // keeps only double precision, where VistaDB's decimal columns hold the exact
                    // value.
                    return (double)m;
                case char c:
                    return c.ToString();
                case Guid g:
                    return g.ToString();
                case Enum e:
                    return Convert.ToInt64(e, CultureInfo.InvariantCulture);
                case string s when dateColumn:
                    if (s.Trim().Length == 0) return DBNull.Value;
                    if (DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, out DateTime local) ||
                        DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, out local))
                        return FormatDate(local);
                    return s;
                default:
                    return value;
            }
        }

        internal static string FormatDate(DateTime d) => d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
    }

    public sealed class VistaDBParameter : DbParameter, ICloneable
    {
        private string _name = "";

        public VistaDBParameter() { }
        public VistaDBParameter(string name, object value) { ParameterName = name; Value = value; }
        public VistaDBParameter(string name, SqlDbType type) { ParameterName = name; SqlDbType = type; }

        public override string ParameterName { get => _name; set => _name = value ?? ""; }
        public override object Value { get; set; }
        public override DbType DbType { get; set; } = DbType.Object;
        public SqlDbType SqlDbType { get; set; } = SqlDbType.Variant;
        public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;
        public override bool IsNullable { get; set; } = true;
        public override int Size { get; set; }
        public override string SourceColumn { get; set; } = "";
        public override bool SourceColumnNullMapping { get; set; }
        public override DataRowVersion SourceVersion { get; set; } = DataRowVersion.Current;
        public override void ResetDbType() { DbType = DbType.Object; }

        public VistaDBParameter Clone() => (VistaDBParameter)MemberwiseClone();
        object ICloneable.Clone() => Clone();
    }

    /// <summary>The parameters of one command, found by name without regard to case.</summary>
    public sealed class VistaDBParameterCollection : DbParameterCollection
    {
        private readonly List<VistaDBParameter> _items = new List<VistaDBParameter>();

        /// <summary>A parameter of the given type; its value is set afterwards through Value.</summary>
        public VistaDBParameter Add(string parameterName, SqlDbType type) => Add(new VistaDBParameter(parameterName, type));

        /// <summary>A parameter with the given value.</summary>
        public VistaDBParameter Add(string parameterName, object value) => Add(new VistaDBParameter(parameterName, value));

        public VistaDBParameter AddWithValue(string parameterName, object value) => Add(new VistaDBParameter(parameterName, value));

        public VistaDBParameter Add(VistaDBParameter parameter)
        {
            _items.Add(parameter);
            return parameter;
        }

        public new VistaDBParameter this[int index] { get => _items[index]; set => _items[index] = value; }
        public new VistaDBParameter this[string name] { get => _items[IndexOf(name)]; set => _items[IndexOf(name)] = value; }

        public override int Add(object value)
        {
            _items.Add((VistaDBParameter)value);
            return _items.Count - 1;
        }

        public override void AddRange(Array values)
        {
            foreach (object v in values) Add(v);
        }

        public override void Clear() => _items.Clear();
        public override bool Contains(object value) => _items.Contains(value as VistaDBParameter);
        public override bool Contains(string value) => IndexOf(value) >= 0;
        public override void CopyTo(Array array, int index) => ((ICollection)_items).CopyTo(array, index);
        public override int Count => _items.Count;
        public override IEnumerator GetEnumerator() => _items.GetEnumerator();
        public override int IndexOf(object value) => _items.IndexOf(value as VistaDBParameter);

        public override int IndexOf(string parameterName)
        {
            string bare = (parameterName ?? "").TrimStart('@');
            return _items.FindIndex(p => string.Equals(p.ParameterName.TrimStart('@'), bare, StringComparison.OrdinalIgnoreCase));
        }

        public override void Insert(int index, object value) => _items.Insert(index, (VistaDBParameter)value);
        public override bool IsFixedSize => false;
        public override bool IsReadOnly => false;
        public override bool IsSynchronized => false;
        public override void Remove(object value) => _items.Remove(value as VistaDBParameter);
        public override void RemoveAt(int index) => _items.RemoveAt(index);
        public override void RemoveAt(string parameterName) => _items.RemoveAt(IndexOf(parameterName));
        public override object SyncRoot => _items;

        protected override DbParameter GetParameter(int index) => _items[index];
        protected override DbParameter GetParameter(string parameterName) => _items[IndexOf(parameterName)];
        protected override void SetParameter(int index, DbParameter value) => _items[index] = (VistaDBParameter)value;
        protected override void SetParameter(string parameterName, DbParameter value) => _items[IndexOf(parameterName)] = (VistaDBParameter)value;
    }
}
