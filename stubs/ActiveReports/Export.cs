// Stand-in for the ActiveReports exports (DataDynamics.ActiveReports.Export.Pdf / .Xls): PdfExport
// writes the document's pages as a plain PDF (base-14 Courier, one PDF page per report page);
// XlsExport writes the printed texts as an Excel 2003 XML (SpreadsheetML) workbook, one row per
// printed line, one column per distinct left edge. See README.md.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;
using Doc = DataDynamics.ActiveReports.Document;

namespace DataDynamics.ActiveReports.Export.Pdf
{
    public class PdfExport
    {
        /// <summary>Writes the document to a PDF file, its text lines at the report's page positions.</summary>
        public void Export(Doc.Document document, string filePath)
        {
            if (document == null) throw new ArgumentNullException(nameof(document));
            using (var stream = File.Create(filePath)) Export(document, stream);
        }

        /// <summary>
        /// The stub writes only each page's text lines in base-14 Courier at one fixed pitch, with
        /// no other fonts, styles, rules or images, unlike ActiveReports, whose PdfExport draws the
        /// rendered page with its controls' fonts and graphics.
        /// </summary>
        public void Export(Doc.Document document, Stream stream)
        {
            var pdf = new MemoryStream();
            var offsets = new List<long>();
            var latin = Encoding.GetEncoding("ISO-8859-1");
            void Write(string s) { byte[] b = latin.GetBytes(s); pdf.Write(b, 0, b.Length); }
            void Obj(string body) { offsets.Add(pdf.Position); Write(offsets.Count + " 0 obj\n" + body + "\nendobj\n"); }
            string N(float f) => f.ToString("0.##", CultureInfo.InvariantCulture);

            var pages = document.Pages.Count > 0 ? document.Pages : new List<Doc.Page> { new Doc.Page { Number = 1 } };
            float w = document.PaperWidth * 72, h = document.PaperHeight * 72;
            float lineStep = 72f / Doc.Document.LinesPerInch, fontSize = 72f / Doc.Document.CharsPerInch / 0.6f;
            int n = pages.Count;
            // Objects: 1 catalog, 2 page tree, 3 font, then a page and its content stream per page.
            Write("%PDF-1.4\n%\u00e2\u00e3\u00cf\u00d3\n");
            Obj("<< /Type /Catalog /Pages 2 0 R >>");
            Obj("<< /Type /Pages /Count " + n + " /Kids [" + string.Join(" ", Enumerable.Range(0, n).Select(i => (4 + 2 * i) + " 0 R")) + "] >>");
            Obj("<< /Type /Font /Subtype /Type1 /BaseFont /Courier /Encoding /WinAnsiEncoding >>");
            foreach (Doc.Page page in pages)
            {
                int contentId = offsets.Count + 2;
                Obj("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " + N(w) + " " + N(h) + "] /Resources << /Font << /F1 3 0 R >> >> /Contents " + contentId + " 0 R >>");
                var text = new StringBuilder();
                text.Append("BT /F1 ").Append(N(fontSize)).Append(" Tf ").Append(N(lineStep)).Append(" TL ")
                    .Append(N(document.MarginLeft * 72)).Append(' ').Append(N(h - document.MarginTop * 72 - fontSize)).Append(" Td\n");
                foreach (string line in page.Lines) text.Append('(').Append(Escape(line)).Append(") Tj T*\n");
                text.Append("ET");
                string content = text.ToString();
                Obj("<< /Length " + latin.GetByteCount(content) + " >>\nstream\n" + content + "\nendstream");
            }
            long xref = pdf.Position;
            var sb = new StringBuilder("xref\n0 " + (offsets.Count + 1) + "\n0000000000 65535 f \n");
            foreach (long o in offsets) sb.Append(o.ToString("0000000000", CultureInfo.InvariantCulture)).Append(" 00000 n \n");
            sb.Append("trailer\n<< /Size " + (offsets.Count + 1) + " /Root 1 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
            Write(sb.ToString());
            pdf.Position = 0;
            pdf.CopyTo(stream);
        }

        /// <summary>PDF string escapes; characters outside Latin-1 print as '?'.</summary>
        private static string Escape(string s)
        {
            var sb = new StringBuilder();
            foreach (char c in s)
            {
                if (c == '\\' || c == '(' || c == ')') sb.Append('\\').Append(c);
                else if (c < 32) sb.Append(' ');
                else sb.Append(c > 255 ? '?' : c);
            }
            return sb.ToString();
        }
    }
}

namespace DataDynamics.ActiveReports.Export.Xls
{
    public class XlsExport
    {
        /// <summary>Writes the document as a SpreadsheetML workbook: page header of the first page,
        /// then every body line (headers, details, footers, totals); page footers are left out.</summary>
        public void Export(Doc.Document document, string filePath)
        {
            if (document == null) throw new ArgumentNullException(nameof(document));
            using (var stream = File.Create(filePath)) Export(document, stream);
        }

        /// <summary>
        /// The stub writes an Excel 2003 XML text workbook, one row per printed line, built from
        /// the document's records, unlike ActiveReports, whose XlsExport writes a binary Excel file
        /// laid out from the rendered controls.
        /// </summary>
        public void Export(Doc.Document document, Stream stream)
        {
            var records = document.Records.Where(r => r.SectionType != "PageFooter" && !r.Repeated
                && (r.SectionType != "PageHeader" || r.PageNumber == 1)).ToList();
            List<decimal> lefts = records.SelectMany(r => r.Items).Select(i => Math.Round((decimal)i.Left, 1))
                .Distinct().OrderBy(x => x).ToList();

            var settings = new XmlWriterSettings { Indent = true, Encoding = new UTF8Encoding(false) };
            using (XmlWriter x = XmlWriter.Create(stream, settings))
            {
                const string ss = "urn:schemas-microsoft-com:office:spreadsheet";
                x.WriteStartDocument();
                x.WriteProcessingInstruction("mso-application", "progid=\"Excel.Sheet\"");
                x.WriteStartElement("Workbook", ss);
                x.WriteAttributeString("xmlns", "ss", null, ss);
                x.WriteStartElement("Worksheet", ss);
                x.WriteAttributeString("Name", ss, SheetName(document.Name));
                x.WriteStartElement("Table", ss);
                foreach (Doc.DocumentRecord r in records)
                    foreach (var line in r.Items.Where(i => i.Text.Length > 0).GroupBy(i => i.Line).OrderBy(g => g.Key))
                    {
                        x.WriteStartElement("Row", ss);
                        int next = 1;
                        foreach (Doc.DocumentItem item in line.OrderBy(i => i.Left))
                        {
                            int col = lefts.IndexOf(Math.Round((decimal)item.Left, 1)) + 1;
                            x.WriteStartElement("Cell", ss);
                            if (col > next) x.WriteAttributeString("Index", ss, col.ToString(CultureInfo.InvariantCulture));
                            next = Math.Max(col, next) + 1;
                            x.WriteStartElement("Data", ss);
                            string text = item.Text.Replace("\r\n", "\n");
                            if (decimal.TryParse(text, NumberStyles.Number, CultureInfo.CurrentCulture, out decimal d))
                            {
                                x.WriteAttributeString("Type", ss, "Number");
                                x.WriteString(d.ToString(CultureInfo.InvariantCulture));
                            }
                            else
                            {
                                x.WriteAttributeString("Type", ss, "String");
                                x.WriteString(text);
                            }
                            x.WriteEndElement();
                            x.WriteEndElement();
                        }
                        x.WriteEndElement();
                    }
                x.WriteEndElement();
                x.WriteEndElement();
                x.WriteEndElement();
                x.WriteEndDocument();
            }
        }

        private static string SheetName(string name)
        {
            string s = new string((name ?? "").Where(c => "[]:*?/\\".IndexOf(c) < 0).ToArray());
            if (s.Length == 0) s = "Report";
            return s.Length > 31 ? s.Substring(0, 31) : s;
        }
    }
}
