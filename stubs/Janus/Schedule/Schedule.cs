// Stand-in for the Janus Schedule control (Janus.Windows.Schedule): a painted calendar of bound appointments. See README.md.
//
// The schedule reads its appointments from DataSource (a DataTable, DataView or BindingSource) through StartTimeMember,
// EndTimeMember, TextMember and RecurrenceInfoMember (RecurrencePattern text, see RecurrencePattern.ToString), and
// shows those of the visible days by View: Day (the selected days), WorkWeek, Week, Month or Agenda. A click selects
// a day or an appointment; a drag moves an appointment in half hours (its lower edge resizes it); setting StartTime or
// EndTime of an appointment does the same from code. Both write the bound row and raise AppointmentChanged.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace Janus.Windows.Schedule
{
    /// <summary>
    /// Each change of the bound list rebuilds every master appointment from the rows, skipping
    /// deleted or detached rows and rows whose start cannot be read, then selects again, by row,
    /// the appointments that were selected before. Recurring masters give occurrence objects cached
    /// by master and start, and that cache is emptied when the selected days change or the data
    /// reloads. Painting records each drawn rectangle, and a click tests that list from the end, so
    /// the last one drawn wins. A drag only previews times through SetTimes; mouse-up restores the
    /// original times, then calls ChangeTimes.
    /// </summary>
    public class AppointmentEventArgs : EventArgs
    {
        public AppointmentEventArgs(ScheduleAppointment appointment) { Appointment = appointment; }
        public ScheduleAppointment Appointment { get; }
    }

    public class AppointmentChangeEventArgs : AppointmentEventArgs
    {
        public AppointmentChangeEventArgs(ScheduleAppointment appointment) : base(appointment) { }
    }

    public delegate void AppointmentEventHandler(object sender, AppointmentEventArgs e);
    public delegate void AppointmentChangeEventHandler(object sender, AppointmentChangeEventArgs e);

    /// <summary>An appointment: a bound row of the schedule, an occurrence of a recurring one, or a free-standing one.</summary>
    public class ScheduleAppointment
    {
        private DateTime start, end;
        private readonly Dictionary<string, object> values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        internal Schedule owner;
        internal object item;                    // bound row (DataRowView)
        internal ScheduleAppointment master;     // for an occurrence: the recurring appointment

        public ScheduleAppointment() { }

        /// <summary>Start; setting it on a shown appointment moves it, keeping its length (bound row written, AppointmentChanged raised).</summary>
        public DateTime StartTime
        {
            get => start;
            set { if (owner == null) start = value; else owner.ChangeTimes(this, value, value + (end - start)); }
        }

        /// <summary>End; setting it on a shown appointment resizes it (bound row written, AppointmentChanged raised).</summary>
        public DateTime EndTime
        {
            get => end;
            set { if (owner == null) end = value; else owner.ChangeTimes(this, start, value); }
        }

        public string Text { get; set; }
        public string Description { get; set; }
        public TimeSpan Duration => end - start;
        public RecurrencePattern RecurrencePattern { get; set; }
        public bool IsRecurring => RecurrencePattern != null || master != null;
        /// <summary>The bound row (a DataRowView), Nothing for a free-standing appointment.</summary>
        public object DataRow => item ?? master?.item;
        public Schedule Schedule => owner;

        /// <summary>The pattern as text (RecurrencePattern.ToString); "" when the appointment does not recur.</summary>
        public string RecurrencePatternInfo => RecurrencePattern?.ToString() ?? master?.RecurrencePattern?.ToString() ?? "";

        /// <summary>Value of a field of the bound row (or one given to SetValue).</summary>
        public object GetValue(string member)
        {
            object row = DataRow;
            if (row is DataRowView v)
                return v.Row.Table.Columns.Contains(member) && v.Row.RowState != DataRowState.Deleted ? v[member] : null;
            if (row != null)
            {
                var pd = TypeDescriptor.GetProperties(row).Find(member, true);
                if (pd != null) return pd.GetValue(row);
            }
            return values.TryGetValue(member, out var o) ? o : null;
        }

        public void SetValue(string member, object value)
        {
            object row = DataRow;
            if (row is DataRowView v && v.Row.Table.Columns.Contains(member)) v[member] = value ?? DBNull.Value;
            else values[member] = value;
        }

        internal void SetTimes(DateTime s, DateTime e) { start = s; end = e < s ? s : e; }
        public override string ToString() => start.ToString("g", CultureInfo.CurrentCulture) + " " + Text;
    }

    public class ScheduleAppointmentCollection : IEnumerable<ScheduleAppointment>
    {
        private readonly List<ScheduleAppointment> list = new List<ScheduleAppointment>();
        private readonly Action changed;
        internal ScheduleAppointmentCollection(Action changed) { this.changed = changed; }
        public int Count => list.Count;
        public ScheduleAppointment this[int index] => list[index];
        public bool Contains(ScheduleAppointment a) => list.Contains(a);
        /// <summary>Adds an appointment (to the selection, for SelectedAppointments).</summary>
        public void Add(ScheduleAppointment a) { if (a != null && !list.Contains(a)) { list.Add(a); changed?.Invoke(); } }
        public void Remove(ScheduleAppointment a) { if (list.Remove(a)) changed?.Invoke(); }
        public void Clear() { if (list.Count > 0) { list.Clear(); changed?.Invoke(); } }
        internal void SetSilently(IEnumerable<ScheduleAppointment> items) { list.Clear(); list.AddRange(items); }
        public IEnumerator<ScheduleAppointment> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => list.GetEnumerator();
    }

    public class Schedule : Control, ISupportInitialize
    {
        private const int HeaderHeight = 20, TimeColumnWidth = 44, SlotHeight = 18, SlotsPerDay = 48;
        private object dataSource;
        private IBindingList list;
        private ScheduleView view = ScheduleView.Day;
        private DateTime date = DateTime.Today;
        private DateRange selectedDays = new DateRange(DateTime.Today, DateTime.Today);
        private readonly List<ScheduleAppointment> masters = new List<ScheduleAppointment>();
        private readonly Dictionary<string, ScheduleAppointment> occurrences = new Dictionary<string, ScheduleAppointment>();
        private readonly List<KeyValuePair<ScheduleAppointment, Rectangle>> drawn = new List<KeyValuePair<ScheduleAppointment, Rectangle>>();
        private readonly VScrollBar scroll;
        private ScheduleAppointment dragAppt;
        private Point dragStart;
        private bool dragResize, dragging;
        private DateTime dragOrigStart, dragOrigEnd;

        public Schedule()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.Selectable, true);
            BackColor = SystemColors.Window;
            SelectedAppointments = new ScheduleAppointmentCollection(Invalidate);
            Appointments = new ScheduleAppointmentCollection(null);
            scroll = new VScrollBar { Dock = DockStyle.Right, Minimum = 0, Maximum = SlotsPerDay * SlotHeight, SmallChange = SlotHeight, LargeChange = SlotHeight * 8 };
            scroll.ValueChanged += (s, e) => Invalidate();
            Controls.Add(scroll);
        }

        #region properties

        public object DataSource { get => dataSource; set { dataSource = value; Bind(); } }
        public string StartTimeMember { get; set; } = "StartTime";
        public string EndTimeMember { get; set; } = "EndTime";
        public string TextMember { get; set; } = "Text";
        public string DescriptionMember { get; set; }
        public string RecurrenceInfoMember { get; set; }
        public AddNewMode AddNewMode { get; set; }
        public bool AllowDelete { get; set; }
        public bool AllowEdit { get; set; }
        public bool MultiSelect { get; set; }
        public HideSelection HideSelection { get; set; }

        public ScheduleView View
        {
            get => view;
            set
            {
                view = Enum.IsDefined(typeof(ScheduleView), value) ? value : ScheduleView.Day;
                UpdateScroll();
                Invalidate();
            }
        }

        /// <summary>The date the schedule shows; setting it selects that day.</summary>
        public DateTime Date
        {
            get => date;
            set { date = value.Date; SetSelectedDays(new DateRange(date, date)); }
        }

        public DateRange SelectedDays
        {
            get => selectedDays;
            set { if (value != null) { date = value.FirstDay; SetSelectedDays(value); } }
        }

        /// <summary>Time of day shown at the top of the day views.</summary>
        public TimeSpan FirstVisibleTime
        {
            get => TimeSpan.FromMinutes(scroll.Value / SlotHeight * 30);
            set => scroll.Value = Math.Max(scroll.Minimum, Math.Min(MaxScroll, (int)(value.TotalMinutes / 30) * SlotHeight));
        }

        public int VerticalScrollPosition
        {
            get => scroll.Value;
            set => scroll.Value = Math.Max(scroll.Minimum, Math.Min(MaxScroll, value));
        }

        public ScheduleAppointmentCollection SelectedAppointments { get; }
        /// <summary>The appointments read from the data source (recurring ones once, as their master).</summary>
        public ScheduleAppointmentCollection Appointments { get; }

        /// <summary>The days shown by the current view.</summary>
        public DateRange VisibleDays
        {
            get
            {
                DateTime first = selectedDays.FirstDay;
                switch (view)
                {
                    case ScheduleView.WorkWeek: return Days(MondayOf(first), 5);
                    case ScheduleView.Week: return Days(MondayOf(first), 7);
                    case ScheduleView.Month: return Days(MondayOf(new DateTime(first.Year, first.Month, 1)), 42);
                    case ScheduleView.Agenda: return Days(first, Math.Max(7, selectedDays.DayCount));
                    default: return Days(first, Math.Min(7, selectedDays.DayCount));
                }
            }
        }

        #endregion

        public event AppointmentChangeEventHandler AppointmentChanged;
        public event AppointmentEventHandler AppointmentDoubleClick;
        public event EventHandler SelectedDaysChanged;
        public event EventHandler SelectionChanged;

        public void BeginInit() { }
        public void EndInit() { Invalidate(); }

        /// <summary>Goes back one period of the view (a day, a week or a month).</summary>
        public void MovePrevious() { Shift(-1); }
        public void MoveNext() { Shift(1); }

        /// <summary>The appointments (occurrences for recurring ones) on the days from <paramref name="from"/> to <paramref name="to"/>, by start.</summary>
        public List<ScheduleAppointment> GetAppointments(DateTime from, DateTime to)
        {
            var l = new List<ScheduleAppointment>();
            foreach (var m in masters)
            {
                if (m.RecurrencePattern != null)
                {
                    foreach (var s in m.RecurrencePattern.GetOccurrences(from.Date, to.Date)) l.Add(Occurrence(m, s));
                }
                else if (m.StartTime.Date <= to.Date && (m.EndTime > from.Date || m.StartTime.Date >= from.Date)) l.Add(m);
            }
            l.Sort((a, b) => a.StartTime.CompareTo(b.StartTime));
            return l;
        }

        private void Shift(int dir)
        {
            DateTime first = selectedDays.FirstDay;
            int days = selectedDays.DayCount;
            DateTime n;
            switch (view)
            {
                case ScheduleView.Month: n = first.AddMonths(dir); break;
                case ScheduleView.Day: n = first.AddDays(dir * days); break;
                default: n = first.AddDays(7 * dir); break;
            }
            date = n;
            SetSelectedDays(view == ScheduleView.Day ? Days(n, days) : new DateRange(n, n));
        }

        private void SetSelectedDays(DateRange r)
        {
            bool changed = r.FirstDay != selectedDays.FirstDay || r.LastDay != selectedDays.LastDay;
            selectedDays = r;
            occurrences.Clear();
            Invalidate();
            if (changed) SelectedDaysChanged?.Invoke(this, EventArgs.Empty);
        }

        /// <summary><paramref name="count"/> days from <paramref name="first"/> (the range's End is the exclusive midnight after them).</summary>
        private static DateRange Days(DateTime first, int count) => new DateRange(first.Date, first.Date.AddDays(Math.Max(1, count)));

        private static DateTime MondayOf(DateTime d) => d.Date.AddDays(-(((int)d.DayOfWeek + 6) % 7));

        #region data

        private void Bind()
        {
            if (list != null) list.ListChanged -= OnListChanged;
            list = null;
            if (dataSource is DataTable t) list = t.DefaultView;
            else if (dataSource is IBindingList bl) list = bl;
            else if (dataSource is IListSource ls) list = ls.GetList() as IBindingList;
            if (list != null) list.ListChanged += OnListChanged;
            Reload();
        }

        private void OnListChanged(object sender, ListChangedEventArgs e) { Reload(); }

        private void Reload()
        {
            var selectedRows = new List<KeyValuePair<object, DateTime>>();
            foreach (var a in SelectedAppointments) selectedRows.Add(new KeyValuePair<object, DateTime>(RowOf(a.DataRow), a.StartTime));
            masters.Clear();
            occurrences.Clear();
            if (list != null)
            {
                foreach (object item in list)
                {
                    if (item is DataRowView v && (v.Row.RowState == DataRowState.Deleted || v.Row.RowState == DataRowState.Detached)) continue;
                    var a = new ScheduleAppointment { owner = this, item = item };
                    DateTime s = ToDate(Read(item, StartTimeMember)) ?? DateTime.MinValue;
                    DateTime e = ToDate(Read(item, EndTimeMember)) ?? s.AddMinutes(30);
                    if (s == DateTime.MinValue) continue;
                    a.SetTimes(s, e);
                    a.Text = Convert.ToString(Read(item, TextMember), CultureInfo.CurrentCulture);
                    if (!string.IsNullOrEmpty(DescriptionMember)) a.Description = Convert.ToString(Read(item, DescriptionMember), CultureInfo.CurrentCulture);
                    if (!string.IsNullOrEmpty(RecurrenceInfoMember))
                    {
                        var p = RecurrencePattern.Parse(Convert.ToString(Read(item, RecurrenceInfoMember), CultureInfo.InvariantCulture));
                        if (p != null)
                        {
                            if (p.StartTime == TimeSpan.Zero && p.EndTime == TimeSpan.Zero) { p.StartTime = s.TimeOfDay; p.Duration = e - s; }
                            a.RecurrencePattern = p;
                        }
                    }
                    masters.Add(a);
                }
            }
            Appointments.SetSilently(masters);
            // keep the selection on the same rows
            var keep = new List<ScheduleAppointment>();
            foreach (var kv in selectedRows)
                foreach (var m in masters)
                    if (ReferenceEquals(RowOf(m.item), kv.Key))
                    {
                        keep.Add(m.RecurrencePattern != null ? Occurrence(m, kv.Value) : m);
                        break;
                    }
            SelectedAppointments.SetSilently(keep);
            Invalidate();
        }

        private static object RowOf(object item) => item is DataRowView v ? v.Row : item;

        private ScheduleAppointment Occurrence(ScheduleAppointment m, DateTime start)
        {
            string key = System.Runtime.CompilerServices.RuntimeHelpers.GetHashCode(m) + "|" + start.Ticks;
            if (!occurrences.TryGetValue(key, out var o))
            {
                o = new ScheduleAppointment { owner = this, master = m, Text = m.Text, Description = m.Description };
                var dur = m.RecurrencePattern.Duration > TimeSpan.Zero ? m.RecurrencePattern.Duration : m.Duration;
                o.SetTimes(start, start + dur);
                occurrences[key] = o;
            }
            return o;
        }

        private static object Read(object item, string member)
        {
            if (string.IsNullOrEmpty(member)) return null;
            if (item is DataRowView v) return v.Row.Table.Columns.Contains(member) ? v[member] : null;
            var pd = TypeDescriptor.GetProperties(item).Find(member, true);
            return pd?.GetValue(item);
        }

        private static DateTime? ToDate(object o)
        {
            if (o == null || o is DBNull) return null;
            if (o is DateTime d) return d;
            if (DateTime.TryParse(Convert.ToString(o, CultureInfo.InvariantCulture), CultureInfo.InvariantCulture, DateTimeStyles.None, out d)) return d;
            if (DateTime.TryParse(Convert.ToString(o, CultureInfo.CurrentCulture), out d)) return d;
            return null;
        }

        /// <summary>Moves/resizes an appointment: writes the bound row (not for an occurrence) and raises AppointmentChanged.</summary>
        internal void ChangeTimes(ScheduleAppointment a, DateTime s, DateTime e)
        {
            if (e < s) e = s;
            if (a.StartTime == s && a.EndTime == e) return;
            a.SetTimes(s, e);
            if (a.master == null && a.item is DataRowView v)
            {
                var t = v.Row.Table;
                if (t.Columns.Contains(StartTimeMember)) v[StartTimeMember] = s;
                if (t.Columns.Contains(EndTimeMember)) v[EndTimeMember] = e;
                v.EndEdit();
            }
            if (!SelectedAppointments.Contains(a))
            {
                // the changed appointment is the selected one (the add-in reads the new times through SelectedAppointments(0))
                var found = FindShown(a) ?? a;
                SelectedAppointments.SetSilently(new[] { found });
            }
            Invalidate();
            var shown = SelectedAppointments.Count > 0 ? SelectedAppointments[0] : a;
            if (shown != a && shown.item != null && ReferenceEquals(RowOf(shown.item), RowOf(a.item))) shown.SetTimes(s, e);
            AppointmentChanged?.Invoke(this, new AppointmentChangeEventArgs(a));
        }

        private ScheduleAppointment FindShown(ScheduleAppointment a)
        {
            foreach (var m in masters) if (a.item != null && ReferenceEquals(RowOf(m.item), RowOf(a.item))) return m;
            return null;
        }

        #endregion

        #region painting and mouse

        private int MaxScroll => Math.Max(0, scroll.Maximum - scroll.LargeChange + 1);

        private void UpdateScroll() { scroll.Visible = view == ScheduleView.Day || view == ScheduleView.WorkWeek || view == ScheduleView.Week; }

        private Rectangle Area => new Rectangle(0, 0, ClientSize.Width - (scroll.Visible ? scroll.Width : 0), ClientSize.Height);

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            scroll.LargeChange = Math.Max(SlotHeight, ClientSize.Height - HeaderHeight);
        }

        protected override void OnPaint(PaintEventArgs pe)
        {
            var g = pe.Graphics;
            drawn.Clear();
            g.Clear(BackColor);
            var vis = VisibleDays;
            switch (view)
            {
                case ScheduleView.Month: PaintMonth(g, vis); break;
                case ScheduleView.Agenda: PaintAgenda(g, vis); break;
                default: PaintDays(g, vis); break;
            }
            base.OnPaint(pe);
        }

        private void PaintDays(Graphics g, DateRange vis)
        {
            var area = Area;
            int days = vis.DayCount;
            float colW = Math.Max(1, (area.Width - TimeColumnWidth) / (float)days);
            int top = HeaderHeight - scroll.Value;
            using (var grid = new Pen(SystemColors.ControlLight))
            {
                for (int s = 0; s < SlotsPerDay; s++)
                {
                    int y = top + s * SlotHeight;
                    if (y + SlotHeight < HeaderHeight || y > area.Bottom) continue;
                    g.DrawLine(grid, TimeColumnWidth, y, area.Right, y);
                    if (s % 2 == 0) g.DrawString((s / 2).ToString("00", CultureInfo.InvariantCulture) + ":00", Font, SystemBrushes.GrayText, 2, y + 1);
                }
                for (int d = 0; d <= days; d++) g.DrawLine(grid, TimeColumnWidth + d * colW, HeaderHeight, TimeColumnWidth + d * colW, area.Bottom);
            }
            for (int d = 0; d < days; d++)
            {
                DateTime day = vis.FirstDay.AddDays(d);
                var head = new RectangleF(TimeColumnWidth + d * colW, 0, colW, HeaderHeight);
                g.FillRectangle(selectedDays.Contains(day) ? SystemBrushes.Highlight : SystemBrushes.Control, head);
                g.DrawString(day.ToString("ddd d", CultureInfo.CurrentCulture), Font, selectedDays.Contains(day) ? SystemBrushes.HighlightText : SystemBrushes.ControlText, head);
                var appts = GetAppointments(day, day);
                var cols = Pack(appts, day);
                foreach (var a in appts)
                {
                    var (ci, cn) = cols[a];
                    DateTime s = a.StartTime < day ? day : a.StartTime, e = a.EndTime > day.AddDays(1) ? day.AddDays(1) : a.EndTime;
                    int y1 = top + (int)((s - day).TotalMinutes / 30 * SlotHeight), y2 = top + (int)((e - day).TotalMinutes / 30 * SlotHeight);
                    if (y2 - y1 < SlotHeight / 2) y2 = y1 + SlotHeight / 2;
                    var r = new Rectangle((int)(TimeColumnWidth + d * colW + ci * colW / cn) + 2, y1 + 1, (int)(colW / cn) - 4, y2 - y1 - 2);
                    DrawAppointment(g, a, r, true);
                }
            }
            g.FillRectangle(SystemBrushes.Control, 0, 0, TimeColumnWidth, HeaderHeight);
        }

        private static Dictionary<ScheduleAppointment, (int, int)> Pack(List<ScheduleAppointment> appts, DateTime day)
        {
            var res = new Dictionary<ScheduleAppointment, (int, int)>();
            var colEnds = new List<DateTime>();
            var group = new List<ScheduleAppointment>();
            DateTime groupEnd = DateTime.MinValue;
            void Flush() { foreach (var x in group) res[x] = (res[x].Item1, colEnds.Count); group.Clear(); colEnds.Clear(); }
            foreach (var a in appts)
            {
                if (a.StartTime >= groupEnd && group.Count > 0) Flush();
                int c = colEnds.FindIndex(t => t <= a.StartTime);
                if (c < 0) { c = colEnds.Count; colEnds.Add(a.EndTime); } else colEnds[c] = a.EndTime;
                res[a] = (c, 1);
                group.Add(a);
                if (a.EndTime > groupEnd) groupEnd = a.EndTime;
            }
            Flush();
            return res;
        }

        private void PaintMonth(Graphics g, DateRange vis)
        {
            var area = Area;
            float w = area.Width / 7f, h = (area.Height - HeaderHeight) / 6f;
            for (int i = 0; i < 7; i++)
                g.DrawString(CultureInfo.CurrentCulture.DateTimeFormat.GetAbbreviatedDayName((DayOfWeek)((i + 1) % 7)), Font, SystemBrushes.ControlText, i * w + 2, 3);
            int lineH = Font.Height + 2;
            for (int i = 0; i < 42; i++)
            {
                DateTime day = vis.FirstDay.AddDays(i);
                var cell = new RectangleF(i % 7 * w, HeaderHeight + i / 7 * h, w, h);
                if (selectedDays.Contains(day)) g.FillRectangle(SystemBrushes.Info, cell);
                g.DrawRectangle(SystemPens.ControlLight, cell.X, cell.Y, cell.Width, cell.Height);
                g.DrawString(day.Day.ToString(CultureInfo.CurrentCulture), Font, day.Month == selectedDays.FirstDay.Month ? SystemBrushes.ControlText : SystemBrushes.GrayText, cell.X + 2, cell.Y + 1);
                float y = cell.Y + lineH;
                foreach (var a in GetAppointments(day, day))
                {
                    if (y + lineH > cell.Bottom) break;
                    DrawAppointment(g, a, new Rectangle((int)cell.X + 2, (int)y, (int)cell.Width - 4, lineH - 1), false);
                    y += lineH;
                }
            }
        }

        private void PaintAgenda(Graphics g, DateRange vis)
        {
            int lineH = Font.Height + 4, y = 2;
            var area = Area;
            for (DateTime day = vis.FirstDay; day <= vis.LastDay; day = day.AddDays(1))
            {
                var appts = GetAppointments(day, day);
                if (appts.Count == 0) continue;
                g.FillRectangle(SystemBrushes.Control, 0, y, area.Width, lineH);
                g.DrawString(day.ToString("D", CultureInfo.CurrentCulture), Font, SystemBrushes.ControlText, 2, y + 2);
                y += lineH;
                foreach (var a in appts) { DrawAppointment(g, a, new Rectangle(12, y, area.Width - 14, lineH - 1), false); y += lineH; }
            }
        }

        private void DrawAppointment(Graphics g, ScheduleAppointment a, Rectangle r, bool block)
        {
            if (r.Width <= 0 || r.Height <= 0) return;
            bool sel = SelectedAppointments.Contains(a);
            g.FillRectangle(sel ? SystemBrushes.Highlight : Brushes.LightSteelBlue, r);
            g.DrawRectangle(Pens.SteelBlue, r);
            string text = (block ? "" : a.StartTime.ToString("t", CultureInfo.CurrentCulture) + " ") + (a.IsRecurring ? "\u21BB " : "") + a.Text;
            g.DrawString(text, Font, sel ? SystemBrushes.HighlightText : SystemBrushes.ControlText, new RectangleF(r.X + 2, r.Y + 1, r.Width - 3, r.Height - 1));
            drawn.Add(new KeyValuePair<ScheduleAppointment, Rectangle>(a, r));
        }

        private ScheduleAppointment AppointmentAt(Point p)
        {
            for (int i = drawn.Count - 1; i >= 0; i--) if (drawn[i].Value.Contains(p)) return drawn[i].Key;
            return null;
        }

        private DateTime? DayAt(Point p)
        {
            var vis = VisibleDays;
            var area = Area;
            switch (view)
            {
                case ScheduleView.Month:
                {
                    if (p.Y < HeaderHeight) return null;
                    int c = (int)(p.X / (area.Width / 7f)), r = (int)((p.Y - HeaderHeight) / ((area.Height - HeaderHeight) / 6f));
                    return vis.FirstDay.AddDays(Math.Min(41, r * 7 + Math.Min(6, c)));
                }
                case ScheduleView.Agenda: return null;
                default:
                {
                    if (p.X < TimeColumnWidth) return null;
                    int d = (int)((p.X - TimeColumnWidth) / Math.Max(1, (area.Width - TimeColumnWidth) / (float)vis.DayCount));
                    return vis.FirstDay.AddDays(Math.Min(vis.DayCount - 1, d));
                }
            }
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            Focus();
            var a = AppointmentAt(e.Location);
            if (a != null)
            {
                if (!SelectedAppointments.Contains(a) || SelectedAppointments.Count > 1)
                {
                    SelectedAppointments.SetSilently(new[] { a });
                    Invalidate();
                    SelectionChanged?.Invoke(this, EventArgs.Empty);
                }
                if (e.Button == MouseButtons.Left && view != ScheduleView.Month && view != ScheduleView.Agenda)
                {
                    dragAppt = a;
                    dragStart = e.Location;
                    dragOrigStart = a.StartTime;
                    dragOrigEnd = a.EndTime;
                    var r = drawn.Find(kv => kv.Key == a).Value;
                    dragResize = e.Y >= r.Bottom - 4;
                    dragging = false;
                }
                return;
            }
            if (SelectedAppointments.Count > 0) { SelectedAppointments.SetSilently(new ScheduleAppointment[0]); SelectionChanged?.Invoke(this, EventArgs.Empty); }
            var day = DayAt(e.Location);
            if (day.HasValue) SelectedDays = new DateRange(day.Value, day.Value);
            Invalidate();
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (dragAppt == null || (e.Button & MouseButtons.Left) == 0) return;
            if (!dragging && Math.Abs(e.Y - dragStart.Y) < SlotHeight / 2 && Math.Abs(e.X - dragStart.X) < 8) return;
            dragging = true;
            int slots = (int)Math.Round((e.Y - dragStart.Y) / (double)SlotHeight);
            var vis = VisibleDays;
            float colW = Math.Max(1, (Area.Width - TimeColumnWidth) / (float)vis.DayCount);
            int days = dragResize ? 0 : (int)Math.Round((e.X - dragStart.X) / colW);
            if (dragResize) dragAppt.SetTimes(dragOrigStart, Max(dragOrigStart.AddMinutes(30), dragOrigEnd.AddMinutes(30 * slots)));
            else dragAppt.SetTimes(dragOrigStart.AddMinutes(30 * slots).AddDays(days), dragOrigEnd.AddMinutes(30 * slots).AddDays(days));
            Invalidate();
        }

        private static DateTime Max(DateTime a, DateTime b) => a > b ? a : b;

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            var a = dragAppt;
            dragAppt = null;
            if (a == null || !dragging) return;
            dragging = false;
            DateTime s = a.StartTime, en = a.EndTime;
            a.SetTimes(dragOrigStart, dragOrigEnd);
            ChangeTimes(a, s, en);
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            var a = AppointmentAt(e.Location);
            if (a != null)
            {
                SelectedAppointments.SetSilently(new[] { a });
                AppointmentDoubleClick?.Invoke(this, new AppointmentEventArgs(a));
            }
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            if (scroll.Visible) VerticalScrollPosition = scroll.Value - Math.Sign(e.Delta) * SlotHeight * 2;
        }

        #endregion
    }
}
