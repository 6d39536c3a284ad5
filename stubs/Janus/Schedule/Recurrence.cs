// Stand-in for the Janus Schedule control (Janus.Windows.Schedule): enumerations, date range, recurrence pattern. See README.md.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;

namespace Janus.Windows.Schedule
{
    public enum ScheduleView { Day = 0, WorkWeek = 1, Week = 2, Month = 3, Agenda = 4 }
    public enum AddNewMode { DoubleClick, InplaceEditor, None }
    public enum HideSelection { Highlight, HighlightInactive, Never }
    public enum RecurrenceType { Daily, Weekly, Monthly, MonthlyPattern, Yearly, YearlyPattern }
    public enum DailyRecurrenceMode { EveryXDays, Weekday }
    public enum RecurrenceEndMode { NoEndDate, EndAfterOccurrences, EndByDate }
    public enum OccurrenceInMonth { First = 1, Second = 2, Third = 3, Fourth = 4, Last = 5 }

    /// <summary>Days of the week as flags; the bit values are those of Outlook's OlDaysOfWeek (Sunday = 1 ... Saturday = 64).</summary>
    [Flags]
    public enum ScheduleDayOfWeek { None = 0, Sunday = 1, Monday = 2, Tuesday = 4, Wednesday = 8, Thursday = 16, Friday = 32, Saturday = 64 }

    /// <summary>A range of days. An End at midnight after Start is exclusive (Today..Today+1 is just today).</summary>
    public class DateRange
    {
        public DateRange(DateTime start, DateTime end)
        {
            if (end < start) { var t = start; start = end; end = t; }
            Start = start;
            End = end;
        }

        public DateTime Start { get; }
        public DateTime End { get; }

        internal DateTime FirstDay => Start.Date;
        internal DateTime LastDay => End > Start && End.TimeOfDay == TimeSpan.Zero ? End.AddDays(-1).Date : End.Date;
        internal int DayCount => (int)(LastDay - FirstDay).TotalDays + 1;
        public bool Contains(DateTime d) => d.Date >= FirstDay && d.Date <= LastDay;
        public override string ToString() => FirstDay.ToShortDateString() + " - " + LastDay.ToShortDateString();
    }

    /// <summary>
    /// How an appointment repeats. RecurrencePatternInfo (ToString) gives it as text that Parse reads back,
    /// e.g. "Type=Weekly;Interval=1;DayOfWeek=10;...".
    /// </summary>
    public class RecurrencePattern
    {
        private TimeSpan? duration;

        public RecurrenceType RecurrenceType { get; set; } = RecurrenceType.Daily;
        public int Interval { get; set; } = 1;
        public ScheduleDayOfWeek DayOfWeek { get; set; }
        public int DayOfMonth { get; set; }
        public int MonthOfYear { get; set; }
        public OccurrenceInMonth OccurrenceInMonth { get; set; } = OccurrenceInMonth.First;
        public DailyRecurrenceMode DailyRecurrenceMode { get; set; } = DailyRecurrenceMode.EveryXDays;
        public RecurrenceEndMode RecurrenceEndMode { get; set; } = RecurrenceEndMode.NoEndDate;
        public int Occurrences { get; set; } = 10;
        public DateTime PatternStartDate { get; set; } = DateTime.Today;
        public DateTime PatternEndDate { get; set; } = DateTime.MaxValue.Date;
        public TimeSpan StartTime { get; set; }
        public TimeSpan EndTime { get; set; }
        public TimeSpan Duration { get => duration ?? (EndTime - StartTime); set => duration = value; }

        public void BeginEdit() { }

        /// <summary>Ends the edit and puts the pattern in order (interval at least 1, a valid day of month and duration).</summary>
        public void EndEdit()
        {
            if (Interval < 1) Interval = 1;
            if (Duration < TimeSpan.Zero) duration = Duration.Add(TimeSpan.FromDays(1));
            if (PatternEndDate < PatternStartDate && RecurrenceEndMode == RecurrenceEndMode.EndByDate) PatternEndDate = PatternStartDate;
        }

        public override string ToString()
        {
            var ci = CultureInfo.InvariantCulture;
            var sb = new StringBuilder();
            sb.Append("Type=").Append(RecurrenceType);
            sb.Append(";Interval=").Append(Interval.ToString(ci));
            sb.Append(";DayOfWeek=").Append(((int)DayOfWeek).ToString(ci));
            sb.Append(";DayOfMonth=").Append(DayOfMonth.ToString(ci));
            sb.Append(";MonthOfYear=").Append(MonthOfYear.ToString(ci));
            sb.Append(";OccurrenceInMonth=").Append(OccurrenceInMonth);
            sb.Append(";DailyMode=").Append(DailyRecurrenceMode);
            sb.Append(";EndMode=").Append(RecurrenceEndMode);
            sb.Append(";Occurrences=").Append(Occurrences.ToString(ci));
            sb.Append(";PatternStart=").Append(PatternStartDate.ToString("yyyy-MM-dd", ci));
            sb.Append(";PatternEnd=").Append(PatternEndDate.ToString("yyyy-MM-dd", ci));
            sb.Append(";StartTime=").Append(StartTime.ToString("c", ci));
            sb.Append(";EndTime=").Append(EndTime.ToString("c", ci));
            sb.Append(";Duration=").Append(Duration.ToString("c", ci));
            return sb.ToString();
        }

        /// <summary>Reads the text made by ToString; Nothing for empty or unreadable text.</summary>
        public static RecurrencePattern Parse(string info)
        {
            if (string.IsNullOrWhiteSpace(info)) return null;
            var ci = CultureInfo.InvariantCulture;
            var p = new RecurrencePattern();
            bool any = false;
            try
            {
                foreach (string part in info.Split(';'))
                {
                    int eq = part.IndexOf('=');
                    if (eq < 0) continue;
                    string k = part.Substring(0, eq).Trim(), v = part.Substring(eq + 1).Trim();
                    any = true;
                    switch (k)
                    {
                        case "Type": p.RecurrenceType = (RecurrenceType)Enum.Parse(typeof(RecurrenceType), v); break;
                        case "Interval": p.Interval = int.Parse(v, ci); break;
                        case "DayOfWeek": p.DayOfWeek = (ScheduleDayOfWeek)int.Parse(v, ci); break;
                        case "DayOfMonth": p.DayOfMonth = int.Parse(v, ci); break;
                        case "MonthOfYear": p.MonthOfYear = int.Parse(v, ci); break;
                        case "OccurrenceInMonth": p.OccurrenceInMonth = (OccurrenceInMonth)Enum.Parse(typeof(OccurrenceInMonth), v); break;
                        case "DailyMode": p.DailyRecurrenceMode = (DailyRecurrenceMode)Enum.Parse(typeof(DailyRecurrenceMode), v); break;
                        case "EndMode": p.RecurrenceEndMode = (RecurrenceEndMode)Enum.Parse(typeof(RecurrenceEndMode), v); break;
                        case "Occurrences": p.Occurrences = int.Parse(v, ci); break;
                        case "PatternStart": p.PatternStartDate = DateTime.ParseExact(v, "yyyy-MM-dd", ci); break;
                        case "PatternEnd": p.PatternEndDate = DateTime.ParseExact(v, "yyyy-MM-dd", ci); break;
                        case "StartTime": p.StartTime = TimeSpan.Parse(v, ci); break;
                        case "EndTime": p.EndTime = TimeSpan.Parse(v, ci); break;
                        case "Duration": p.Duration = TimeSpan.Parse(v, ci); break;
                    }
                }
            }
            catch (Exception) { return null; }
            return any ? p : null;
        }

        /// <summary>The start times of the occurrences that fall on the days from <paramref name="from"/> to <paramref name="to"/>.</summary>
        public IList<DateTime> GetOccurrences(DateTime from, DateTime to)
        {
            var result = new List<DateTime>();
            DateTime d = PatternStartDate.Date;
            DateTime last = RecurrenceEndMode == RecurrenceEndMode.NoEndDate ? DateTime.MaxValue.Date : PatternEndDate.Date;
            if (to.Date < last) last = to.Date;
            int count = 0, interval = Math.Max(1, Interval);
            int max = RecurrenceEndMode == RecurrenceEndMode.EndAfterOccurrences ? Math.Max(0, Occurrences) : int.MaxValue;
            for (; d <= last && count < max; d = d.AddDays(1))
            {
                if (!Matches(d, interval)) continue;
                count++;
                if (d >= from.Date) result.Add(d + StartTime);
                if (d.Year > 9000) break;
            }
            return result;
        }

        private bool Matches(DateTime d, int interval)
        {
            DateTime s = PatternStartDate.Date;
            switch (RecurrenceType)
            {
                case RecurrenceType.Daily:
                    if (DailyRecurrenceMode == DailyRecurrenceMode.Weekday) return d.DayOfWeek != System.DayOfWeek.Saturday && d.DayOfWeek != System.DayOfWeek.Sunday;
                    return (int)(d - s).TotalDays % interval == 0;
                case RecurrenceType.Weekly:
                {
                    var days = DayOfWeek == ScheduleDayOfWeek.None ? Flag(s.DayOfWeek) : DayOfWeek;
                    if ((days & Flag(d.DayOfWeek)) == 0) return false;
                    DateTime weekOfStart = s.AddDays(-(int)s.DayOfWeek), weekOfD = d.AddDays(-(int)d.DayOfWeek);
                    return ((int)(weekOfD - weekOfStart).TotalDays / 7) % interval == 0;
                }
                case RecurrenceType.Monthly:
                {
                    if (MonthsBetween(s, d) % interval != 0) return false;
                    int dom = DayOfMonth > 0 ? DayOfMonth : s.Day;
                    return d.Day == Math.Min(dom, DateTime.DaysInMonth(d.Year, d.Month));
                }
                case RecurrenceType.MonthlyPattern:
                    return MonthsBetween(s, d) % interval == 0 && IsNthDay(d);
                case RecurrenceType.Yearly:
                {
                    if ((d.Year - s.Year) % interval != 0) return false;
                    int month = MonthOfYear > 0 ? MonthOfYear : s.Month;
                    int dom = DayOfMonth > 0 ? DayOfMonth : s.Day;
                    return d.Month == month && d.Day == Math.Min(dom, DateTime.DaysInMonth(d.Year, d.Month));
                }
                case RecurrenceType.YearlyPattern:
                {
                    if ((d.Year - s.Year) % interval != 0) return false;
                    int month = MonthOfYear > 0 ? MonthOfYear : s.Month;
                    return d.Month == month && IsNthDay(d);
                }
            }
            return false;
        }

        /// <summary>The days a "nth day in the month" pattern counts: DayOfWeek, or (with no day set) DayOfMonth 2 = any day, 3 = weekdays, 4 = weekend days.</summary>
        private ScheduleDayOfWeek PatternDays()
        {
            if (DayOfWeek != ScheduleDayOfWeek.None) return DayOfWeek;
            const ScheduleDayOfWeek weekdays = ScheduleDayOfWeek.Monday | ScheduleDayOfWeek.Tuesday | ScheduleDayOfWeek.Wednesday | ScheduleDayOfWeek.Thursday | ScheduleDayOfWeek.Friday;
            switch (DayOfMonth)
            {
                case 3: return weekdays;
                case 4: return ScheduleDayOfWeek.Saturday | ScheduleDayOfWeek.Sunday;
                default: return weekdays | ScheduleDayOfWeek.Saturday | ScheduleDayOfWeek.Sunday;
            }
        }

        private bool IsNthDay(DateTime d)
        {
            var days = PatternDays();
            if ((days & Flag(d.DayOfWeek)) == 0) return false;
            var matches = new List<int>();
            for (int i = 1; i <= DateTime.DaysInMonth(d.Year, d.Month); i++)
                if ((days & Flag(new DateTime(d.Year, d.Month, i).DayOfWeek)) != 0) matches.Add(i);
            int n = (int)OccurrenceInMonth;
            int pick = n >= 5 ? matches[matches.Count - 1] : (n - 1 < matches.Count ? matches[Math.Max(0, n - 1)] : -1);
            return d.Day == pick;
        }

        private static int MonthsBetween(DateTime a, DateTime b) => (b.Year - a.Year) * 12 + b.Month - a.Month;

        internal static ScheduleDayOfWeek Flag(System.DayOfWeek d) => (ScheduleDayOfWeek)(1 << (int)d);
    }
}
