// Stand-in for the ActiveReports style-sheet library (DDCssLib): named CSS rules kept by a report.
// The text renderer keeps them but prints in one font. See README.md.
namespace DDCssLib
{
    public class StyleSheetRule
    {
        public StyleSheetRule(string css, string name) : this(css, name, null) { }

        public StyleSheetRule(string css, string name, string baseName)
        {
            Css = css;
            Name = name;
            BaseName = baseName;
        }

        public string Css { get; }
        public string Name { get; }
        public string BaseName { get; }
    }
}
