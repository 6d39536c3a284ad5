// Stand-in for Outlook's items (Microsoft.Office.Interop.Outlook): mail, contact, task, appointment and note
// items with their events, recipients, attachments and recurrence, kept in the in-memory store. See README.md.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Outlook
{
    /// <summary>What all item classes share: EntryID, folder, events, Save/SaveAs/Display/Move/Delete.</summary>
    public abstract class OutlookItemBase : ItemEvents_10_Event
    {
        /// <summary>Outlook's "no date" (1/1/4501).</summary>
        public static readonly DateTime NoDate = new DateTime(4501, 1, 1);

        internal MAPIFolderClass Folder;
        /// <summary>Where Save puts the item when it is not stored yet (null = the default folder).</summary>
        internal MAPIFolderClass SaveFolder;
        /// <summary>Set by every property change, cleared by Save; the inspector asks to save when set.</summary>
        internal bool Dirty;
        bool inWrite;
        string body = "";

        internal abstract OlItemType ItemType { get; }
        /// <summary>The properties written to the item file and shown in the inspector, in order.</summary>
        internal abstract string[] FieldNames { get; }

        public string EntryID { get; internal set; }
        public string Body { get => body; set => Set(ref body, value, "Body"); }

        protected void Set<T>(ref T field, T value, string name)
        {
            field = value;
            Changed(name);
        }

        protected void Changed(string name)
        {
            Dirty = true;
            Handlers.Call(PropertyChange, name);
        }

        public event ItemEvents_10_WriteEventHandler Write;
        public event ItemEvents_10_AfterWriteEventHandler AfterWrite;
        public event ItemEvents_10_PropertyChangeEventHandler PropertyChange;
        public event ItemEvents_10_BeforeDeleteEventHandler BeforeDelete;
        public event ItemEvents_10_OpenEventHandler Open;
        public event ItemEvents_10_CloseEventHandler Close;
        ItemEvents_10_SendEventHandler send;
        event ItemEvents_10_SendEventHandler ItemEvents_10_Event.Send { add { send += value; } remove { send -= value; } }

        /// <summary>Raises Write (a Save made from inside a Write handler stores without raising it again);
        /// unless cancelled, stores the item (a new one in its default folder, with a new EntryID).</summary>
        public void Save()
        {
            if (!inWrite)
            {
                bool cancel;
                inWrite = true;
                try { cancel = Handlers.Cancelled(Write, false); } finally { inWrite = false; }
                if (cancel) return;
            }
            Store(Folder ?? SaveFolder ?? OutlookStandIn.State.DefaultFolderFor(ItemType));
            Handlers.Call(AfterWrite);
        }

        internal void Store(MAPIFolderClass folder)
        {
            // A newly stored item gets a 32-digit upper-case hex id made from a new GUID, whereas
            // Outlook's EntryIDs are issued by the message store and are longer.
            if (EntryID == null) EntryID = Guid.NewGuid().ToString("N").ToUpperInvariant();
            if (Folder != folder)
            {
                Folder?.List.Remove(this);
                folder.List.Add(this);
                Folder = folder;
            }
            Dirty = false;
            OutlookStandIn.State.RaiseChanged();
        }

        /// <summary>
        /// The Type argument is ignored here, so the item is always written as the XML item file,
        /// unlike Outlook, which writes the format that Type names, such as plain text, RTF, HTML
        /// or a binary .msg.
        /// </summary>
        public void SaveAs(string Path, OlSaveAsType Type = OlSaveAsType.olMSG) => ItemFile.Write(this, Path);

        public void Display() => InspectorClass.Show(this);

        /// <summary>Moves the item (stored or not) into the folder and returns it.</summary>
        public object Move(MAPIFolder DestFldr)
        {
            Store((MAPIFolderClass)DestFldr);
            return this;
        }

        /// <summary>Raises BeforeDelete; moves the item to Deleted Items, or removes it when it is already there.</summary>
        public void Delete()
        {
            if (Handlers.Cancelled(BeforeDelete, this, false)) return;
            var deleted = OutlookStandIn.State.GetFolder(OlDefaultFolders.olFolderDeletedItems);
            if (Folder == deleted || Folder == null)
            {
                Folder?.List.Remove(this);
                Folder = null;
                OutlookStandIn.State.RaiseChanged();
            }
            else Store(deleted);
        }

        internal bool RaiseOpen() => !Handlers.Cancelled(Open, false);
        internal bool RaiseClose() => !Handlers.Cancelled(Close, false);
        internal bool RaiseSend() => !Handlers.Cancelled(send, false);

        /// <summary>Title, detail and date columns of the explorer's item list.</summary>
        internal abstract string[] ListColumns();

        internal static string FormatDate(DateTime d, bool withTime = true) =>
            d == NoDate ? "None" : d.ToString(withTime ? "yyyy-MM-dd HH:mm" : "yyyy-MM-dd");
    }

    public class MailItemClass : OutlookItemBase, MailItem
    {
        string subject = "", senderName = "";
        DateTime sentOn = NoDate;
        internal override OlItemType ItemType => OlItemType.olMailItem;
        internal override string[] FieldNames => new[] { "To", "Subject", "SenderName", "SentOn", "Body" };

        public string Subject { get => subject; set => Set(ref subject, value, "Subject"); }
        public string SenderName { get => senderName; internal set => senderName = value; }
        public DateTime SentOn { get => sentOn; internal set => sentOn = value; }
        public bool Sent => sentOn != NoDate;
        public Recipients Recipients { get; } = new RecipientsClass();
        public Attachments Attachments { get; } = new AttachmentsClass();

        /// <summary>The recipients' names joined by "; "; setting it replaces the recipients.</summary>
        public string To
        {
            get => string.Join("; ", ((RecipientsClass)Recipients).List.Select(r => r.Name));
            set
            {
                var list = ((RecipientsClass)Recipients).List;
                list.Clear();
                foreach (var n in (value ?? "").Split(';').Select(s => s.Trim()).Where(s => s != "")) list.Add(new RecipientClass(n));
                Changed("To");
            }
        }

        /// <summary>Raises the item's Send event, then Application.ItemSend; unless one cancels, the mail gets
        /// its sender and SentOn and is moved to Sent Items, and its inspector closes.</summary>
        public void Send()
        {
            if (((RecipientsClass)Recipients).List.Count == 0)
                throw new COMException("Outlook does not recognize one or more names.");
            if (!RaiseSend()) return;
            if (!OutlookStandIn.State.RaiseItemSend(this)) return;
            senderName = OutlookStandIn.State.Owner;
            sentOn = DateTime.Now;
            // The mail goes straight into Sent Items with SentOn set at once, whereas Outlook
            // first puts it in the Outbox and files it in Sent Items only after the transport has
            // sent it.
            Store(OutlookStandIn.State.GetFolder(OlDefaultFolders.olFolderSentMail));
            InspectorClass.CloseFor(this);
        }

        internal override string[] ListColumns() =>
            new[] { Subject, Folder != null && Folder == OutlookStandIn.State.GetFolder(OlDefaultFolders.olFolderSentMail) ? To : SenderName,
                    Sent ? FormatDate(SentOn) : "" };
    }

    public class ContactItemClass : OutlookItemBase, ContactItem
    {
        string first = "", last = "", company = "", email = "";
        internal override OlItemType ItemType => OlItemType.olContactItem;
        internal override string[] FieldNames => new[] { "FirstName", "LastName", "CompanyName", "Email1Address", "Body" };

        public string FirstName { get => first; set => Set(ref first, value, "FirstName"); }
        public string LastName { get => last; set => Set(ref last, value, "LastName"); }
        public string CompanyName { get => company; set => Set(ref company, value, "CompanyName"); }
        public string Email1Address { get => email; set => Set(ref email, value, "Email1Address"); }
        public string FullName => ((first ?? "") + " " + (last ?? "")).Trim();
        public string Subject => FullName;

        internal override string[] ListColumns() => new[] { FullName, CompanyName, Email1Address };
    }

    public class TaskItemClass : OutlookItemBase, TaskItem
    {
        string subject = "";
        bool complete;
        DateTime start = NoDate, due = NoDate;
        internal override OlItemType ItemType => OlItemType.olTaskItem;
        internal override string[] FieldNames => new[] { "Subject", "StartDate", "DueDate", "Complete", "Body" };

        public string Subject { get => subject; set => Set(ref subject, value, "Subject"); }
        public bool Complete { get => complete; set => Set(ref complete, value, "Complete"); }
        public DateTime StartDate { get => start; set => Set(ref start, value, "StartDate"); }
        public DateTime DueDate { get => due; set => Set(ref due, value, "DueDate"); }
        public Recipients Recipients { get; } = new RecipientsClass();
        bool assigned;

        /// <summary>Makes the task a task request, to be sent to its Recipients.</summary>
        public void Assign() { assigned = true; Dirty = true; }

        /// <summary>Sends an assigned task: raises the item's Send event, then Application.ItemSend; unless one
        /// cancels, the task is saved and the request (a mail "Task Request: subject" to the recipients, with the
        /// task's body) is filed in Sent Items, and the task's inspector closes.</summary>
        public void Send()
        {
            if (!assigned) throw new COMException("This task has not been assigned.");
            var to = ((RecipientsClass)Recipients).List;
            if (to.Count == 0) throw new COMException("Outlook does not recognize one or more names.");
            if (!RaiseSend() || !OutlookStandIn.State.RaiseItemSend(this)) return;
            Save();
            // The request filed here is a plain MailItemClass and is never delivered to anyone,
            // whereas Outlook sends a task request as a TaskRequestItem to the assignees.
            var request = new MailItemClass { Subject = "Task Request: " + Subject, Body = Body, To = string.Join("; ", to.Select(r => r.Name)) };
            request.SenderName = OutlookStandIn.State.Owner;
            request.SentOn = DateTime.Now;
            request.Store(OutlookStandIn.State.GetFolder(OlDefaultFolders.olFolderSentMail));
            InspectorClass.CloseFor(this);
        }

        internal override string[] ListColumns() => new[] { Subject, Complete ? "Completed" : "", FormatDate(DueDate, false) };
    }

    public class AppointmentItemClass : OutlookItemBase, AppointmentItem
    {
        string subject = "", location = "";
        DateTime start, end;
        internal RecurrencePatternClass Pattern;
        internal override OlItemType ItemType => OlItemType.olAppointmentItem;
        internal override string[] FieldNames => new[] { "Subject", "Location", "Start", "End", "Body" };

        /// <summary>A new appointment starts at the next half hour and lasts 30 minutes.</summary>
        public AppointmentItemClass()
        {
            var now = DateTime.Now;
            start = now.Date.AddMinutes((Math.Floor(now.TimeOfDay.TotalMinutes / 30) + 1) * 30);
            end = start.AddMinutes(30);
        }

        public string Subject { get => subject; set => Set(ref subject, value, "Subject"); }
        public string Location { get => location; set => Set(ref location, value, "Location"); }
        public DateTime Start { get => start; set => Set(ref start, value, "Start"); }
        public DateTime End { get => end; set => Set(ref end, value, "End"); }
        public bool IsRecurring => Pattern != null;

        /// <summary>The pattern; on a single appointment it makes it weekly on its weekday, with no end.</summary>
        public RecurrencePattern GetRecurrencePattern()
        {
            if (Pattern == null)
            {
                Pattern = new RecurrencePatternClass(this)
                {
                    RecurrenceType = OlRecurrenceType.olRecursWeekly, Interval = 1,
                    DayOfWeekMask = RecurrencePatternClass.MaskOf(start), PatternStartDate = start.Date, NoEndDate = true
                };
                Dirty = true;
            }
            return Pattern;
        }

        public void ClearRecurrencePattern() { Pattern = null; Dirty = true; }

        internal override string[] ListColumns() =>
            new[] { Subject, Location + (IsRecurring ? " (" + Pattern.Describe() + ")" : ""), FormatDate(Start) };
    }

    public class NoteItemClass : OutlookItemBase, NoteItem
    {
        internal override OlItemType ItemType => OlItemType.olNoteItem;
        internal override string[] FieldNames => new[] { "Body" };
        /// <summary>The first line of the body.</summary>
        public string Subject => (Body ?? "").Split('\n')[0].TrimEnd('\r');

        internal override string[] ListColumns() => new[] { Subject, "", "" };
    }

    /// <summary>An appointment's recurrence. StartTime/EndTime are the appointment's Start/End; setting
    /// Occurrences computes PatternEndDate and the other way round.</summary>
    public class RecurrencePatternClass : RecurrencePattern
    {
        readonly AppointmentItemClass appt;
        DateTime endDate = OutlookItemBase.NoDate;
        int occurrences;
        bool noEnd = true;
        internal RecurrencePatternClass(AppointmentItemClass appt) { this.appt = appt; }

        public OlRecurrenceType RecurrenceType { get; set; }
        public int Interval { get; set; } = 1;
        public OlDaysOfWeek DayOfWeekMask { get; set; }
        public int DayOfMonth { get; set; }
        public int MonthOfYear { get; set; }
        public int Instance { get; set; }
        public DateTime PatternStartDate { get; set; }
        public DateTime StartTime { get => appt.Start; set => appt.Start = appt.Start.Date + value.TimeOfDay; }
        public DateTime EndTime { get => appt.End; set => appt.End = appt.End.Date + value.TimeOfDay; }
        public bool NoEndDate
        {
            get => noEnd;
            set { noEnd = value; if (value) { occurrences = 0; endDate = OutlookItemBase.NoDate; } }
        }
        public int Occurrences
        {
            get => occurrences;
            set { occurrences = value; noEnd = false; endDate = Dates().Take(value).DefaultIfEmpty(PatternStartDate).Last(); }
        }
        public DateTime PatternEndDate
        {
            get => endDate;
            set { endDate = value.Date; noEnd = false; occurrences = Dates().TakeWhile(d => d <= endDate).Count(); }
        }

        internal static OlDaysOfWeek MaskOf(DateTime d) => (OlDaysOfWeek)(1 << (int)d.DayOfWeek);

        /// <summary>The dates of the occurrences from PatternStartDate on (up to 100 years).</summary>
        internal IEnumerable<DateTime> Dates()
        {
            var s = PatternStartDate.Date;
            int n = Math.Max(1, Interval);
            for (int k = 0; k < 1200 * 31; k++)
            {
                IEnumerable<DateTime> ds;
                switch (RecurrenceType)
                {
                    case OlRecurrenceType.olRecursDaily: ds = new[] { s.AddDays(k * n) }; break;
                    case OlRecurrenceType.olRecursWeekly:
                        var week = s.AddDays(-(int)s.DayOfWeek).AddDays(7 * k * n);
                        ds = Enumerable.Range(0, 7).Select(i => week.AddDays(i)).Where(d => (DayOfWeekMask & MaskOf(d)) != 0);
                        break;
                    case OlRecurrenceType.olRecursMonthly:
                        var m = new DateTime(s.Year, s.Month, 1).AddMonths(k * n);
                        ds = new[] { m.AddDays(Math.Min(Math.Max(DayOfMonth, 1), DateTime.DaysInMonth(m.Year, m.Month)) - 1) };
                        break;
                    case OlRecurrenceType.olRecursMonthNth:
                        ds = Nth(new DateTime(s.Year, s.Month, 1).AddMonths(k * n));
                        break;
                    case OlRecurrenceType.olRecursYearly:
                        var y = new DateTime(s.Year, Math.Max(MonthOfYear, 1), 1).AddYears(k * (n >= 12 ? n / 12 : n));
                        ds = new[] { y.AddDays(Math.Min(Math.Max(DayOfMonth, 1), DateTime.DaysInMonth(y.Year, y.Month)) - 1) };
                        break;
                    default:
                        ds = Nth(new DateTime(s.Year, Math.Max(MonthOfYear, 1), 1).AddYears(k * (n >= 12 ? n / 12 : n)));
                        break;
                }
                foreach (var d in ds)
                {
                    if (d.Year > s.Year + 100) yield break;
                    if (d >= s) yield return d;
                }
            }
        }

        /// <summary>The Instance-th day (5 = last) of the month that matches DayOfWeekMask.</summary>
        IEnumerable<DateTime> Nth(DateTime month)
        {
            var days = Enumerable.Range(0, DateTime.DaysInMonth(month.Year, month.Month)).Select(i => month.AddDays(i))
                .Where(d => (DayOfWeekMask & MaskOf(d)) != 0).ToList();
            if (days.Count == 0) return days;
            return new[] { Instance >= 5 || Instance > days.Count ? days.Last() : days[Math.Max(Instance, 1) - 1] };
        }

        internal string Describe()
        {
            var what = RecurrenceType.ToString().Substring(8).ToLowerInvariant();
            return what + (Interval > 1 ? " every " + Interval : "") + (noEnd ? "" : ", " + occurrences + " times");
        }
    }

    public class RecipientClass : Recipient
    {
        internal RecipientClass(string name) { Name = name; }
        public string Name { get; }
        /// <summary>
        /// The address is taken only from the name text and is empty unless that text holds an @,
        /// whereas Outlook gives the address that the recipient resolves to.
        /// </summary>
        public string Address => Name.Contains("@") ? Name.Trim('<', '>', ' ') : "";
    }

    public class RecipientsClass : Recipients
    {
        internal readonly List<RecipientClass> List = new List<RecipientClass>();
        public int Count => List.Count;
        /// <summary>
        /// Index must be a 1-based number here, since a name string makes Convert.ToInt32 throw,
        /// unlike Outlook's Recipients.Item, which also finds a recipient by name.
        /// </summary>
        public Recipient Item(object Index) => List[Convert.ToInt32(Index) - 1];
        public Recipient Add(string Name)
        {
            var r = new RecipientClass(Name ?? "");
            List.Add(r);
            return r;
        }
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    /// <summary>An attachment: a file name and its bytes (and, from the mailbox file, a content-id).</summary>
    public class AttachmentClass : Attachment
    {
        internal AttachmentsClass Owner;
        internal AttachmentClass(string fileName, byte[] data, string contentId)
        {
            FileName = fileName;
            Data = data;
            ContentId = contentId ?? "";
        }
        public int Index => Owner.List.IndexOf(this) + 1;
        public string FileName { get; }
        public string DisplayName => FileName;
        public int Size => Data.Length;
        /// <summary>Plumbing: the bytes of the file.</summary>
        public byte[] Data { get; }
        /// <summary>Plumbing: the MIME content-id ("" when none); Redemption's Fields(&amp;H3712001E) reads it.</summary>
        public string ContentId { get; }
        public void SaveAsFile(string Path) => File.WriteAllBytes(Path, Data);
    }

    public class AttachmentsClass : Attachments
    {
        internal readonly List<AttachmentClass> List = new List<AttachmentClass>();
        public int Count => List.Count;
        public Attachment Item(object Index) => List[Convert.ToInt32(Index) - 1];
        /// <summary>Plumbing: adds a file's bytes as an attachment.</summary>
        public Attachment Add(string fileName, byte[] data, string contentId = "")
        {
            var a = new AttachmentClass(fileName, data, contentId) { Owner = this };
            List.Add(a);
            return a;
        }
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }
}
