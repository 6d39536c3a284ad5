// Stand-in for the VistaDB embedded database (VistaDB.DDA): direct database access, here only packing a
// database file, which on SQLite is VACUUM.
using System;
using System.IO;
using Mono.Data.Sqlite;
using VistaDB.Diagnostic;
using VistaDB.Provider;

namespace VistaDB.DDA
{
    public interface IVistaDBDDA : IDisposable
    {
        /// <summary>Compacts the database file in place.</summary>
        void PackDatabase(string fileName, string encryptionPhrase, bool backup, object operationCallback);
    }

    public static class VistaDBEngine
    {
        public static DDAConnections Connections { get; } = new DDAConnections();
    }

    public sealed class DDAConnections
    {
        public IVistaDBDDA OpenDDA() => new VistaDBDDA();
    }

    internal sealed class VistaDBDDA : IVistaDBDDA
    {
        /// <summary>
        /// Rewrites the file without its free pages (SQLite VACUUM). The encryption phrase, backup flag and
        /// progress callback have no counterpart here: files are not encrypted and VACUUM works through a
        /// temporary copy of its own.
        /// </summary>
        public void PackDatabase(string fileName, string encryptionPhrase, bool backup, object operationCallback)
        {
            string path = VistaDBConnection.NormalizePath(fileName ?? "");
            if (!File.Exists(path))
                throw new VistaDBException(VistaDBConnection.CannotOpenDatabase, "Cannot open database file: " + path);
            using (var connection = new SqliteConnection("Data Source=" + path + ";Version=3;Default Timeout=10"))
            {
                connection.Open();
                using (var cmd = connection.CreateCommand())
                {
                    cmd.CommandText = "VACUUM";
                    try { cmd.ExecuteNonQuery(); }
                    catch (SqliteException ex) { throw VistaDBErrors.Map(ex, "VACUUM"); }
                }
            }
        }

        public void Dispose() { }
    }
}
