// Stand-in for the VistaDB embedded database (VistaDB.Provider): the data reader over an SQLite result.
// The result is read in full when the command runs, so no SQLite statement stays open (an open statement
// would lock the file against other connections until the reader is closed, which callers often skip).
// Integers come as Int32 (VistaDB's Int), dates stored as text come back as DateTime.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Globalization;
using Mono.Data.Sqlite;

namespace VistaDB.Provider
{
    public sealed class VistaDBDataReader : DbDataReader
    {
        private sealed class ResultSet
        {
            public string[] Names;
            public string[] DeclaredTypes;
            public Type[] Types;
            public DataTable Schema;
            public readonly List<object[]> Rows = new List<object[]>();
        }

        private readonly List<ResultSet> _results = new List<ResultSet>();
        private readonly int _recordsAffected;
        private readonly VistaDBConnection _closeWith;
        private int _result;
        private int _row = -1;
        private bool _closed;

        internal VistaDBDataReader(SqliteDataReader reader, CommandBehavior behavior, VistaDBConnection closeWith)
        {
            _closeWith = closeWith;
            bool wantSchema = (behavior & (CommandBehavior.KeyInfo | CommandBehavior.SchemaOnly)) != 0;
            using (reader)
            {
                do
                {
                    var set = new ResultSet();
                    int n = reader.FieldCount;
                    set.Names = new string[n];
                    set.DeclaredTypes = new string[n];
                    for (int i = 0; i < n; i++)
                    {
                        set.Names[i] = reader.GetName(i);
                        set.DeclaredTypes[i] = reader.GetDataTypeName(i) ?? "";
                    }
                    if (wantSchema) set.Schema = NarrowSchema(reader.GetSchemaTable());
                    bool first = true;
                    while (reader.Read())
                    {
                        if (first) set.Types = FieldTypes(reader, n);
                        first = false;
                        var values = new object[n];
                        for (int i = 0; i < n; i++) values[i] = ReadValue(reader, i, set.DeclaredTypes[i]);
                        set.Rows.Add(values);
                    }
                    if (set.Types == null) set.Types = FieldTypes(reader, n);
                    _results.Add(set);
                } while (reader.NextResult());
                _recordsAffected = reader.RecordsAffected;
            }
        }

        private static Type[] FieldTypes(SqliteDataReader reader, int n)
        {
            var types = new Type[n];
            for (int i = 0; i < n; i++)
            {
                Type t = reader.GetFieldType(i);
                // Every 64-bit integer column is reported as Int32 here, including a column that
                // VistaDB would declare as BigInt and report as Int64.
                types[i] = t == typeof(long) ? typeof(int) : t;
            }
            return types;
        }

        private static bool IsDate(string declaredType) =>
            declaredType.IndexOf("DATE", StringComparison.OrdinalIgnoreCase) >= 0 ||
            declaredType.IndexOf("TIME", StringComparison.OrdinalIgnoreCase) >= 0;

        private static object ReadValue(SqliteDataReader reader, int i, string declaredType)
        {
            object value;
            try
            {
                value = reader.GetValue(i);
            }
            catch (FormatException) when (IsDate(declaredType))
            {
                string text = reader.GetString(i);
                value = DateTime.TryParse(text, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, out DateTime d) ||
                        DateTime.TryParse(text, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, out d)
                    ? (object)d : text;
            }
            // Any integer that fits in Int32 is narrowed, whatever the column's declared type: 5
            // comes back as Int32 5, while 5000000000 stays a long.
            if (value is long l && l >= int.MinValue && l <= int.MaxValue) return (int)l;
            return value ?? DBNull.Value;
        }

        /// <summary>SQLite's schema, with 64-bit integers reported as Int32 like the values.</summary>
        private static DataTable NarrowSchema(DataTable schema)
        {
            DataColumn typeColumn = schema?.Columns[SchemaTableColumn.DataType];
            if (typeColumn == null) return schema;
            bool readOnly = typeColumn.ReadOnly;
            typeColumn.ReadOnly = false;
            foreach (DataRow row in schema.Rows)
                if (row[typeColumn] is Type t && t == typeof(long)) row[typeColumn] = typeof(int);
            typeColumn.ReadOnly = readOnly;
            return schema;
        }

        private ResultSet Current => _results[_result];

        private object[] Row
        {
            get
            {
                if (_closed) throw new InvalidOperationException("The reader is closed.");
                if (_row < 0 || _row >= Current.Rows.Count) throw new InvalidOperationException("No current row; call Read first.");
                return Current.Rows[_row];
            }
        }

        public override bool Read()
        {
            if (_closed || _row >= Current.Rows.Count) return false;
            _row++;
            return _row < Current.Rows.Count;
        }

        public override bool NextResult()
        {
            if (_closed || _result + 1 >= _results.Count) return false;
            _result++;
            _row = -1;
            return true;
        }

        public override bool HasRows => Current.Rows.Count > 0;
        public override int FieldCount => Current.Names.Length;
        public override int Depth => 0;
        public override bool IsClosed => _closed;
        public override int RecordsAffected => _recordsAffected;
        public override string GetName(int ordinal) => Current.Names[ordinal];
        public override string GetDataTypeName(int ordinal) => Current.DeclaredTypes[ordinal];
        public override Type GetFieldType(int ordinal) => Current.Types[ordinal];

        public override int GetOrdinal(string name)
        {
            string[] names = Current.Names;
            for (int i = 0; i < names.Length; i++)
                if (string.Equals(names[i], name, StringComparison.OrdinalIgnoreCase)) return i;
            throw new IndexOutOfRangeException("No column named " + name + ".");
        }

        public override object GetValue(int ordinal) => Row[ordinal];

        public override int GetValues(object[] values)
        {
            int n = Math.Min(values.Length, FieldCount);
            Array.Copy(Row, values, n);
            return n;
        }

        public override object this[int ordinal] => GetValue(ordinal);
        public override object this[string name] => GetValue(GetOrdinal(name));
        public override bool IsDBNull(int ordinal) => GetValue(ordinal) is DBNull;

        public override bool GetBoolean(int ordinal) => Convert.ToBoolean(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override byte GetByte(int ordinal) => Convert.ToByte(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override char GetChar(int ordinal) => Convert.ToChar(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override DateTime GetDateTime(int ordinal) => Convert.ToDateTime(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override decimal GetDecimal(int ordinal) => Convert.ToDecimal(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override double GetDouble(int ordinal) => Convert.ToDouble(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override float GetFloat(int ordinal) => Convert.ToSingle(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override Guid GetGuid(int ordinal) => GetValue(ordinal) is Guid g ? g : new Guid(Convert.ToString(GetValue(ordinal), CultureInfo.InvariantCulture));
        public override short GetInt16(int ordinal) => Convert.ToInt16(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override int GetInt32(int ordinal) => Convert.ToInt32(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override long GetInt64(int ordinal) => Convert.ToInt64(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override string GetString(int ordinal) => Convert.ToString(GetValue(ordinal), CultureInfo.InvariantCulture);

        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length)
        {
            var data = (byte[])GetValue(ordinal);
            if (buffer == null) return data.Length;
            int n = (int)Math.Max(0, Math.Min(length, data.Length - dataOffset));
            Array.Copy(data, dataOffset, buffer, bufferOffset, n);
            return n;
        }

        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length)
        {
            string data = GetString(ordinal);
            if (buffer == null) return data.Length;
            int n = (int)Math.Max(0, Math.Min(length, data.Length - dataOffset));
            data.CopyTo((int)dataOffset, buffer, bufferOffset, n);
            return n;
        }

        public override IEnumerator GetEnumerator() => new DbEnumerator(this, false);

        /// <summary>SQLite's schema when the command asked for key or schema information, else names and types.</summary>
        public override DataTable GetSchemaTable()
        {
            if (Current.Schema != null) return Current.Schema;
            var schema = new DataTable("SchemaTable");
            schema.Columns.Add(SchemaTableColumn.ColumnName, typeof(string));
            schema.Columns.Add(SchemaTableColumn.ColumnOrdinal, typeof(int));
            schema.Columns.Add(SchemaTableColumn.DataType, typeof(Type));
            schema.Columns.Add(SchemaTableColumn.AllowDBNull, typeof(bool));
            for (int i = 0; i < FieldCount; i++) schema.Rows.Add(GetName(i), i, GetFieldType(i), true);
            return schema;
        }

        public override void Close()
        {
            if (_closed) return;
            _closed = true;
            _closeWith?.Close();
        }
    }
}
