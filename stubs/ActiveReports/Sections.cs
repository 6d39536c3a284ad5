// Stand-in for the ActiveReports report renderer (DataDynamics.ActiveReports): the report sections
// (report/page/group headers and footers, detail). ActiveReport.Run raises each section's Format
// event before it prints it. See README.md.
using System;
using System.Collections.ObjectModel;

namespace DataDynamics.ActiveReports
{
    /// <summary>A band of the report holding controls. Height is in inches.</summary>
    public abstract class Section
    {
        protected Section() { Controls = new ControlCollection(this); }

        public string Name { get; set; } = "";
        public float Height { get; set; }
        public bool Visible { get; set; } = true;
        public ControlCollection Controls { get; }

        /// <summary>Raised each time the section is about to print, after its fields were bound.</summary>
        public event EventHandler Format;

        internal void OnFormat() => Format?.Invoke(this, EventArgs.Empty);
    }

    public class ReportHeader : Section { }
    public class ReportFooter : Section { }
    public class PageHeader : Section { }
    public class PageFooter : Section { }

    public class Detail : Section
    {
        public bool CanShrink { get; set; }
        public float ColumnSpacing { get; set; }
    }

    /// <summary>Starts a group each time the value of DataField changes from one row to the next.</summary>
    public class GroupHeader : Section
    {
        public string DataField { get; set; } = "";
        public RepeatStyle RepeatStyle { get; set; } = RepeatStyle.None;
    }

    /// <summary>Closes the group whose header stands at the same depth (innermost footer first).</summary>
    public class GroupFooter : Section { }

    /// <summary>The report's sections in designer order.</summary>
    public class SectionCollection : Collection<Section>
    {
        public Section this[string name]
        {
            get
            {
                foreach (Section s in this) if (s.Name == name) return s;
                return null;
            }
        }
    }
}
