// Stand-in for the VistaDB embedded database (VistaDB.Diagnostic): the exceptions, carrying VistaDB's error
// numbers where the add-in tests them. The engine underneath is SQLite (Mono.Data.Sqlite).
using System;
using System.Data.Common;

namespace VistaDB.Diagnostic
{
    /// <summary>A database error with its VistaDB error number; the message reads "Error n: ...".</summary>
    public class VistaDBException : DbException
    {
        /// <summary>A row is still referenced by another table (a delete or key change refused).</summary>
        public const int ReferencedRow = 252;
        /// <summary>A duplicate value in a primary key or unique index.</summary>
        public const int DuplicateKey = 309;
        /// <summary>A constraint (not null, check, foreign key) refused the value.</summary>
        public const int ConstraintRefused = 172;

        public VistaDBException(int errorId, string message) : this(errorId, message, null) { }

        public VistaDBException(int errorId, string message, Exception inner)
            : base("Error " + errorId + ": " + message, inner)
        {
            ErrorId = errorId;
            HResult = errorId;
        }

        public int ErrorId { get; }

        public override int ErrorCode => ErrorId;

        /// <summary>True when this error, or a VistaDB error it wraps, has the given number.</summary>
        public bool Contains(int errorId)
        {
            for (Exception e = this; e != null; e = e.InnerException)
                if (e is VistaDBException v && v.ErrorId == errorId) return true;
            return false;
        }
    }

    /// <summary>An error in the SQL text itself (syntax, unknown table or column).</summary>
    public class VistaDBSQLException : VistaDBException
    {
        public VistaDBSQLException(int errorId, string message, Exception inner) : base(errorId, message, inner) { }
    }

    /// <summary>An error while filling or updating a data table.</summary>
    public class VistaDBDataTableException : VistaDBException
    {
        public VistaDBDataTableException(int errorId, string message, Exception inner) : base(errorId, message, inner) { }
    }
}
