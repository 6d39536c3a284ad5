// Stand-in for the DataMigrationWizard database migration engine: copies the source database's tables into
// a new destination database through SQLite (Mono.Data.Sqlite), reporting through three callbacks. Old SQL
// CE files cannot be read here; the source must be an SQLite file.
using System;
using System.Collections.Generic;
using System.IO;
using Mono.Data.Sqlite;
using VistaDB.Diagnostic;

namespace DataMigrationWizard
{
    public class DataMigrationEngine
    {
        private readonly string _source;
        private readonly string _destination;
        private readonly List<KeyValuePair<string, string>> _tables = new List<KeyValuePair<string, string>>();
        private readonly List<string> _indexes = new List<string>();

        /// <summary>
        /// Source and destination files with their passwords; the number and the two flags are settings of
        /// the original engine with no counterpart here (SQLite files carry no password either).
        /// </summary>
        public DataMigrationEngine(string sourceFile, string sourcePassword, string destinationFile, string destinationPassword,
                                   int option, bool flagA, bool flagB)
        {
            _source = Normalize(sourceFile);
            _destination = Normalize(destinationFile);
        }

        private static string Normalize(string path) =>
            Path.DirectorySeparatorChar == '/' ? (path ?? "").Replace('\\', '/') : path ?? "";

        /// <summary>Reads the source's tables (and their indexes) as CREATE statements.</summary>
        public void LoadDatabaseStructure(object progressCallback)
        {
            if (!File.Exists(_source)) throw new VistaDBException(100, "Cannot open source database file: " + _source);
            _tables.Clear();
            _indexes.Clear();
            try
            {
                using (var connection = Open(_source))
                using (var cmd = connection.CreateCommand())
                {
                    cmd.CommandText = "SELECT type, name, sql FROM sqlite_master WHERE sql IS NOT NULL AND name NOT LIKE 'sqlite%' ORDER BY rowid";
                    using (var r = cmd.ExecuteReader())
                        while (r.Read())
                        {
                            if (r.GetString(0) == "table") _tables.Add(new KeyValuePair<string, string>(r.GetString(1), r.GetString(2)));
                            else if (r.GetString(0) == "index") _indexes.Add(r.GetString(2));
                        }
                }
            }
            catch (SqliteException ex)
            {
                throw new VistaDBException(100, "Cannot read source database " + _source + ": " + ex.Message, ex);
            }
        }

        /// <summary>
        /// Creates the destination file anew (replacing an existing one) with the loaded tables and copies
        /// every row. listMessage gets one line per step, percent the progress 0..100, message the current step.
        /// </summary>
        public void GenerateDestinationDatabase(Action<string> listMessage, Action<int> percent, Action<string> message)
        {
            string temp = _destination + ".migrating";
            if (File.Exists(temp)) File.Delete(temp);
            SqliteConnection.CreateFile(temp);
            try
            {
                using (var connection = Open(temp))
                {
                    Execute(connection, "ATTACH DATABASE '" + _source.Replace("'", "''") + "' AS source");
                    using (var tx = connection.BeginTransaction())
                    {
                        for (int i = 0; i < _tables.Count; i++)
                        {
                            string table = _tables[i].Key;
                            message?.Invoke("Copying table " + table);
                            Execute(connection, _tables[i].Value);
                            int rows = Execute(connection, "INSERT INTO main.\"" + table + "\" SELECT * FROM source.\"" + table + "\"");
                            listMessage?.Invoke("Table " + table + ": " + rows + " row(s) copied.");
                            percent?.Invoke((i + 1) * 100 / _tables.Count);
                        }
                        foreach (string index in _indexes) Execute(connection, index);
                        tx.Commit();
                    }
                    Execute(connection, "DETACH DATABASE source");
                }
                if (File.Exists(_destination)) File.Delete(_destination);
                File.Move(temp, _destination);
                if (_tables.Count == 0) percent?.Invoke(100);
                message?.Invoke("Migration complete.");
                listMessage?.Invoke("Migration of " + _source + " to " + _destination + " complete.");
            }
            catch (SqliteException ex)
            {
                if (File.Exists(temp)) File.Delete(temp);
                throw new VistaDBException(100, "Migration to " + _destination + " failed: " + ex.Message, ex);
            }
        }

        private static SqliteConnection Open(string path)
        {
            var connection = new SqliteConnection("Data Source=" + path + ";Version=3");
            connection.Open();
            return connection;
        }

        private static int Execute(SqliteConnection connection, string sql)
        {
            using (var cmd = connection.CreateCommand())
            {
                cmd.CommandText = sql;
                return cmd.ExecuteNonQuery();
            }
        }
    }
}
