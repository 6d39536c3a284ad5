// Stand-in for the Outlook object model (Microsoft.Office.Interop.Outlook): enums, event delegates and the
// interfaces the add-in and the framework stand-in program against. The classes behind them are in the other
// files of this project. See README.md.
using System.Collections;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Microsoft.Office.Interop.Outlook
{
    /// <summary>
    /// Outlook's OlItemType also has olJournalItem (4), olPostItem (6) and olDistributionListItem
    /// (7); this stub has only these five, with the same values.
    /// </summary>
    public enum OlItemType { olMailItem = 0, olAppointmentItem = 1, olContactItem = 2, olTaskItem = 3, olNoteItem = 5 }

    /// <summary>
    /// These are only some of Outlook's default folders, with the same values; others, such as
    /// olFolderJournal (11), are absent here.
    /// </summary>
    public enum OlDefaultFolders
    {
        olFolderDeletedItems = 3, olFolderOutbox = 4, olFolderSentMail = 5, olFolderInbox = 6, olFolderCalendar = 9,
        olFolderContacts = 10, olFolderNotes = 12, olFolderTasks = 13, olFolderDrafts = 16
    }

    /// <summary>Every type writes the stand-in's own item file (see ItemFile.cs).</summary>
    public enum OlSaveAsType { olTemplate = 2, olMSG = 3, olMSGUnicode = 9 }

    public enum OlRecurrenceType
    {
        olRecursDaily = 0, olRecursWeekly = 1, olRecursMonthly = 2, olRecursMonthNth = 3, olRecursYearly = 5, olRecursYearNth = 6
    }

    [System.Flags]
    public enum OlDaysOfWeek
    {
        olSunday = 1, olMonday = 2, olTuesday = 4, olWednesday = 8, olThursday = 16, olFriday = 32, olSaturday = 64
    }

    // ---- events ----
    public delegate void ItemEvents_10_WriteEventHandler(ref bool Cancel);
    public delegate void ItemEvents_10_AfterWriteEventHandler();
    public delegate void ItemEvents_10_PropertyChangeEventHandler(string Name);
    public delegate void ItemEvents_10_BeforeDeleteEventHandler(object Item, ref bool Cancel);
    public delegate void ItemEvents_10_OpenEventHandler(ref bool Cancel);
    public delegate void ItemEvents_10_CloseEventHandler(ref bool Cancel);
    public delegate void ItemEvents_10_SendEventHandler(ref bool Cancel);
    public delegate void ExplorerEvents_BeforeFolderSwitchEventHandler(object NewFolder, ref bool Cancel);
    public delegate void ExplorerEvents_FolderSwitchEventHandler();
    public delegate void ExplorerEvents_SelectionChangeEventHandler();
    public delegate void ExplorerEvents_CloseEventHandler();
    public delegate void InspectorEvents_ActivateEventHandler();
    public delegate void InspectorEvents_CloseEventHandler();
    public delegate void ApplicationEvents_ItemSendEventHandler(object Item, ref bool Cancel);
    public delegate void ApplicationEvents_NewInspectorEventHandler(Inspector Inspector);

    /// <summary>The events every item raises. The Send event has the name of MailItem.Send(), so reach it
    /// through this interface: ((ItemEvents_10_Event)mail).Send += ...</summary>
    public interface ItemEvents_10_Event
    {
        /// <summary>
        /// Outlook's item events also include Reply, ReplyAll, Forward, AttachmentAdd, CustomAction
        /// and more; this stub declares only these seven.
        /// </summary>
        event ItemEvents_10_WriteEventHandler Write;
        event ItemEvents_10_AfterWriteEventHandler AfterWrite;
        event ItemEvents_10_PropertyChangeEventHandler PropertyChange;
        event ItemEvents_10_BeforeDeleteEventHandler BeforeDelete;
        event ItemEvents_10_OpenEventHandler Open;
        event ItemEvents_10_CloseEventHandler Close;
        event ItemEvents_10_SendEventHandler Send;
    }

    public interface ApplicationEvents_11_Event
    {
        event ApplicationEvents_ItemSendEventHandler ItemSend;
        event ApplicationEvents_NewInspectorEventHandler NewInspector;
    }

    // ---- application ----
    public interface _Application
    {
        string Name { get; }
        string Version { get; }
        object Parent { get; }
        NameSpace Session { get; }
        NameSpace GetNamespace(string Type);
        Explorer ActiveExplorer();
        Inspector ActiveInspector();
        object CreateItem(OlItemType ItemType);
        object CreateItemFromTemplate(string TemplatePath, object InFolder = null);
    }

    /// <summary>`New Outlook.Application` (VB) makes an ApplicationClass, which reaches the running Outlook.</summary>
    [ComImport, Guid("00063001-0000-0000-C000-000000000046"), CoClass(typeof(ApplicationClass))]
    public interface Application : _Application, ApplicationEvents_11_Event { }

    public interface NameSpace
    {
        MAPIFolder GetDefaultFolder(OlDefaultFolders FolderType);
        object GetItemFromID(string EntryIDItem, object EntryIDStore = null);
        Folders Folders { get; }
        Categories Categories { get; }
    }

    public interface Categories : IEnumerable
    {
        int Count { get; }
        Category Item(object Index);
        Category Add(string Name, object Color = null, object ShortcutKey = null);
    }

    public interface Category { string Name { get; set; } }

    public interface MAPIFolder
    {
        string Name { get; set; }
        string FullFolderPath { get; }
        string EntryID { get; }
        OlItemType DefaultItemType { get; }
        Items Items { get; }
        Folders Folders { get; }
        string WebViewURL { get; set; }
        bool WebViewOn { get; set; }
    }

    public interface Folders : IEnumerable
    {
        int Count { get; }
        MAPIFolder Item(object Index);
    }

    public interface Items : IEnumerable
    {
        int Count { get; }
        /// <summary>
        /// Outlook's Items also has Add, Find, Restrict and Sort and raises ItemAdd, ItemChange and
        /// ItemRemove; this stub has only Count, Item and enumeration.
        /// </summary>
        object Item(object Index);
    }

    // ---- windows ----
    public interface _Explorer
    {
        MAPIFolder CurrentFolder { get; set; }
        Selection Selection { get; }
        string Caption { get; }
    }

    public interface ExplorerEvents_10_Event
    {
        event ExplorerEvents_BeforeFolderSwitchEventHandler BeforeFolderSwitch;
        event ExplorerEvents_FolderSwitchEventHandler FolderSwitch;
        event ExplorerEvents_SelectionChangeEventHandler SelectionChange;
        event ExplorerEvents_CloseEventHandler Close;
    }

    /// <summary>The explorer, with the stand-in's window plumbing (see ExplorerClass).</summary>
    public interface Explorer : _Explorer, ExplorerEvents_10_Event
    {
        Form Window { get; }
        ToolStrip CommandBarStrip { get; }
        MenuStrip MainMenuStrip { get; }
        ContextMenuStrip ItemContextMenu { get; }
        ToolStrip RibbonStrip { get; }
        Panel ViewPanel { get; }
        Panel SidePanel { get; }
        void SetViewControl(Control c);
        void SelectItems(params object[] items);
    }

    public interface Selection : IEnumerable
    {
        int Count { get; }
        object Item(object Index);
    }

    public interface _Inspector
    {
        object CurrentItem { get; }
        string Caption { get; }
    }

    public interface InspectorEvents_10_Event
    {
        event InspectorEvents_ActivateEventHandler Activate;
        event InspectorEvents_CloseEventHandler Close;
    }

    /// <summary>An item window, with the stand-in's window plumbing (see InspectorClass).</summary>
    public interface Inspector : _Inspector, InspectorEvents_10_Event
    {
        Form Window { get; }
        Panel RegionPanel { get; }
    }

    // ---- items ----
    public interface _MailItem
    {
        string EntryID { get; }
        string Subject { get; set; }
        string Body { get; set; }
        string To { get; set; }
        string SenderName { get; }
        System.DateTime SentOn { get; }
        bool Sent { get; }
        Recipients Recipients { get; }
        Attachments Attachments { get; }
        void Save();
        void SaveAs(string Path, OlSaveAsType Type = OlSaveAsType.olMSG);
        void Display();
        object Move(MAPIFolder DestFldr);
        void Delete();
        void Send();
    }

    public interface MailItem : _MailItem, ItemEvents_10_Event { }

    public interface ContactItem : ItemEvents_10_Event
    {
        string EntryID { get; }
        string FirstName { get; set; }
        string LastName { get; set; }
        /// <summary>
        /// Outlook's ContactItem.FullName can also be set; in this stub it is read-only.
        /// </summary>
        string FullName { get; }
        string CompanyName { get; set; }
        string Email1Address { get; set; }
        string Subject { get; }
        string Body { get; set; }
        void Save();
        void SaveAs(string Path, OlSaveAsType Type = OlSaveAsType.olMSG);
        void Display();
        object Move(MAPIFolder DestFldr);
        void Delete();
    }

    public interface TaskItem : ItemEvents_10_Event
    {
        string EntryID { get; }
        string Subject { get; set; }
        string Body { get; set; }
        bool Complete { get; set; }
        System.DateTime StartDate { get; set; }
        System.DateTime DueDate { get; set; }
        Recipients Recipients { get; }
        void Assign();
        void Send();
        void Save();
        void SaveAs(string Path, OlSaveAsType Type = OlSaveAsType.olMSG);
        void Display();
        object Move(MAPIFolder DestFldr);
        void Delete();
    }

    public interface AppointmentItem : ItemEvents_10_Event
    {
        string EntryID { get; }
        string Subject { get; set; }
        string Body { get; set; }
        string Location { get; set; }
        System.DateTime Start { get; set; }
        System.DateTime End { get; set; }
        bool IsRecurring { get; }
        RecurrencePattern GetRecurrencePattern();
        void ClearRecurrencePattern();
        void Save();
        void SaveAs(string Path, OlSaveAsType Type = OlSaveAsType.olMSG);
        void Display();
        object Move(MAPIFolder DestFldr);
        void Delete();
    }

    public interface NoteItem : ItemEvents_10_Event
    {
        string EntryID { get; }
        string Subject { get; }
        string Body { get; set; }
        void Save();
        void SaveAs(string Path, OlSaveAsType Type = OlSaveAsType.olMSG);
        void Display();
        object Move(MAPIFolder DestFldr);
        void Delete();
    }

    public interface RecurrencePattern
    {
        OlRecurrenceType RecurrenceType { get; set; }
        int Interval { get; set; }
        OlDaysOfWeek DayOfWeekMask { get; set; }
        int DayOfMonth { get; set; }
        int MonthOfYear { get; set; }
        int Instance { get; set; }
        System.DateTime PatternStartDate { get; set; }
        System.DateTime PatternEndDate { get; set; }
        System.DateTime StartTime { get; set; }
        System.DateTime EndTime { get; set; }
        bool NoEndDate { get; set; }
        int Occurrences { get; set; }
    }

    public interface Recipients : IEnumerable
    {
        int Count { get; }
        Recipient Item(object Index);
        Recipient Add(string Name);
    }

    public interface Recipient
    {
        string Name { get; }
        string Address { get; }
    }

    public interface Attachments : IEnumerable
    {
        int Count { get; }
        Attachment Item(object Index);
    }

    public interface Attachment
    {
        int Index { get; }
        string FileName { get; }
        string DisplayName { get; }
        int Size { get; }
        void SaveAsFile(string Path);
    }
}
