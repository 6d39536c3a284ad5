// Stand-in for the VistaDB embedded database: the T-SQL the add-in writes, made runnable on SQLite just
// before execution, and SQLite's errors turned into VistaDB's numbered errors.
using System;
using System.Collections.Generic;
using System.Text;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;
using VistaDB.Diagnostic;

namespace VistaDB.Provider
{
    /// <summary>
    /// Translates the T-SQL forms the add-in uses: SELECT @@IDENTITY, SELECT [DISTINCT] TOP n (LIMIT n),
    /// ISNULL( (IFNULL), INSERT without INTO, and a value given for an identity column in an INSERT
    /// (the engine assigns identities, so the column is left out), and a date column compared with a
    /// parameter by a range operator (compared as datetime(column)). String literals are never touched.
    /// </summary>
    internal static class SqlTranslator
    {
        internal sealed class Result
        {
            public string Sql;
            public string Kind;
            public bool ChangesSchema;
            /// <summary>Parameters compared with, or stored into, a date/time column.</summary>
            public HashSet<string> DateParameters = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            /// <summary>The parameters the SQL names, each as spelled there.</summary>
            public Dictionary<string, string> Parameters = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        }

        private const RegexOptions Opt = RegexOptions.IgnoreCase | RegexOptions.CultureInvariant;
        private static readonly Regex Identity = new Regex(@"@@IDENTITY\b", Opt);
        private static readonly Regex IsNull = new Regex(@"\bISNULL\s*\(", Opt);
        private static readonly Regex InsertNoInto = new Regex(@"^(\s*INSERT)\s+(?!INTO\b)", Opt);
        private static readonly Regex Top = new Regex(@"\bSELECT(\s+DISTINCT)?\s+TOP\s+(\d+)\b", Opt);
        private static readonly Regex InsertValues = new Regex(
            @"^(\s*INSERT\s+INTO\s+)(\[[^\]]+\]|[\w.]+)\s*\(([^()]*)\)\s*VALUES\s*\((.*)\)(\s*;?\s*)$", Opt | RegexOptions.Singleline);
        private static readonly Regex InsertTableName = new Regex(@"^\s*INSERT\s+(?:INTO\s+)?(\[[^\]]+\]|[\w.]+)", Opt);
        private static readonly Regex Parameter = new Regex(@"(?<![@\w])@\w+", Opt);
        private static readonly Regex ColumnThenParameter = new Regex(@"(?<![@\w])\[?([A-Za-z_]\w*)\]?\s*(?:=|<>|!=|<=|>=|<|>)\s*(@\w+)", Opt);
        private static readonly Regex ParameterThenColumn = new Regex(@"(@\w+)\s*(?:=|<>|!=|<=|>=|<|>)\s*(?:\w+\.)?\[?([A-Za-z_]\w*)", Opt);
        private static readonly Regex FirstWord = new Regex(@"^\s*(\w+)", Opt);
        private static readonly Regex ColumnRangeParameter = new Regex(
            @"(?<![@\w.\]])((?:\[[^\]]+\]|\w+)\.)?(\[[A-Za-z_]\w*\]|[A-Za-z_]\w*)(\s*(?:<=|>=|<|>)\s*)(@\w+)", Opt);
        private static readonly Regex ParameterRangeColumn = new Regex(
            @"(@\w+)(\s*(?:<=|>=|<|>)\s*)((?:\[[^\]]+\]|\w+)\.)?(\[[A-Za-z_]\w*\]|[A-Za-z_]\w*)(?![\w.(])", Opt);

        public static Result Translate(string sql, VistaDBConnection connection)
        {
            var literals = new List<string>();
            string code = Mask(sql ?? "", literals);
            var result = new Result();
            Match first = FirstWord.Match(code);
            result.Kind = first.Success ? first.Groups[1].Value.ToUpperInvariant() : "";
            result.ChangesSchema = result.Kind == "CREATE" || result.Kind == "ALTER" || result.Kind == "DROP";

            // SQLite has no @@IDENTITY, no ISNULL( function and no INSERT without INTO, all of
            // which VistaDB's T-SQL accepts, so these are rewritten to last_insert_rowid(),
            // IFNULL( and INSERT INTO.
            code = Identity.Replace(code, "last_insert_rowid()");
            code = IsNull.Replace(code, "IFNULL(");
            code = InsertNoInto.Replace(code, "$1 INTO ");
            // SQLite has no SELECT TOP n, which VistaDB accepts, so the TOP clause is cut out and
            // LIMIT n is appended after trailing semicolons are trimmed: SELECT TOP 5 * FROM t;
            // becomes SELECT * FROM t LIMIT 5.
            Match top = Top.Match(code);
            if (top.Success)
            {
                code = code.Substring(0, top.Index) + "SELECT" + top.Groups[1].Value + code.Substring(top.Index + top.Length);
                code = code.TrimEnd().TrimEnd(';') + " LIMIT " + top.Groups[2].Value;
            }

            Match insert = InsertValues.Match(code);
            if (insert.Success) code = DropIdentityValue(insert, connection, literals, code, result);

            foreach (Match m in Parameter.Matches(code))
                if (!result.Parameters.ContainsKey(m.Value)) result.Parameters.Add(m.Value, m.Value);
            if (result.Parameters.Count > 0)
            {
                HashSet<string> dateColumns = connection.DateColumns;
                foreach (Match m in ColumnThenParameter.Matches(code))
                    if (dateColumns.Contains(m.Groups[1].Value)) result.DateParameters.Add(m.Groups[2].Value);
                foreach (Match m in ParameterThenColumn.Matches(code))
                    if (dateColumns.Contains(m.Groups[2].Value)) result.DateParameters.Add(m.Groups[1].Value);
                insert = InsertValues.Match(code);
                if (insert.Success)
                {
                    string[] columns = SplitTopLevel(insert.Groups[3].Value);
                    string[] values = SplitTopLevel(insert.Groups[4].Value);
                    for (int i = 0; i < columns.Length && i < values.Length; i++)
                        if (dateColumns.Contains(Bare(columns[i])) && values[i].StartsWith("@"))
                            result.DateParameters.Add(values[i]);
                }
                code = CompareAsDates(code, dateColumns);
            }

            result.Sql = Unmask(code, literals);
            return result;
        }

        /// <summary>
        /// A date column in a range comparison with a parameter (ActionDate >= @FromDate) is compared as
        /// datetime(column): the parameter is bound as 'yyyy-MM-dd HH:mm:ss', and a value stored as date text
        /// alone ('2024-05-01') or in another ISO form then still compares as the date and time it means.
        /// </summary>
        private static string CompareAsDates(string code, HashSet<string> dateColumns)
        {
            code = ColumnRangeParameter.Replace(code, m => dateColumns.Contains(Bare(m.Groups[2].Value))
                ? "datetime(" + m.Groups[1].Value + m.Groups[2].Value + ")" + m.Groups[3].Value + m.Groups[4].Value
                : m.Value);
            return ParameterRangeColumn.Replace(code, m => dateColumns.Contains(Bare(m.Groups[4].Value))
                ? m.Groups[1].Value + m.Groups[2].Value + "datetime(" + m.Groups[3].Value + m.Groups[4].Value + ")"
                : m.Value);
        }

        /// <summary>The table an INSERT statement writes to, or null.</summary>
        public static string InsertTable(string sql)
        {
            Match m = InsertTableName.Match(sql ?? "");
            return m.Success ? Bare(m.Groups[1].Value) : null;
        }

        private static string DropIdentityValue(Match insert, VistaDBConnection connection, List<string> literals, string code, Result result)
        {
            string table = Bare(Unmask(insert.Groups[2].Value, literals));
            string identity = connection.IdentityColumn(table);
            if (identity == null) return code;
            string[] columns = SplitTopLevel(insert.Groups[3].Value);
            string[] values = SplitTopLevel(insert.Groups[4].Value);
            if (columns.Length != values.Length) return code;
            int at = Array.FindIndex(columns, c => string.Equals(Bare(c), identity, StringComparison.OrdinalIgnoreCase));
            if (at < 0 || columns.Length == 1) return code;
            var keptColumns = new List<string>(columns);
            var keptValues = new List<string>(values);
            keptColumns.RemoveAt(at);
            keptValues.RemoveAt(at);
            return insert.Groups[1].Value + insert.Groups[2].Value + " (" + string.Join(", ", keptColumns) + ") VALUES (" +
                   string.Join(", ", keptValues) + ")" + insert.Groups[5].Value;
        }

        private static string Bare(string name)
        {
            name = name.Trim();
            int dot = name.LastIndexOf('.');
            if (dot >= 0 && !name.StartsWith("[")) name = name.Substring(dot + 1);
            return name.Trim('[', ']', '"').Trim();
        }

        /// <summary>Splits at commas outside parentheses (literals are already masked).</summary>
        private static string[] SplitTopLevel(string list)
        {
            var parts = new List<string>();
            int depth = 0, start = 0;
            for (int i = 0; i < list.Length; i++)
            {
                char c = list[i];
                if (c == '(') depth++;
                else if (c == ')') depth--;
                else if (c == ',' && depth == 0)
                {
                    parts.Add(list.Substring(start, i - start).Trim());
                    start = i + 1;
                }
            }
            parts.Add(list.Substring(start).Trim());
            return parts.ToArray();
        }

        /// <summary>Replaces string literals and comments with markers, so rewriting sees only SQL code.</summary>
        private static string Mask(string sql, List<string> literals)
        {
            var sb = new StringBuilder(sql.Length);
            int i = 0;
            while (i < sql.Length)
            {
                char c = sql[i];
                int end = -1;
                if (c == '\'')
                {
                    end = i + 1;
                    while (end < sql.Length && !(sql[end] == '\'' && (end + 1 >= sql.Length || sql[end + 1] != '\'')))
                        end += sql[end] == '\'' ? 2 : 1;
                    end = Math.Min(end + 1, sql.Length);
                }
                else if (c == '-' && i + 1 < sql.Length && sql[i + 1] == '-')
                {
                    end = sql.IndexOf('\n', i);
                    if (end < 0) end = sql.Length;
                }
                else if (c == '/' && i + 1 < sql.Length && sql[i + 1] == '*')
                {
                    end = sql.IndexOf("*/", i + 2, StringComparison.Ordinal);
                    end = end < 0 ? sql.Length : end + 2;
                }
                if (end < 0)
                {
                    sb.Append(c);
                    i++;
                    continue;
                }
                sb.Append('\u0001').Append(literals.Count).Append('\u0002');
                literals.Add(sql.Substring(i, end - i));
                i = end;
            }
            return sb.ToString();
        }

        private static string Unmask(string code, List<string> literals) =>
            Regex.Replace(code, "\u0001(\\d+)\u0002", m => literals[int.Parse(m.Groups[1].Value)]);
    }

    /// <summary>SQLite errors as VistaDB errors.</summary>
    internal static class VistaDBErrors
    {
        public static VistaDBException Map(SqliteException ex, string statementKind)
        {
            string message = ex.Message.Replace("\r\n", " ").Replace('\n', ' ');
            if (ex.ErrorCode == SQLiteErrorCode.Constraint || message.IndexOf("constraint failed", StringComparison.OrdinalIgnoreCase) >= 0)
            {
                if (message.IndexOf("FOREIGN KEY", StringComparison.OrdinalIgnoreCase) >= 0)
                    return statementKind == "DELETE"
                        ? new VistaDBException(VistaDBException.ReferencedRow, "The row is referenced by another table and cannot be deleted. " + message, ex)
                        : new VistaDBException(VistaDBException.ConstraintRefused, "The value is not in the referenced table. " + message, ex);
                if (message.IndexOf("UNIQUE", StringComparison.OrdinalIgnoreCase) >= 0 ||
                    message.IndexOf("PRIMARY KEY", StringComparison.OrdinalIgnoreCase) >= 0)
                    return new VistaDBException(VistaDBException.DuplicateKey, "Duplicate key value. " + message, ex);
                return new VistaDBException(VistaDBException.ConstraintRefused, "A constraint refused the value. " + message, ex);
            }
            return new VistaDBSQLException((int)ex.ErrorCode, message, ex);
        }
    }
}
