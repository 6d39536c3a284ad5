// Stand-in for the Janus GridEX control (Janus.Windows.GridEX): reads this stand-in's own layout strings. See README.md.
//
// Format: one entry a line, "Kind: Name=Value; Name=Value". Blank lines and lines starting with # are ignored.
//   Table:  Key, Caption, Sort (e.g. "TaskOrder"), ParentMember and ChildMember (a self-referencing hierarchy:
//           a row whose ParentMember equals another row's ChildMember is shown under it when Hierarchical = True)
//   Column: Key, DataMember (default Key), Caption (default Key), Visible (True/False), Width (pixels),
//           Type (Text/CheckBox), Edit (False = read-only), Format (a .NET format string, e.g. d),
//           ShowInFieldChooser (True/False), HasValueList (True: shown as a drop-down of the column's ValueList,
//           which the code fills), ValueList (value=text|value=text: a fixed list, implies HasValueList)
using System;
using System.Globalization;

namespace Janus.Windows.GridEX
{
    internal static class LayoutFormat
    {
        internal static void Parse(string layout, GridEX grid)
        {
            var table = grid.RootTable;
            foreach (string raw in layout.Replace("\r", "").Split('\n'))
            {
                string line = raw.Trim();
                if (line.Length == 0 || line.StartsWith("#")) continue;
                int colon = line.IndexOf(':');
                if (colon < 0) continue;
                string kind = line.Substring(0, colon).Trim();
                var col = new GridEXColumn();
                foreach (string part in line.Substring(colon + 1).Split(';'))
                {
                    int eq = part.IndexOf('=');
                    if (eq < 0) continue;
                    string name = part.Substring(0, eq).Trim(), value = part.Substring(eq + 1).Trim();
                    if (kind.Equals("Table", StringComparison.OrdinalIgnoreCase))
                    {
                        switch (name.ToLowerInvariant())
                        {
                            case "key": table.Key = value; break;
                            case "caption": table.Caption = value; break;
                            case "sort": table.SortKeys = value; break;
                            case "parentmember": table.SelfReferencingParentMember = value; break;
                            case "childmember": table.SelfReferencingChildMember = value; break;
                        }
                        continue;
                    }
                    switch (name.ToLowerInvariant())
                    {
                        case "key": col.Key = value; break;
                        case "datamember": col.DataMember = value; break;
                        case "caption": col.Caption = value; break;
                        case "visible": col.Visible = Bool(value); break;
                        case "width": col.Width = int.Parse(value, CultureInfo.InvariantCulture); break;
                        case "type": col.ColumnType = value.Equals("CheckBox", StringComparison.OrdinalIgnoreCase) ? ColumnType.CheckBox : ColumnType.Text; break;
                        case "edit": col.EditEnabled = Bool(value); break;
                        case "format": col.FormatString = value; col.FormatMode = FormatMode.UseIFormattable; break;
                        case "showinfieldchooser": col.ShowInFieldChooser = Bool(value); break;
                        case "hasvaluelist": col.HasValueList = Bool(value); break;
                        case "valuelist":
                            foreach (string item in value.Split('|'))
                            {
                                int e = item.IndexOf('=');
                                if (e < 0) col.ValueList.Add(item, item); else col.ValueList.Add(item.Substring(0, e), item.Substring(e + 1));
                            }
                            col.HasValueList = true;
                            break;
                    }
                }
                if (kind.Equals("Column", StringComparison.OrdinalIgnoreCase) && (col.Key != null || col.DataMember != null))
                    table.Columns.AddSilently(col);
            }
        }

        private static bool Bool(string v) => v.Equals("true", StringComparison.OrdinalIgnoreCase) || v == "1" || v == "-1";
    }
}
