// Stand-in for the ActiveReports report renderer (DataDynamics.ActiveReports): the report controls
// that the report designers place in sections. Each control knows how to give its text for the
// current row; ActiveReport.Run lays those texts out as lines. See README.md.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;

namespace DataDynamics.ActiveReports
{
    /// <summary>How a TextBox with a DataField sums the field's values.</summary>
    public enum SummaryType { None, GrandTotal, SubTotal }

    /// <summary>When a group header is printed again.</summary>
    public enum RepeatStyle { None, OnPage, All }

    /// <summary>Base of every control placed in a section. Positions and sizes are in inches.</summary>
    public abstract class ARControl : ISupportInitialize
    {
        public string Name { get; set; } = "";
        public float Left { get; set; }
        public float Top { get; set; }
        public float Width { get; set; }
        public float Height { get; set; }
        public string Style { get; set; } = "";
        public bool Visible { get; set; } = true;
        public virtual string Text { get; set; }

        /// <summary>The section the control was added to.</summary>
        public Section Section { get; internal set; }

        public void BeginInit() { }
        public void EndInit() { }

        /// <summary>The text this control prints now (after the section's data was bound).</summary>
        public virtual string GetPrintText() => Text ?? "";

        /// <summary>"left", "right" or "center", read from the control's CSS style.</summary>
        public string TextAlign
        {
            get
            {
                foreach (string part in (Style ?? "").Split(';'))
                {
                    string[] kv = part.Split(':');
                    if (kv.Length == 2 && kv[0].Trim().Equals("text-align", StringComparison.OrdinalIgnoreCase))
                        return kv[1].Trim().ToLowerInvariant();
                }
                return "left";
            }
        }
    }

    /// <summary>Fixed text.</summary>
    public class Label : ARControl
    {
        public string HyperLink { get; set; }
    }

    /// <summary>A field bound through DataField, printed with OutputFormat; optionally a sum.</summary>
    public class TextBox : ARControl
    {
        public string DataField { get; set; } = "";
        public string OutputFormat { get; set; } = "";
        public SummaryType SummaryType { get; set; } = SummaryType.None;
        public string SummaryGroup { get; set; } = "";

        /// <summary>The bound value (field value or sum) of the current row; Run puts its formatted
        /// text into Text before the section's Format event, where a handler may change either.</summary>
        public object Value { get; set; }

        /// <summary>Formats a value with a .NET format string; text that holds a number or a date is
        /// read as such first, so stored text columns still take the format.</summary>
        public static string FormatValue(object value, string format)
        {
            if (value == null || value is DBNull) return "";
            if (string.IsNullOrEmpty(format)) return Convert.ToString(value, CultureInfo.CurrentCulture);
            if (value is string s)
            {
                if (decimal.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out decimal d)) value = d;
                else if (DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out DateTime t)) value = t;
                else return s;
            }
            if (value is IFormattable f)
            {
                try { return f.ToString(format, CultureInfo.CurrentCulture); }
                catch (FormatException) { }
            }
            return Convert.ToString(value, CultureInfo.CurrentCulture);
        }
    }

    /// <summary>A check box bound through DataField; prints [x] or [ ] before its Text.</summary>
    public class CheckBox : ARControl
    {
        public string DataField { get; set; } = "";
        public bool Checked { get; set; }
        public ContentAlignment CheckAlignment { get; set; } = ContentAlignment.MiddleLeft;

        /// <summary>Reads a field value as a check state: booleans, non-zero numbers, "true"/"1"/"-1".</summary>
        public static bool IsTrue(object value)
        {
            if (value == null || value is DBNull) return false;
            if (value is bool b) return b;
            if (value is string s)
            {
                s = s.Trim();
                if (bool.TryParse(s, out b)) return b;
                return decimal.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out decimal d) && d != 0;
            }
            try { return Convert.ToDecimal(value, CultureInfo.InvariantCulture) != 0; }
            catch (Exception) { return false; }
        }

        public override string GetPrintText()
        {
            string box = Checked ? "[x]" : "[ ]";
            return string.IsNullOrEmpty(Text) ? box : box + " " + Text;
        }
    }

    /// <summary>A horizontal rule (printed as dashes from X1 to X2).</summary>
    public class Line : ARControl
    {
        public float LineWeight { get; set; } = 1;
        public float X1 { get; set; }
        public float X2 { get; set; }
        public float Y1 { get; set; }
        public float Y2 { get; set; }
    }

    /// <summary>Page and run information: FormatString with {PageNumber}, {PageCount}, {RunDateTime}.</summary>
    public class ReportInfo : ARControl
    {
        public string FormatString { get; set; } = "{RunDateTime}";
        internal int PageNumber;
        internal int PageCount;
        internal DateTime RunDateTime;

        public override string GetPrintText()
        {
            return (FormatString ?? "")
                .Replace("{PageNumber}", PageNumber.ToString(CultureInfo.CurrentCulture))
                .Replace("{PageCount}", PageCount.ToString(CultureInfo.CurrentCulture))
                .Replace("{RunDateTime}", RunDateTime.ToString(CultureInfo.CurrentCulture));
        }
    }

    /// <summary>The controls of one section.</summary>
    public class ControlCollection : Collection<ARControl>
    {
        private readonly Section owner;
        internal ControlCollection(Section owner) { this.owner = owner; }

        public void AddRange(ARControl[] controls)
        {
            foreach (ARControl c in controls) Add(c);
        }

        protected override void InsertItem(int index, ARControl item)
        {
            item.Section = owner;
            base.InsertItem(index, item);
        }

        public ARControl this[string name]
        {
            get
            {
                foreach (ARControl c in this) if (c.Name == name) return c;
                return null;
            }
        }
    }
}
