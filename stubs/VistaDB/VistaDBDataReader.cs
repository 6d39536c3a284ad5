// Stand-in for the VistaDB embedded database (VistaDB.Provider): the data reader over an SQLite result.
// Integers come as Int32 (VistaDB's Int), dates stored as text come back as DateTime.
using System;
using System.Collections;
using System.Data;
using System.Data.Common;
using System.Globalization;
using Mono.Data.Sqlite;

namespace VistaDB.Provider
{
    public sealed class VistaDBDataReader : DbDataReader
    {
        private readonly SqliteDataReader _reader;
        private readonly SqliteCommand _command;
        private readonly VistaDBConnection _closeWith;

        internal VistaDBDataReader(SqliteDataReader reader, SqliteCommand command, VistaDBConnection closeWith)
        {
            _reader = reader;
            _command = command;
            _closeWith = closeWith;
        }

        public override bool Read() => _reader.Read();
        public override bool NextResult() => _reader.NextResult();
        public override bool HasRows => _reader.HasRows;
        public override int FieldCount => _reader.FieldCount;
        public override int VisibleFieldCount => _reader.VisibleFieldCount;
        public override int Depth => _reader.Depth;
        public override bool IsClosed => _reader.IsClosed;
        public override int RecordsAffected => _reader.RecordsAffected;
        public override string GetName(int ordinal) => _reader.GetName(ordinal);
        public override int GetOrdinal(string name) => _reader.GetOrdinal(name);
        public override string GetDataTypeName(int ordinal) => _reader.GetDataTypeName(ordinal);

        public override Type GetFieldType(int ordinal) => Narrow(_reader.GetFieldType(ordinal));

        private static Type Narrow(Type t) => t == typeof(long) ? typeof(int) : t;

        private bool IsDateColumn(int ordinal)
        {
            string declared = _reader.GetDataTypeName(ordinal) ?? "";
            return declared.IndexOf("DATE", StringComparison.OrdinalIgnoreCase) >= 0 ||
                   declared.IndexOf("TIME", StringComparison.OrdinalIgnoreCase) >= 0;
        }

        public override object GetValue(int ordinal)
        {
            object value;
            try
            {
                value = _reader.GetValue(ordinal);
            }
            catch (FormatException) when (IsDateColumn(ordinal))
            {
                string text = _reader.GetString(ordinal);
                value = DateTime.TryParse(text, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, out DateTime d) ||
                        DateTime.TryParse(text, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, out d)
                    ? (object)d : text;
            }
            if (value is long l && l >= int.MinValue && l <= int.MaxValue) return (int)l;
            return value ?? DBNull.Value;
        }

        public override int GetValues(object[] values)
        {
            int n = Math.Min(values.Length, FieldCount);
            for (int i = 0; i < n; i++) values[i] = GetValue(i);
            return n;
        }

        public override object this[int ordinal] => GetValue(ordinal);
        public override object this[string name] => GetValue(GetOrdinal(name));
        public override bool IsDBNull(int ordinal) => _reader.IsDBNull(ordinal);

        public override bool GetBoolean(int ordinal) => Convert.ToBoolean(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override byte GetByte(int ordinal) => Convert.ToByte(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override char GetChar(int ordinal) => Convert.ToChar(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override DateTime GetDateTime(int ordinal) => Convert.ToDateTime(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override decimal GetDecimal(int ordinal) => Convert.ToDecimal(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override double GetDouble(int ordinal) => Convert.ToDouble(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override float GetFloat(int ordinal) => Convert.ToSingle(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override Guid GetGuid(int ordinal) => _reader.GetGuid(ordinal);
        public override short GetInt16(int ordinal) => Convert.ToInt16(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override int GetInt32(int ordinal) => Convert.ToInt32(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override long GetInt64(int ordinal) => Convert.ToInt64(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override string GetString(int ordinal) => Convert.ToString(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length) =>
            _reader.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length);
        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length) =>
            _reader.GetChars(ordinal, dataOffset, buffer, bufferOffset, length);

        public override IEnumerator GetEnumerator() => new DbEnumerator(this, false);

        /// <summary>SQLite's schema, with 64-bit integers reported as Int32 like the values.</summary>
        public override DataTable GetSchemaTable()
        {
            DataTable schema = _reader.GetSchemaTable();
            if (schema == null) return null;
            DataColumn typeColumn = schema.Columns[SchemaTableColumn.DataType];
            if (typeColumn != null)
            {
                bool readOnly = typeColumn.ReadOnly;
                typeColumn.ReadOnly = false;
                foreach (DataRow row in schema.Rows)
                    if (row[typeColumn] is Type t && t == typeof(long)) row[typeColumn] = typeof(int);
                typeColumn.ReadOnly = readOnly;
            }
            return schema;
        }

        public override void Close()
        {
            if (!_reader.IsClosed) _reader.Close();
            _command.Dispose();
            _closeWith?.Close();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }
    }
}
