// Stand-in for the ActiveReports report renderer (DataDynamics.ActiveReports.ActiveReport): a plain
// text renderer. Run raises ReportStart and DataInitialize, walks the DataSource rows through the
// sections the report's designer built (report header, page header, group headers on a change of
// their DataField, Detail, group footers with sub totals, report footer with grand totals), fills
// each control from its DataField and lays the result out as pages of fixed-pitch text lines in
// Document (12 characters and 6 lines per inch of the report's page). See README.md.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Text;
using Doc = DataDynamics.ActiveReports.Document;

namespace DataDynamics.ActiveReports
{
    public class Margins
    {
        public float Left { get; set; } = 1f;
        public float Right { get; set; } = 1f;
        public float Top { get; set; } = 1f;
        public float Bottom { get; set; } = 1f;
    }

    /// <summary>Paper size and margins in inches.</summary>
    public class PageSettings
    {
        public Margins Margins { get; } = new Margins();
        public float PaperHeight { get; set; } = 11f;
        public float PaperWidth { get; set; } = 8.5f;
    }

    public class StyleSheetCollection : Collection<DDCssLib.StyleSheetRule> { }

    /// <summary>Base class of a report whose designer adds sections and controls.</summary>
    public class ActiveReport : Component, ISupportInitialize
    {
        public SectionCollection Sections { get; } = new SectionCollection();
        public PageSettings PageSettings { get; } = new PageSettings();
        public StyleSheetCollection StyleSheet { get; } = new StyleSheetCollection();
        /// <summary>Width of the printed area in inches.</summary>
        public float PrintWidth { get; set; } = 6.5f;
        public bool MasterReport { get; set; }
        /// <summary>A DataTable, DataView or DataSet (its first table).</summary>
        public object DataSource { get; set; }
        /// <summary>The pages made by the last Run.</summary>
        public Doc.Document Document { get; private set; } = new Doc.Document();

        public event EventHandler ReportStart;
        public event EventHandler DataInitialize;

        public void BeginInit() { }
        public void EndInit() { }

        /// <summary>Builds Document from the sections and the DataSource rows.</summary>
        public void Run()
        {
            DateTime runTime = DateTime.Now;
            // ActiveReports also raises events such as FetchData for each row and ReportEnd after
            // the run. This stub raises only these two.
            ReportStart?.Invoke(this, EventArgs.Empty);
            DataInitialize?.Invoke(this, EventArgs.Empty);
            var doc = new Doc.Document(GetType().Name)
            {
                PaperWidth = PageSettings.PaperWidth,
                PaperHeight = PageSettings.PaperHeight,
                MarginLeft = PageSettings.Margins.Left,
                MarginTop = PageSettings.Margins.Top,
            };
            new Renderer(this, GetRows(), runTime).Render(doc);
            Document = doc;
        }

        private List<DataRow> GetRows()
        {
            object src = DataSource;
            // ActiveReports can pick a DataSet's table through its DataMember property. This stub
            // has none and always takes the first table, or no rows when the DataSet has no
            // tables.
            if (src is DataSet ds) src = ds.Tables.Count > 0 ? ds.Tables[0] : null;
            if (src == null) return new List<DataRow>();
            if (src is DataTable table) return table.Rows.Cast<DataRow>().Where(r => r.RowState != DataRowState.Deleted).ToList();
            if (src is DataView view) return view.Cast<DataRowView>().Select(v => v.Row).ToList();
            throw new NotSupportedException("DataSource must be a DataTable, DataView or DataSet, not " + src.GetType().Name);
        }

        /// <summary>One printed section instance and the group headers open when it printed.</summary>
        private sealed class Block
        {
            public Doc.DocumentRecord Record;
            public List<Block> OpenHeaders = new List<Block>();
            public bool Repeats;
        }

        private sealed class Renderer
        {
            private readonly ActiveReport report;
            private readonly List<DataRow> rows;
            private readonly DateTime runTime;
            private readonly List<GroupHeader> headers = new List<GroupHeader>();
            private readonly List<GroupFooter> footers = new List<GroupFooter>();
            private readonly int columns;
            private int[][] groupStart, groupEnd;

            public Renderer(ActiveReport report, List<DataRow> rows, DateTime runTime)
            {
                this.report = report;
                this.rows = rows;
                this.runTime = runTime;
                foreach (Section s in report.Sections)
                {
                    if (s is GroupHeader gh) headers.Add(gh);
                    else if (s is GroupFooter gf) footers.Add(gf);
                }
                columns = Math.Max(1, (int)Math.Round(report.PrintWidth * Doc.Document.CharsPerInch));
            }

            private T Find<T>() where T : Section => report.Sections.OfType<T>().FirstOrDefault();

            /// <summary>Footer paired with header h: footers are listed innermost first.</summary>
            private GroupFooter FooterOf(int h)
            {
                int i = headers.Count - 1 - h;
                return i >= 0 && i < footers.Count ? footers[i] : null;
            }

            public void Render(Doc.Document doc)
            {
                ComputeGroups();
                var body = new List<Block>();
                var open = new List<Block>();
                DataRow first = rows.Count > 0 ? rows[0] : null, last = rows.Count > 0 ? rows[rows.Count - 1] : null;

                Block reportHeader = Print(Find<ReportHeader>(), first, 0, open);
                for (int i = 0; i < rows.Count; i++)
                {
                    for (int h = 0; h < headers.Count; h++)
                    {
                        if (groupStart[h][i] != i) continue;
                        Block b = Print(headers[h], rows[i], i, open);
                        if (b == null) { open.Add(new Block { Record = new Doc.DocumentRecord() }); continue; }
                        b.Repeats = headers[h].RepeatStyle != RepeatStyle.None;
                        body.Add(b);
                        open.Add(b);
                    }
                    Add(body, Print(Find<Detail>(), rows[i], i, open));
                    for (int h = headers.Count - 1; h >= 0; h--)
                    {
                        if (groupEnd[h][i] != i) continue;
                        Add(body, Print(FooterOf(h), rows[i], i, open));
                        open.RemoveAt(open.Count - 1);
                    }
                }
                Add(body, Print(Find<ReportFooter>(), last, rows.Count - 1, open));
                Paginate(doc, reportHeader, body);
            }

            private static void Add(List<Block> body, Block b)
            {
                if (b != null) body.Add(b);
            }

            /// <summary>For each group level and row, the first and last row of that row's group.
            /// A group ends where its own key or the key of any outer group changes.</summary>
            private void ComputeGroups()
            {
                int n = rows.Count;
                groupStart = new int[headers.Count][];
                groupEnd = new int[headers.Count][];
                for (int h = 0; h < headers.Count; h++)
                {
                    groupStart[h] = new int[n];
                    groupEnd[h] = new int[n];
                    for (int i = 0; i < n; i++)
                        groupStart[h][i] = i > 0 && !KeyChanged(h, i) ? groupStart[h][i - 1] : i;
                    for (int i = n - 1; i >= 0; i--)
                        groupEnd[h][i] = i < n - 1 && !KeyChanged(h, i + 1) ? groupEnd[h][i + 1] : i;
                }
            }

            private bool KeyChanged(int level, int i)
            {
                for (int h = 0; h <= level; h++)
                {
                    string field = headers[h].DataField;
                    if (string.IsNullOrEmpty(field) || !rows[i].Table.Columns.Contains(field)) continue;
                    if (!Equals(rows[i][field], rows[i - 1][field])) return true;
                }
                return false;
            }

            private decimal Sum(string field, int from, int to)
            {
                decimal total = 0;
                for (int i = from; i <= to && i >= 0; i++)
                {
                    if (!rows[i].Table.Columns.Contains(field)) continue;
                    object v = rows[i][field];
                    if (v == null || v is DBNull) continue;
                    if (v is string s)
                    {
                        if (decimal.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out decimal d)) total += d;
                    }
                    else total += Convert.ToDecimal(v, CultureInfo.InvariantCulture);
                }
                return total;
            }

            private object Summary(TextBox tb, int rowIndex)
            {
                if (rows.Count == 0 || rowIndex < 0) return 0m;
                if (tb.SummaryType == SummaryType.GrandTotal || headers.Count == 0)
                    return Sum(tb.DataField, 0, rows.Count - 1);
                int h = headers.FindIndex(g => g.Name == tb.SummaryGroup);
                if (h < 0) h = headers.Count - 1;
                return Sum(tb.DataField, groupStart[h][rowIndex], groupEnd[h][rowIndex]);
            }

            /// <summary>Binds the section's controls to the row, raises Format and lays it out.</summary>
            private Block Print(Section section, DataRow row, int rowIndex, List<Block> open)
            {
                if (section == null) return null;
                foreach (ARControl c in section.Controls)
                {
                    if (c is TextBox tb && !string.IsNullOrEmpty(tb.DataField))
                    {
                        if (tb.SummaryType != SummaryType.None) tb.Value = Summary(tb, rowIndex);
                        else if (row != null && row.Table.Columns.Contains(tb.DataField)) tb.Value = row[tb.DataField];
                        else continue;
                        tb.Text = TextBox.FormatValue(tb.Value, tb.OutputFormat);
                    }
                    else if (c is CheckBox cb && !string.IsNullOrEmpty(cb.DataField))
                    {
                        cb.Checked = row != null && row.Table.Columns.Contains(cb.DataField) && CheckBox.IsTrue(row[cb.DataField]);
                    }
                    else if (c is ReportInfo ri) ri.RunDateTime = runTime;
                }
                section.OnFormat();
                if (!section.Visible) return null;
                return new Block { Record = Layout(section), OpenHeaders = new List<Block>(open) };
            }

            /// <summary>Writes the visible controls into text lines: line = Top x 6, column = Left x 12;
            /// text wraps within the control's width and pushes the lines below it down.</summary>
            private Doc.DocumentRecord Layout(Section section)
            {
                var rec = new Doc.DocumentRecord { Section = section.Name, SectionType = section.GetType().Name };
                var byRow = section.Controls.Where(c => c.Visible)
                    .GroupBy(c => (int)Math.Round(c.Top * Doc.Document.LinesPerInch))
                    .OrderBy(g => g.Key);
                var grid = new List<char[]>();
                int shift = 0;
                foreach (var rowGroup in byRow)
                {
                    int top = rowGroup.Key + shift, height = 1;
                    List<ARControl> texts = rowGroup.Where(c => !(c is Line)).OrderBy(c => c.Left).ToList();
                    foreach (Line line in rowGroup.OfType<Line>())
                    {
                        int x1 = (int)Math.Round(Math.Min(line.X1, line.X2) * Doc.Document.CharsPerInch);
                        int x2 = (int)Math.Round(Math.Max(line.X1, line.X2) * Doc.Document.CharsPerInch);
                        Put(grid, top, Math.Max(0, x1), new string('-', Math.Max(1, x2 - x1)));
                    }
                    // A rule drawn above text that rounds to the same line gets that line to itself.
                    if (texts.Count > 0 && rowGroup.OfType<Line>().Any(l => Math.Min(l.Y1, l.Y2) < texts.Min(c => c.Top)))
                    {
                        top++;
                        shift++;
                    }
                    for (int n = 0; n < texts.Count; n++)
                    {
                        ARControl c = texts[n];
                        string text = c.GetPrintText();
                        rec.Items.Add(new Doc.DocumentItem
                        {
                            Text = text, Left = c.Left, Line = top,
                        });
                        // The control's own columns, widened into the free space up to its neighbours,
                        // since the fixed pitch is coarser than the proportional fonts it stands for.
                        int col = Col(c.Left), end = Math.Max(col + 1, Col(c.Left + c.Width) - 1);
                        int leftBound = n > 0 ? Col(texts[n - 1].Left + texts[n - 1].Width) : 0;
                        int rightBound = n < texts.Count - 1 ? Col(texts[n + 1].Left) : Math.Max(end, columns);
                        bool right = c.TextAlign == "right", center = c.TextAlign == "center";
                        int width = right ? end - Math.Min(col, leftBound) : Math.Max(end, rightBound) - col;
                        List<string> parts = Wrap(text, Math.Max(1, width));
                        for (int k = 0; k < parts.Count; k++)
                        {
                            string p = parts[k];
                            int at = right ? end - p.Length : center ? col + (end - col - p.Length) / 2 : col;
                            if (center && at < col) at = col;
                            Put(grid, top + k, Math.Max(0, at), p);
                        }
                        height = Math.Max(height, parts.Count);
                    }
                    shift += height - 1;
                }
                foreach (char[] l in grid) rec.Lines.Add(new string(l).TrimEnd());
                while (rec.Lines.Count > 0 && rec.Lines[rec.Lines.Count - 1].Length == 0) rec.Lines.RemoveAt(rec.Lines.Count - 1);
                return rec;
            }

            private static int Col(float inches) => Math.Max(0, (int)Math.Round(inches * Doc.Document.CharsPerInch));

            private void Put(List<char[]> grid, int line, int col, string text)
            {
                while (grid.Count <= line) grid.Add(new string(' ', columns).ToCharArray());
                char[] l = grid[line];
                if (col + text.Length > l.Length)
                {
                    Array.Resize(ref l, col + text.Length);
                    for (int i = 0; i < l.Length; i++) if (l[i] == '\0') l[i] = ' ';
                    grid[line] = l;
                }
                text.CopyTo(0, l, col, text.Length);
            }

            private static List<string> Wrap(string text, int width)
            {
                var result = new List<string>();
                foreach (string para in (text ?? "").Replace("\r\n", "\n").Replace('\r', '\n').Replace('\t', ' ').Split('\n'))
                {
                    string rest = para.TrimEnd();
                    if (rest.Length == 0) { result.Add(""); continue; }
                    while (rest.Length > width)
                    {
                        int cut = rest.LastIndexOf(' ', width);
                        if (cut <= 0) cut = width;
                        result.Add(rest.Substring(0, cut).TrimEnd());
                        rest = rest.Substring(cut).TrimStart();
                    }
                    result.Add(rest);
                }
                while (result.Count > 1 && result[result.Count - 1].Length == 0) result.RemoveAt(result.Count - 1);
                return result;
            }

            /// <summary>Puts the blocks on pages between the page header and footer; a block that does
            /// not fit starts a new page, where open group headers with a RepeatStyle print again.</summary>
            private void Paginate(Doc.Document doc, Block reportHeader, List<Block> body)
            {
                PageHeader ph = Find<PageHeader>();
                PageFooter pf = Find<PageFooter>();
                int pageLines = Math.Max(1, (int)Math.Floor((report.PageSettings.PaperHeight - report.PageSettings.Margins.Top
                    - report.PageSettings.Margins.Bottom) * Doc.Document.LinesPerInch));
                int headLines = ph != null && ph.Visible ? Layout(ph).Lines.Count : 0;
                int footLines = pf != null && pf.Visible ? Layout(pf).Lines.Count : 0;
                int capacity = Math.Max(1, pageLines - headLines - footLines);

                var pages = new List<List<Block>>();
                var current = new List<Block>();
                int used = reportHeader != null ? reportHeader.Record.Lines.Count : 0;
                foreach (Block b in body)
                {
                    int need = b.Record.Lines.Count;
                    if (used > 0 && used + need > capacity && current.Count > 0)
                    {
                        pages.Add(current);
                        current = new List<Block>();
                        used = 0;
                        foreach (Block h in b.OpenHeaders.Where(h => h.Repeats && h != b))
                        {
                            var copy = new Block { Record = Copy(h.Record), OpenHeaders = h.OpenHeaders };
                            copy.Record.Repeated = true;
                            current.Add(copy);
                            used += copy.Record.Lines.Count;
                        }
                    }
                    current.Add(b);
                    used += need;
                }
                pages.Add(current);

                for (int p = 0; p < pages.Count; p++)
                {
                    var page = new Doc.Page { Number = p + 1 };
                    if (p == 0 && reportHeader != null) AddToPage(doc, page, reportHeader.Record);
                    if (ph != null) AddToPage(doc, page, PrintPageSection(ph, p + 1, pages.Count));
                    foreach (Block b in pages[p]) AddToPage(doc, page, b.Record);
                    if (pf != null)
                    {
                        while (page.Lines.Count < pageLines - footLines) page.Lines.Add("");
                        AddToPage(doc, page, PrintPageSection(pf, p + 1, pages.Count));
                    }
                    doc.Pages.Add(page);
                }
            }

            private Doc.DocumentRecord PrintPageSection(Section s, int number, int count)
            {
                foreach (ReportInfo ri in s.Controls.OfType<ReportInfo>())
                {
                    ri.PageNumber = number;
                    ri.PageCount = count;
                    ri.RunDateTime = runTime;
                }
                s.OnFormat();
                return s.Visible ? Layout(s) : null;
            }

            private static void AddToPage(Doc.Document doc, Doc.Page page, Doc.DocumentRecord rec)
            {
                if (rec == null) return;
                rec.PageNumber = page.Number;
                foreach (Doc.DocumentItem i in rec.Items) i.Line += page.Lines.Count;
                page.Lines.AddRange(rec.Lines);
                doc.Records.Add(rec);
            }

            private static Doc.DocumentRecord Copy(Doc.DocumentRecord r)
            {
                var c = new Doc.DocumentRecord { Section = r.Section, SectionType = r.SectionType };
                foreach (Doc.DocumentItem i in r.Items)
                    c.Items.Add(new Doc.DocumentItem { Text = i.Text, Left = i.Left, Line = i.Line });
                c.Lines.AddRange(r.Lines);
                return c;
            }
        }
    }
}
