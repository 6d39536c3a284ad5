// Stand-in for the ActiveReports report document (DataDynamics.ActiveReports.Document): the result
// of ActiveReport.Run as pages of text lines, plus one record per printed section with the texts
// of its controls (what the viewer shows and the exports write). See README.md.
using System.Collections.Generic;
using System.Text;

namespace DataDynamics.ActiveReports.Document
{
    /// <summary>A finished report: pages of fixed-pitch text lines.</summary>
    public class Document
    {
        /// <summary>Text columns per inch and lines per inch of the page grid.</summary>
        public const float CharsPerInch = 12f, LinesPerInch = 6f;

        public Document() : this("") { }
        public Document(string name) { Name = name; }

        public string Name { get; set; }

        /// <summary>The pages, in order; each page is a list of text lines.</summary>
        public List<Page> Pages { get; } = new List<Page>();

        /// <summary>Every printed section instance in print order (headers, details, footers, ...).</summary>
        public List<DocumentRecord> Records { get; } = new List<DocumentRecord>();

        /// <summary>Paper size and margins in inches (from the report's PageSettings).</summary>
        public float PaperWidth { get; set; } = 8.5f;
        public float PaperHeight { get; set; } = 11f;
        public float MarginLeft { get; set; } = 1f;
        public float MarginTop { get; set; } = 1f;

        /// <summary>All pages' lines, pages separated by a form feed line.</summary>
        public string Text
        {
            get
            {
                var sb = new StringBuilder();
                for (int i = 0; i < Pages.Count; i++)
                {
                    if (i > 0) sb.Append('\f').AppendLine();
                    foreach (string line in Pages[i].Lines) sb.AppendLine(line);
                }
                return sb.ToString();
            }
        }
    }

    /// <summary>One page: its number (from 1) and its text lines.</summary>
    public class Page
    {
        public int Number { get; set; }
        public List<string> Lines { get; } = new List<string>();
        public override string ToString() => string.Join("\n", Lines);
    }

    /// <summary>One printed control of a record.</summary>
    public class DocumentItem
    {
        public string Text { get; set; }
        /// <summary>Left edge in inches, and the line of its page it stands on (from 0).</summary>
        public float Left { get; set; }
        public int Line { get; set; }
    }

    /// <summary>One printed section instance.</summary>
    public class DocumentRecord
    {
        /// <summary>The section's Name ("Detail1") and kind ("Detail", "GroupHeader", ...).</summary>
        public string Section { get; set; }
        public string SectionType { get; set; }
        public int PageNumber { get; set; }
        /// <summary>True for a group header printed again at the top of a page.</summary>
        public bool Repeated { get; set; }
        public List<DocumentItem> Items { get; } = new List<DocumentItem>();
        public List<string> Lines { get; } = new List<string>();

        public override string ToString() => string.Join("\n", Lines);
    }
}
