// Stand-in for the ActiveReports viewer control (DataDynamics.ActiveReports.Viewer): a UserControl
// that shows a Document's text pages in a read-only fixed-pitch text box, with a toolbar (table of
// contents, print, copy, find, page views, zoom, page navigation, history, save as text) whose tools
// can be inserted and hidden and whose clicks raise ToolClick. See README.md.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DataDynamics.ActiveReports.Toolbar;
using Doc = DataDynamics.ActiveReports.Document;
using TB = DataDynamics.ActiveReports.Toolbar;

namespace DataDynamics.ActiveReports.Viewer
{
    /// <summary>Normal shows one page, Multipage MultiplePageRows x MultiplePageCols pages, Continuous all.</summary>
    public enum ViewType { Normal, Multipage, Continuous }

    /// <summary>The page area's settings; CurrentPage is the 0-based index of the first page shown.</summary>
    public class ReportViewer
    {
        private readonly Viewer owner;
        private int currentPage, cols = 1, rows = 1;
        private ViewType viewType = ViewType.Normal;
        private float zoom = 1f;

        internal ReportViewer(Viewer owner) { this.owner = owner; }

        public int CurrentPage { get => currentPage; set { currentPage = value; owner.ShowPages(); } }
        public int MultiplePageCols { get => cols; set { cols = Math.Max(1, value); owner.ShowPages(); } }
        public int MultiplePageRows { get => rows; set { rows = Math.Max(1, value); owner.ShowPages(); } }
        public ViewType ViewType { get => viewType; set { viewType = value; owner.ShowPages(); } }
        /// <summary>1 = 100 %.</summary>
        public float Zoom { get => zoom; set { zoom = Math.Max(0.5f, Math.Min(3f, value)); owner.ShowPages(); } }
        public int PageCount => owner.Document?.Pages.Count ?? 0;

        internal void SetPage(int page) => currentPage = page;
    }

    /// <summary>The contents pane: one entry per outer group (else per page) that jumps to its page.</summary>
    public class TableOfContents
    {
        private readonly Viewer owner;
        internal TableOfContents(Viewer owner) { this.owner = owner; }

        public bool Enabled { get => owner.TocEnabled; set => owner.TocEnabled = value; }
        public string Text { get => owner.TocTitle.Text; set => owner.TocTitle.Text = value; }
        public int Width { get => owner.TocPane.Width; set => owner.TocPane.Width = value; }
        public bool Visible { get => owner.TocPane.Visible; set => owner.TocPane.Visible = value && Enabled; }
        public IList<string> Entries => owner.TocList.Items.Cast<object>().Select(o => o.ToString()).ToList();
    }

    public class Viewer : UserControl
    {
        // Ids of the built-in tools (the toolbar's tools in order, separators without Id).
        public const int TocId = 1, PrintId = 2, CopyId = 3, FindId = 4, SinglePageId = 5, MultiPageId = 6,
            ContinuousId = 7, ZoomOutId = 8, ZoomId = 9, ZoomInId = 10, FirstPageId = 11, PreviousPageId = 12,
            PageId = 13, NextPageId = 14, LastPageId = 15, BackwardId = 16, ForwardId = 17, SaveAsId = 18;

        private Doc.Document document;
        private readonly Stack<int> back = new Stack<int>(), forward = new Stack<int>();
        private bool tocEnabled = true;
        private readonly TB.LabelTool pageTool, zoomTool;
        private FindDialog findForm;

        internal readonly Panel TocPane = new Panel { Dock = DockStyle.Left, Width = 200 };
        internal readonly System.Windows.Forms.Label TocTitle = new System.Windows.Forms.Label { Dock = DockStyle.Top, Text = "Table Of Contents" };
        internal readonly ListBox TocList = new ListBox { Dock = DockStyle.Fill, IntegralHeight = false };
        private readonly List<int> tocPages = new List<int>();

        /// <summary>The text box that shows the pages.</summary>
        public System.Windows.Forms.TextBox PageBox { get; } = new System.Windows.Forms.TextBox
        {
            Multiline = true, ReadOnly = true, WordWrap = false, ScrollBars = ScrollBars.Both,
            Dock = DockStyle.Fill, BackColor = Color.White, HideSelection = false,
        };

        public Viewer()
        {
            ReportViewer = new ReportViewer(this);
            TableOfContents = new TableOfContents(this);
            Toolbar = new TB.Toolbar();
            TocPane.Controls.Add(TocList);
            TocPane.Controls.Add(TocTitle);
            TocPane.Visible = false;
            TocList.SelectedIndexChanged += (s, e) =>
            {
                if (TocList.SelectedIndex >= 0) GoTo(tocPages[TocList.SelectedIndex]);
            };
            Controls.Add(PageBox);
            Controls.Add(TocPane);
            Controls.Add(Toolbar.Strip);
            Toolbar.Strip.Dock = DockStyle.Top;

            pageTool = new TB.LabelTool { Id = PageId, Caption = "0 / 0", ToolTip = "Page" };
            zoomTool = new TB.LabelTool { Id = ZoomId, Caption = "100%", ToolTip = "Zoom" };
            foreach (TB.Tool t in new TB.Tool[]
            {
                Btn(TocId, "Contents", "Table Of Contents"), new Separator(),
                Btn(PrintId, "Print", "Print"), new Separator(),
                Btn(CopyId, "Copy", "Copy"), Btn(FindId, "Find", "Find"), new Separator(),
                Btn(SinglePageId, "Single Page", "Single Page View"), Btn(MultiPageId, "Multiple Pages", "Multiple Page View"),
                Btn(ContinuousId, "Continuous", "Continuous Scroll"), new Separator(),
                Btn(ZoomOutId, "-", "Zoom Out"), zoomTool, Btn(ZoomInId, "+", "Zoom In"), new Separator(),
                Btn(FirstPageId, "|<", "First Page"), Btn(PreviousPageId, "<", "Previous Page"), pageTool,
                Btn(NextPageId, ">", "Next Page"), Btn(LastPageId, ">|", "Last Page"), new Separator(),
                Btn(BackwardId, "Back", "Backward"), Btn(ForwardId, "Forward", "Forward"),
                Btn(SaveAsId, "Save As", "Save As Text"),
            }) Toolbar.Tools.Add(t);
            Toolbar.ToolClick += OnToolbarClick;
            Document = new Doc.Document();
        }

        private static TB.Button Btn(int id, string caption, string tip) => new TB.Button { Id = id, Caption = caption, ToolTip = tip };

        public ReportViewer ReportViewer { get; }
        public TableOfContents TableOfContents { get; }
        public TB.Toolbar Toolbar { get; }
        /// <summary>Longest text of a contents entry.</summary>
        public int TabTitleLength { get; set; } = 35;

        /// <summary>Raised after a tool was clicked (after a built-in tool did its work).</summary>
        public event ToolClickEventHandler ToolClick;

        /// <summary>The document shown; setting it shows its first page.</summary>
        public Doc.Document Document
        {
            get => document;
            set
            {
                document = value;
                back.Clear();
                forward.Clear();
                ReportViewer.SetPage(0);
                FillContents();
                ShowPages();
            }
        }

        internal bool TocEnabled
        {
            get => tocEnabled;
            set
            {
                tocEnabled = value;
                if (!value) TocPane.Visible = false;
                Toolbar.Tools.First(t => t.Id == TocId).Enabled = value;
            }
        }

        private void FillContents()
        {
            TocList.Items.Clear();
            tocPages.Clear();
            if (document == null) return;
            string outer = document.Records.FirstOrDefault(r => r.SectionType == "GroupHeader")?.Section;
            foreach (Doc.DocumentRecord r in document.Records.Where(r => r.Section == outer && r.SectionType == "GroupHeader" && !r.Repeated))
            {
                string text = string.Join(" ", r.Items.Select(i => i.Text).Where(t => t.Length > 0));
                if (text.Length > TabTitleLength) text = text.Substring(0, TabTitleLength);
                TocList.Items.Add(text);
                tocPages.Add(r.PageNumber - 1);
            }
            if (outer == null)
                foreach (Doc.Page p in document.Pages)
                {
                    TocList.Items.Add("Page " + p.Number);
                    tocPages.Add(p.Number - 1);
                }
        }

        /// <summary>Shows the pages that ReportViewer's page and view type select.</summary>
        internal void ShowPages()
        {
            if (ReportViewer == null || pageTool == null) return;
            int count = document?.Pages.Count ?? 0;
            int first = Math.Max(0, Math.Min(ReportViewer.CurrentPage, count - 1));
            ReportViewer.SetPage(first);
            int shown = ReportViewer.ViewType == ViewType.Continuous ? count
                : ReportViewer.ViewType == ViewType.Multipage ? ReportViewer.MultiplePageCols * ReportViewer.MultiplePageRows : 1;
            if (ReportViewer.ViewType == ViewType.Continuous) first = 0;
            var lines = new List<string>();
            for (int p = first; p < Math.Min(count, first + shown); p++)
            {
                if (p > first) lines.Add(new string('=', 40) + " Page " + (p + 1) + " " + new string('=', 40));
                lines.AddRange(document.Pages[p].Lines);
            }
            // Zoom here only resizes the text box's monospace font to 10 pt times Zoom, unlike
            // ActiveReports, whose viewer scales the drawn report pages rather than a font.
            if (Math.Abs(PageBox.Font.Size - 10f * ReportViewer.Zoom) > 0.01f || PageBox.Font.FontFamily.Name != FontFamily.GenericMonospace.Name)
                PageBox.Font = new Font(FontFamily.GenericMonospace, 10f * ReportViewer.Zoom);
            PageBox.Text = string.Join(Environment.NewLine, lines);
            PageBox.Select(0, 0);
            pageTool.Caption = count == 0 ? "0 / 0" : (first + 1) + " / " + count;
            zoomTool.Caption = (int)Math.Round(ReportViewer.Zoom * 100) + "%";
        }

        private void GoTo(int page, bool remember = true)
        {
            int count = document?.Pages.Count ?? 0;
            page = Math.Max(0, Math.Min(page, count - 1));
            if (page == ReportViewer.CurrentPage) return;
            if (remember)
            {
                back.Push(ReportViewer.CurrentPage);
                forward.Clear();
            }
            ReportViewer.CurrentPage = page;
        }

        private void OnToolbarClick(object sender, ToolClickEventArgs e)
        {
            int last = (document?.Pages.Count ?? 1) - 1;
            switch (e.Tool.Id)
            {
                case TocId: TableOfContents.Visible = !TocPane.Visible; break;
                case PrintId: Print(); break;
                case CopyId:
                    string text = PageBox.SelectionLength > 0 ? PageBox.SelectedText : PageBox.Text;
                    if (text.Length > 0) Clipboard.SetText(text);
                    break;
                case FindId:
                    if (findForm == null || findForm.IsDisposed) findForm = new FindDialog(this);
                    findForm.Show(FindForm());
                    break;
                case SinglePageId: ReportViewer.ViewType = ViewType.Normal; break;
                case MultiPageId: ReportViewer.ViewType = ViewType.Multipage; break;
                case ContinuousId: ReportViewer.ViewType = ViewType.Continuous; break;
                case ZoomOutId: ReportViewer.Zoom -= 0.25f; break;
                case ZoomInId: ReportViewer.Zoom += 0.25f; break;
                case FirstPageId: GoTo(0); break;
                case PreviousPageId: GoTo(ReportViewer.CurrentPage - 1); break;
                case NextPageId: GoTo(ReportViewer.CurrentPage + 1); break;
                case LastPageId: GoTo(last); break;
                case BackwardId:
                    if (back.Count > 0) { forward.Push(ReportViewer.CurrentPage); GoTo(back.Pop(), false); }
                    break;
                case ForwardId:
                    if (forward.Count > 0) { back.Push(ReportViewer.CurrentPage); GoTo(forward.Pop(), false); }
                    break;
                case SaveAsId:
                    using (var dlg = new SaveFileDialog { Filter = "Text files (*.txt)|*.txt", DefaultExt = "txt" })
                        if (document != null && dlg.ShowDialog(this) == DialogResult.OK) File.WriteAllText(dlg.FileName, document.Text);
                    break;
            }
            ToolClick?.Invoke(this, e);
        }

        /// <summary>Finds text from the current selection on, across pages; true when found.</summary>
        public bool FindNext(string text)
        {
            if (document == null || string.IsNullOrEmpty(text)) return false;
            int start = PageBox.SelectionStart + PageBox.SelectionLength;
            int at = PageBox.Text.IndexOf(text, start, StringComparison.CurrentCultureIgnoreCase);
            if (at < 0 && ReportViewer.ViewType != ViewType.Continuous)
                for (int p = ReportViewer.CurrentPage + 1; p < document.Pages.Count && at < 0; p++)
                    if (document.Pages[p].ToString().IndexOf(text, StringComparison.CurrentCultureIgnoreCase) >= 0)
                    {
                        GoTo(p);
                        at = PageBox.Text.IndexOf(text, StringComparison.CurrentCultureIgnoreCase);
                    }
            if (at < 0) return false;
            PageBox.Select(at, text.Length);
            PageBox.ScrollToCaret();
            return true;
        }

        private void Print()
        {
            if (document == null || document.Pages.Count == 0) return;
            int next = 0;
            using (var pd = new PrintDocument { DocumentName = document.Name })
            using (var font = new Font(FontFamily.GenericMonospace, 10f))
            using (var dlg = new PrintDialog { Document = pd, UseEXDialog = true })
            {
                pd.BeginPrint += (s, e) => next = 0;
                pd.PrintPage += (s, e) =>
                {
                    float x = document.MarginLeft * 100, y = document.MarginTop * 100, step = 100f / Doc.Document.LinesPerInch;
                    foreach (string line in document.Pages[next].Lines)
                    {
                        e.Graphics.DrawString(line, font, Brushes.Black, x, y);
                        y += step;
                    }
                    next++;
                    e.HasMorePages = next < document.Pages.Count;
                };
                try
                {
                    if (dlg.ShowDialog(this) == DialogResult.OK) pd.Print();
                }
                catch (Exception ex)
                {
                    MessageBox.Show(this, ex.Message, "Print", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
            }
        }

        /// <summary>The small modeless Find window.</summary>
        private sealed class FindDialog : Form
        {
            public FindDialog(Viewer viewer)
            {
                Text = "Find";
                FormBorderStyle = FormBorderStyle.FixedToolWindow;
                ClientSize = new Size(300, 36);
                var box = new System.Windows.Forms.TextBox { Left = 6, Top = 8, Width = 200 };
                var go = new System.Windows.Forms.Button { Left = 212, Top = 6, Width = 80, Text = "Find Next" };
                go.Click += (s, e) =>
                {
                    if (!viewer.FindNext(box.Text)) MessageBox.Show(this, "Not found: " + box.Text, "Find");
                };
                AcceptButton = go;
                Controls.Add(box);
                Controls.Add(go);
            }
        }
    }
}
