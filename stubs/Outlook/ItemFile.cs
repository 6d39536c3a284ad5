// Stand-in for Outlook's .msg files (Microsoft.Office.Interop.Outlook): SaveAs writes an item as a small XML
// file of its fields, attachments and recurrence; CreateItemFromTemplate reads it back. See README.md.
using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Xml;
using System.Xml.Linq;

namespace Microsoft.Office.Interop.Outlook
{
    /// <summary>
    /// Writes an item to XML by reading each of its FieldNames properties through reflection, with
    /// a mail item's attachments as base64 and an appointment's recurrence as attributes, and
    /// rebuilds a new item from that XML with Dirty cleared so it counts as unsaved. Outlook's own
    /// SaveAs and CreateItemFromTemplate work with binary .msg files; here only XML in this shape
    /// loads, and any other file raises a COMException.
    /// </summary>
    internal static class ItemFile
    {
        internal static OutlookItemBase New(string kind)
        {
            switch (kind.ToLowerInvariant())
            {
                case "mail": return new MailItemClass();
                case "contact": return new ContactItemClass();
                case "task": return new TaskItemClass();
                case "appointment": return new AppointmentItemClass();
                case "note": return new NoteItemClass();
                default: return null;
            }
        }

        internal static string Kind(OutlookItemBase item) => item.GetType().Name.Replace("ItemClass", "");

        internal static void Write(OutlookItemBase item, string path)
        {
            using (var w = XmlWriter.Create(path, new XmlWriterSettings { Indent = true, NewLineHandling = NewLineHandling.Entitize }))
                ToXml(item).Save(w);
        }

        internal static XElement ToXml(OutlookItemBase item)
        {
            var x = new XElement("OutlookItem", new XAttribute("Type", Kind(item)));
            foreach (var name in item.FieldNames) x.Add(new XElement(name, GetText(item, name)));
            if (item is MailItemClass m)
                foreach (var a in ((AttachmentsClass)m.Attachments).List)
                    x.Add(new XElement("Attachment", new XAttribute("FileName", a.FileName), new XAttribute("ContentId", a.ContentId),
                        Convert.ToBase64String(a.Data)));
            if (item is AppointmentItemClass ap && ap.Pattern != null)
            {
                var p = ap.Pattern;
                x.Add(new XElement("Recurrence", new XAttribute("Type", (int)p.RecurrenceType), new XAttribute("Interval", p.Interval),
                    new XAttribute("DayOfWeekMask", (int)p.DayOfWeekMask), new XAttribute("DayOfMonth", p.DayOfMonth),
                    new XAttribute("MonthOfYear", p.MonthOfYear), new XAttribute("Instance", p.Instance),
                    new XAttribute("PatternStartDate", ToText(p.PatternStartDate)),
                    new XAttribute("End", p.NoEndDate ? "" : p.Occurrences.ToString(CultureInfo.InvariantCulture))));
            }
            return x;
        }

        /// <summary>A new, unsaved item from a file that Write made.</summary>
        internal static OutlookItemBase Read(string path)
        {
            XElement x;
            try
            {
                using (var fs = File.OpenRead(path)) x = XDocument.Load(fs).Root;
            }
            catch (Exception e) when (e is IOException || e is XmlException || e is UnauthorizedAccessException)
            {
                throw new COMException("Cannot open file: " + path + ". The file may not exist or is not an item file.");
            }
            return FromXml(x) ?? throw new COMException("Cannot open file: " + path + ". It is not an item file.");
        }

        internal static OutlookItemBase FromXml(XElement x)
        {
            var item = x.Name == "OutlookItem" ? New((string)x.Attribute("Type") ?? "") : null;
            if (item == null) return null;
            foreach (var e in x.Elements().Where(e => item.FieldNames.Contains(e.Name.LocalName))) SetText(item, e.Name.LocalName, e.Value);
            if (item is MailItemClass m)
                foreach (var e in x.Elements("Attachment"))
                    ((AttachmentsClass)m.Attachments).Add((string)e.Attribute("FileName"), Convert.FromBase64String(e.Value), (string)e.Attribute("ContentId"));
            var r = x.Element("Recurrence");
            if (item is AppointmentItemClass ap && r != null)
            {
                var p = (RecurrencePatternClass)ap.GetRecurrencePattern();
                p.RecurrenceType = (OlRecurrenceType)(int)r.Attribute("Type");
                p.Interval = (int)r.Attribute("Interval");
                p.DayOfWeekMask = (OlDaysOfWeek)(int)r.Attribute("DayOfWeekMask");
                p.DayOfMonth = (int)r.Attribute("DayOfMonth");
                p.MonthOfYear = (int)r.Attribute("MonthOfYear");
                p.Instance = (int)r.Attribute("Instance");
                p.PatternStartDate = (DateTime)FromText((string)r.Attribute("PatternStartDate"), typeof(DateTime));
                if ((string)r.Attribute("End") == "") p.NoEndDate = true; else p.Occurrences = (int)r.Attribute("End");
            }
            item.Dirty = false;
            return item;
        }

        static PropertyInfo Prop(OutlookItemBase item, string name) => item.GetType().GetProperty(name);

        /// <summary>A field's value as text: dates as yyyy-MM-dd[ HH:mm:ss] ("" = none), booleans as true/false.</summary>
        internal static string GetText(OutlookItemBase item, string name) => ToText(Prop(item, name).GetValue(item));

        internal static void SetText(OutlookItemBase item, string name, string text)
        {
            var p = Prop(item, name);
            p.GetSetMethod(true).Invoke(item, new[] { FromText(text, p.PropertyType) });
        }

        internal static Type FieldType(OutlookItemBase item, string name) => Prop(item, name).PropertyType;
        internal static bool IsReadOnly(OutlookItemBase item, string name) => Prop(item, name).GetSetMethod() == null;

        internal static string ToText(object v)
        {
            if (v is DateTime d)
                return d == OutlookItemBase.NoDate ? "" : d.ToString(d.TimeOfDay == TimeSpan.Zero ? "yyyy-MM-dd" : "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
            if (v is bool b) return b ? "true" : "false";
            return (string)v ?? "";
        }

        internal static object FromText(string t, Type type)
        {
            t = t ?? "";
            if (type == typeof(DateTime))
                return t.Trim() == "" || t.Trim().Equals("none", StringComparison.OrdinalIgnoreCase)
                    ? OutlookItemBase.NoDate : DateTime.Parse(t, CultureInfo.InvariantCulture);
            if (type == typeof(bool)) return new[] { "true", "yes", "1" }.Contains(t.Trim().ToLowerInvariant());
            return t;
        }
    }
}
