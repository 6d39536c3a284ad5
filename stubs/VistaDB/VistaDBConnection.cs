// Stand-in for the VistaDB embedded database (VistaDB.Provider): connection and transaction, handed on to
// SQLite (Mono.Data.Sqlite). "Data Source=<path>[;...]" opens that SQLite file, foreign keys on.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.IO;
using Mono.Data.Sqlite;
using VistaDB.Diagnostic;

namespace VistaDB.Provider
{
    /// <summary>A connection to one database file; the file must exist (Open does not create it).</summary>
    public sealed class VistaDBConnection : DbConnection, ICloneable
    {
        /// <summary>Error number when the database file named by Data Source cannot be opened.</summary>
        public const int CannotOpenDatabase = 100;

        private string _connectionString = "";
        private SqliteConnection _inner;
        private HashSet<string> _dateColumns;
        private readonly Dictionary<string, string> _identityColumns = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

        public VistaDBConnection() { }

        public VistaDBConnection(string connectionString) { ConnectionString = connectionString; }

        public override string ConnectionString
        {
            get => _connectionString;
            set
            {
                if (State == ConnectionState.Open) throw new InvalidOperationException("The connection is open.");
                _connectionString = value ?? "";
            }
        }

        public override string DataSource => FilePath(_connectionString);
        public override string Database => Path.GetFileNameWithoutExtension(DataSource);
        public override string ServerVersion => _inner != null ? _inner.ServerVersion : "";
        public override ConnectionState State =>
            _inner != null && _inner.State == ConnectionState.Open ? ConnectionState.Open : ConnectionState.Closed;

        /// <summary>On while a transaction begun on this connection is neither committed nor rolled back.</summary>
        public VistaDBTransaction.TransactionMode TransactionMode =>
            CurrentTransaction != null ? VistaDBTransaction.TransactionMode.On : VistaDBTransaction.TransactionMode.Off;

        internal VistaDBTransaction CurrentTransaction { get; set; }

        /// <summary>
        /// The open connection of each file (full path) whose transaction is in progress. VistaDB let the other
        /// connections of the process read and write while it ran, where SQLite would lock them out; their
        /// commands run on that connection instead, so they take part in its transaction.
        /// </summary>
        private static readonly Dictionary<string, VistaDBConnection> openTransactions = new Dictionary<string, VistaDBConnection>();

        /// <summary>The connection this one's commands run on: itself, or the one with a transaction open on its file.</summary>
        internal VistaDBConnection Runner =>
            CurrentTransaction == null && openTransactions.TryGetValue(Path.GetFullPath(DataSource), out var owner) && owner != this ? owner : this;

        internal SqliteConnection Inner =>
            _inner ?? throw new InvalidOperationException("The connection is not open.");

        public override void Open()
        {
            if (State == ConnectionState.Open) throw new InvalidOperationException("The connection is already open.");
            string path = DataSource;
            if (path.Length == 0)
                throw new VistaDBException(CannotOpenDatabase, "No Data Source in the connection string.");
            if (!File.Exists(path))
                throw new VistaDBException(CannotOpenDatabase, "Cannot open database file: " + path);
            var inner = new SqliteConnection("Data Source=" + path + ";Version=3;Default Timeout=10");
            try
            {
                inner.Open();
                using (var cmd = inner.CreateCommand())
                {
                    cmd.CommandText = "PRAGMA foreign_keys = ON";
                    cmd.ExecuteNonQuery();
                }
            }
            catch (SqliteException ex)
            {
                inner.Dispose();
                throw new VistaDBException(CannotOpenDatabase, "Cannot open database file: " + path + ". " + ex.Message, ex);
            }
            _inner = inner;
            _dateColumns = null;
            _identityColumns.Clear();
        }

        public override void Close()
        {
            if (_inner == null) return;
            if (CurrentTransaction != null) CurrentTransaction.Rollback();
            _inner.Dispose();
            _inner = null;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }

        public override void ChangeDatabase(string databaseName) =>
            throw new NotSupportedException("Open a new connection for another database file.");

        public new VistaDBTransaction BeginTransaction()
        {
            if (CurrentTransaction != null) throw new InvalidOperationException("A transaction is already active on this connection.");
            CurrentTransaction = new VistaDBTransaction(this, Inner.BeginTransaction());
            string key = Path.GetFullPath(DataSource);
            if (!openTransactions.ContainsKey(key)) openTransactions[key] = this;
            return CurrentTransaction;
        }

        internal void TransactionEnded()
        {
            CurrentTransaction = null;
            string key = Path.GetFullPath(DataSource);
            if (openTransactions.TryGetValue(key, out var owner) && owner == this) openTransactions.Remove(key);
        }

        public new VistaDBTransaction BeginTransaction(IsolationLevel isolationLevel) => BeginTransaction();

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) => BeginTransaction();

        public new VistaDBCommand CreateCommand() => new VistaDBCommand(null, this);

        protected override DbCommand CreateDbCommand() => CreateCommand();

        public object Clone() => new VistaDBConnection(_connectionString);

        /// <summary>
        /// Closed connections hold no file handle here (each Close releases the SQLite handle), so there is
        /// no pool left to clear.
        /// </summary>
        public static void ClearAllPools() { }

        /// <summary>The file named by "Data Source" (or "DataSource"), with Windows separators made '/'.</summary>
        internal static string FilePath(string connectionString)
        {
            foreach (string part in (connectionString ?? "").Split(';'))
            {
                int eq = part.IndexOf('=');
                if (eq < 0) continue;
                string key = part.Substring(0, eq).Trim().Replace(" ", "");
                if (key.Equals("DataSource", StringComparison.OrdinalIgnoreCase))
                    return NormalizePath(part.Substring(eq + 1).Trim().Trim('"'));
            }
            return "";
        }

        internal static string NormalizePath(string path) =>
            Path.DirectorySeparatorChar == '/' ? path.Replace('\\', '/') : path;

        /// <summary>Names of all columns declared as a date or time, in any table (for binding date text).</summary>
        internal HashSet<string> DateColumns
        {
            get
            {
                if (_dateColumns != null) return _dateColumns;
                var set = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
                foreach (string table in TableNames())
                    foreach (var col in TableInfo(table))
                        if (col.Type.IndexOf("DATE", StringComparison.OrdinalIgnoreCase) >= 0 ||
                            col.Type.IndexOf("TIME", StringComparison.OrdinalIgnoreCase) >= 0)
                            set.Add(col.Name);
                return _dateColumns = set;
            }
        }

        /// <summary>The identity (INTEGER PRIMARY KEY, the row id) column of a table, or null.</summary>
        internal string IdentityColumn(string table)
        {
            if (_identityColumns.TryGetValue(table, out string known)) return known;
            string found = null;
            int keys = 0;
            foreach (var col in TableInfo(table))
            {
                if (col.Pk <= 0) continue;
                keys++;
                if (col.Type.Equals("INTEGER", StringComparison.OrdinalIgnoreCase)) found = col.Name;
            }
            if (keys != 1) found = null;
            _identityColumns[table] = found;
            return found;
        }

        /// <summary>Forgets cached table layouts (after DDL).</summary>
        internal void SchemaChanged()
        {
            _dateColumns = null;
            _identityColumns.Clear();
        }

        internal struct ColumnInfo
        {
            public string Name, Type;
            public int Pk;
        }

        internal List<string> TableNames()
        {
            var list = new List<string>();
            using (var cmd = Inner.CreateCommand())
            {
                cmd.CommandText = "SELECT name FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite%'";
                if (CurrentTransaction != null) cmd.Transaction = CurrentTransaction.Inner;
                using (var r = cmd.ExecuteReader())
                    while (r.Read()) list.Add(r.GetString(0));
            }
            return list;
        }

        internal List<ColumnInfo> TableInfo(string table)
        {
            var list = new List<ColumnInfo>();
            using (var cmd = Inner.CreateCommand())
            {
                cmd.CommandText = "PRAGMA table_info(\"" + table.Replace("\"", "\"\"") + "\")";
                if (CurrentTransaction != null) cmd.Transaction = CurrentTransaction.Inner;
                using (var r = cmd.ExecuteReader())
                    while (r.Read())
                        list.Add(new ColumnInfo
                        {
                            Name = Convert.ToString(r.GetValue(1)),
                            Type = Convert.ToString(r.GetValue(2)),
                            Pk = Convert.ToInt32(r.GetValue(5))
                        });
            }
            return list;
        }
    }

    /// <summary>A transaction on one connection.</summary>
    public sealed class VistaDBTransaction : DbTransaction
    {
        /// <summary>Whether a connection has a transaction in progress.</summary>
        public enum TransactionMode { Off, On }

        private VistaDBConnection _connection;

        internal VistaDBTransaction(VistaDBConnection connection, SqliteTransaction inner)
        {
            _connection = connection;
            Inner = inner;
        }

        internal SqliteTransaction Inner { get; }

        public new VistaDBConnection Connection => _connection;
        protected override DbConnection DbConnection => _connection;
        public override IsolationLevel IsolationLevel => IsolationLevel.Serializable;

        public override void Commit()
        {
            if (_connection == null) throw new InvalidOperationException("The transaction has already been committed or rolled back.");
            try { Inner.Commit(); }
            catch (SqliteException ex) { throw VistaDBErrors.Map(ex, "COMMIT"); }
            Finish();
        }

        /// <summary>Undoes the transaction's work; nothing to do once it has ended.</summary>
        public override void Rollback()
        {
            if (_connection == null) return;
            try { Inner.Rollback(); }
            catch (SqliteException) { /* SQLite already ended it (e.g. after a failed commit) */ }
            finally { Finish(); }
        }

        private void Finish()
        {
            if (_connection != null && _connection.CurrentTransaction == this) _connection.TransactionEnded();
            _connection = null;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && _connection != null) Rollback();
            base.Dispose(disposing);
        }
    }
}
