// Stand-in for the Outlook program's mail store contents (Microsoft.Office.Interop.Outlook): reads the plain
// text mailbox file that fills the default folders at start. Format: see example.mailbox and README.md.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Text;

namespace Microsoft.Office.Interop.Outlook
{
    internal static class Mailbox
    {
        static readonly Dictionary<string, string[]> Aliases = new Dictionary<string, string[]>
        {
            ["from"] = new[] { "SenderName" }, ["sent"] = new[] { "SentOn" }, ["first"] = new[] { "FirstName" },
            ["last"] = new[] { "LastName" }, ["company"] = new[] { "CompanyName" }, ["email"] = new[] { "Email1Address" },
            ["start"] = new[] { "StartDate", "Start" }, ["due"] = new[] { "DueDate" }, ["end"] = new[] { "End" },
        };
        static readonly string[] RecurrenceKeys = { "recurs", "interval", "days", "dayofmonth", "monthofyear", "instance", "until", "count" };

        internal static void Load(Store s, string path)
        {
            var dir = Path.GetDirectoryName(Path.GetFullPath(path));
            var lines = File.ReadAllLines(path);
            var seen = new Dictionary<string, int>();
            OutlookItemBase item = null;
            string folder = null, entryId = null;
            var rec = new Dictionary<string, string>();

            void Finish()
            {
                if (item == null) return;
                if (item is AppointmentItemClass ap && rec.Count > 0) SetRecurrence(ap, rec);
                var f = folder == null ? DefaultFolder(s, item) : s.FolderNamed(folder, item.ItemType);
                if (item is MailItemClass m && m.SenderName == "" && f == s.GetFolder(OlDefaultFolders.olFolderSentMail)) m.SenderName = s.Owner;
                var key = ItemFile.Kind(item) + "|" + f.Name + "|" + item.ListColumns()[0];
                seen[key] = seen.TryGetValue(key, out var n) ? n + 1 : 1;
                // EntryID comes from the item's entryid line if it has one. Otherwise it is the
                // uppercase hex MD5 of kind, folder name, the item's first list column and a
                // running count of that combination, so a second item with the same three gets
                // count 2 and a different id, and loading the same file again gives the same ids.
                // Real Outlook assigns EntryIDs from its message store instead.
                item.EntryID = entryId ?? Hash(key + "|" + seen[key]);
                item.Store(f);
                item = null; folder = null; entryId = null; rec.Clear();
            }

            for (int i = 0; i < lines.Length; i++)
            {
                var line = lines[i].Trim();
                if (line == "" || line.StartsWith("#")) continue;
                if (line.StartsWith("[") && line.EndsWith("]"))
                {
                    Finish();
                    item = ItemFile.New(line.Substring(1, line.Length - 2).Trim())
                           ?? throw new FormatException($"{path}:{i + 1}: unknown item kind {line}");
                    continue;
                }
                int colon = line.IndexOf(':');
                if (colon < 0) throw new FormatException($"{path}:{i + 1}: expected 'key: value'");
                var k = line.Substring(0, colon).Trim().ToLowerInvariant();
                var v = line.Substring(colon + 1).Trim();
                if (item == null)
                {
                    if (k == "owner") s.Owner = v;
                    else if (k == "category") s.Categories.Add(new CategoryClass { Name = v });
                    else throw new FormatException($"{path}:{i + 1}: only 'owner:' and 'category:' may come before the first item");
                    continue;
                }
                if (k == "body" && v == "")
                {
                    var body = new List<string>();
                    for (i++; i < lines.Length && lines[i].TrimEnd() != "."; i++) body.Add(lines[i].TrimEnd());
                    v = string.Join("\r\n", body);
                }
                if (k == "folder") folder = v;
                else if (k == "entryid") entryId = v;
                else if (RecurrenceKeys.Contains(k)) rec[k] = v;
                else if (k == "attachment" && item is MailItemClass mail)
                {
                    var parts = v.Split(new[] { " | " }, 2, StringSplitOptions.None);
                    var file = Path.Combine(dir, parts[0].Trim().Replace('\\', '/'));
                    ((AttachmentsClass)mail.Attachments).Add(Path.GetFileName(file), File.ReadAllBytes(file), parts.Length > 1 ? parts[1].Trim() : "");
                }
                else
                {
                    var names = Aliases.TryGetValue(k, out var a) ? a : new[] { k };
                    var name = item.FieldNames.FirstOrDefault(f => names.Any(n => n.Equals(f, StringComparison.OrdinalIgnoreCase)))
                               ?? throw new FormatException($"{path}:{i + 1}: '{k}' is not a field of a {ItemFile.Kind(item)}");
                    ItemFile.SetText(item, name, v);
                }
            }
            Finish();
        }

        static MAPIFolderClass DefaultFolder(Store s, OutlookItemBase item) =>
            item is MailItemClass ? s.GetFolder(OlDefaultFolders.olFolderInbox) : s.DefaultFolderFor(item.ItemType);

        /// <summary>recurs: daily|weekly|monthly|monthnth|yearly|yearnth, interval, days (mon tue ...),
        /// dayofmonth, monthofyear, instance (1-4, 5 = last), until (date) or count; starts on the start date.</summary>
        static void SetRecurrence(AppointmentItemClass ap, Dictionary<string, string> rec)
        {
            var p = (RecurrencePatternClass)ap.GetRecurrencePattern();
            string Get(string k, string d) => rec.TryGetValue(k, out var v) ? v : d;
            var start = ap.Start;
            switch (Get("recurs", "weekly").ToLowerInvariant())
            {
                case "daily": p.RecurrenceType = OlRecurrenceType.olRecursDaily; break;
                case "weekly": p.RecurrenceType = OlRecurrenceType.olRecursWeekly; break;
                case "monthly": p.RecurrenceType = OlRecurrenceType.olRecursMonthly; break;
                case "monthnth": p.RecurrenceType = OlRecurrenceType.olRecursMonthNth; break;
                case "yearly": p.RecurrenceType = OlRecurrenceType.olRecursYearly; break;
                case "yearnth": p.RecurrenceType = OlRecurrenceType.olRecursYearNth; break;
                default: throw new FormatException("recurs: " + rec["recurs"] + " is not daily, weekly, monthly, monthnth, yearly or yearnth");
            }
            p.Interval = int.Parse(Get("interval", "1"));
            if (rec.ContainsKey("days"))
            {
                var names = new[] { "su", "mo", "tu", "we", "th", "fr", "sa" };
                p.DayOfWeekMask = 0;
                foreach (var d in rec["days"].ToLowerInvariant().Split(new[] { ' ', ',' }, StringSplitOptions.RemoveEmptyEntries))
                    p.DayOfWeekMask |= (OlDaysOfWeek)(1 << Array.IndexOf(names, d.Substring(0, 2)));
            }
            p.DayOfMonth = int.Parse(Get("dayofmonth", start.Day.ToString()));
            p.MonthOfYear = int.Parse(Get("monthofyear", start.Month.ToString()));
            p.Instance = int.Parse(Get("instance", ((start.Day - 1) / 7 + 1).ToString()));
            p.PatternStartDate = start.Date;
            if (rec.ContainsKey("until")) p.PatternEndDate = (DateTime)ItemFile.FromText(rec["until"], typeof(DateTime));
            else if (rec.ContainsKey("count")) p.Occurrences = int.Parse(rec["count"]);
            else p.NoEndDate = true;
        }

        internal static string Hash(string s)
        {
            using (var md5 = MD5.Create())
                return string.Concat(md5.ComputeHash(Encoding.UTF8.GetBytes(s)).Select(b => b.ToString("X2")));
        }
    }
}
