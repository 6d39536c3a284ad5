// Stand-in for the Outlook program's application object, MAPI namespace, folders and categories
// (Microsoft.Office.Interop.Outlook), over one in-memory store. See README.md.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Outlook
{
    /// <summary>The running Outlook: the folders, categories, windows and application events.</summary>
    internal class Store
    {
        internal readonly MAPIFolderClass Root = new MAPIFolderClass("Mailbox", OlItemType.olMailItem, null);
        readonly Dictionary<OlDefaultFolders, MAPIFolderClass> defaults = new Dictionary<OlDefaultFolders, MAPIFolderClass>();
        internal readonly List<CategoryClass> Categories = new List<CategoryClass>();
        internal readonly List<InspectorClass> Inspectors = new List<InspectorClass>();
        internal ExplorerClass Explorer;
        internal string Owner = Environment.UserName;
        internal ApplicationEvents_ItemSendEventHandler ItemSend;
        internal ApplicationEvents_NewInspectorEventHandler NewInspector;
        /// <summary>Raised when an item is stored, moved or removed (the explorer refreshes its list).</summary>
        internal event Action Changed;

        internal Store()
        {
            Add(OlDefaultFolders.olFolderInbox, "Inbox", OlItemType.olMailItem);
            Add(OlDefaultFolders.olFolderSentMail, "Sent Items", OlItemType.olMailItem);
            Add(OlDefaultFolders.olFolderDeletedItems, "Deleted Items", OlItemType.olMailItem);
            Add(OlDefaultFolders.olFolderOutbox, "Outbox", OlItemType.olMailItem);
            Add(OlDefaultFolders.olFolderDrafts, "Drafts", OlItemType.olMailItem);
            Add(OlDefaultFolders.olFolderContacts, "Contacts", OlItemType.olContactItem);
            Add(OlDefaultFolders.olFolderTasks, "Tasks", OlItemType.olTaskItem);
            Add(OlDefaultFolders.olFolderCalendar, "Calendar", OlItemType.olAppointmentItem);
            Add(OlDefaultFolders.olFolderNotes, "Notes", OlItemType.olNoteItem);
        }

        void Add(OlDefaultFolders id, string name, OlItemType type) => defaults[id] = Root.AddFolder(name, type);

        internal MAPIFolderClass GetFolder(OlDefaultFolders id) => defaults[id];

        /// <summary>Where Save puts a new item: Drafts for mail, else the folder of its type.</summary>
        internal MAPIFolderClass DefaultFolderFor(OlItemType type)
        {
            switch (type)
            {
                case OlItemType.olContactItem: return defaults[OlDefaultFolders.olFolderContacts];
                case OlItemType.olTaskItem: return defaults[OlDefaultFolders.olFolderTasks];
                case OlItemType.olAppointmentItem: return defaults[OlDefaultFolders.olFolderCalendar];
                case OlItemType.olNoteItem: return defaults[OlDefaultFolders.olFolderNotes];
                default: return defaults[OlDefaultFolders.olFolderDrafts];
            }
        }

        /// <summary>A default folder by its name, or a new folder of that name under the mailbox.</summary>
        internal MAPIFolderClass FolderNamed(string name, OlItemType type) =>
            Root.Sub.List.FirstOrDefault(f => string.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase)) ?? Root.AddFolder(name, type);

        internal IEnumerable<MAPIFolderClass> AllFolders() => Root.Tree();

        internal void RaiseChanged() => Changed?.Invoke();

        internal bool RaiseItemSend(object item)
        {
            return !Handlers.Cancelled(ItemSend, item, false);
        }
    }

    /// <summary>Raises events to outside handlers, as Outlook does to add-ins' event sinks: each handler in turn;
    /// one that throws is reported on stderr and the others still run (the exception does not reach Outlook).</summary>
    internal static class Handlers
    {
        internal static object[] Call(Delegate d, params object[] args)
        {
            if (d != null)
                foreach (var h in d.GetInvocationList())
                {
                    try { h.DynamicInvoke(args); }
                    catch (System.Reflection.TargetInvocationException e)
                    {
                        Console.Error.WriteLine("Outlook stand-in: a " + d.GetType().Name + " handler failed: " + e.InnerException);
                    }
                }
            return args;
        }

        /// <summary>Calls the handlers with a last ref bool Cancel (given as false); true when one set it.</summary>
        internal static bool Cancelled(Delegate d, params object[] args) => (bool)Call(d, args)[args.Length - 1];
    }

    /// <summary>The application object. Every instance (also `New Outlook.Application` in VB) reaches the one
    /// running Outlook; when none runs yet, an empty one is started.</summary>
    public class ApplicationClass : Application
    {
        public ApplicationClass()
        {
            if (OutlookStandIn.State == null) OutlookStandIn.Start(null);
        }

        static Store S => OutlookStandIn.State ?? throw new COMException("Outlook is not running.");

        public string Name => "Outlook";
        public string Version => "12.0.0.0";
        public object Parent => null;
        public NameSpace Session => GetNamespace("MAPI");
        public NameSpace GetNamespace(string Type) => new NameSpaceClass();
        public Explorer ActiveExplorer() => S.Explorer;
        public Inspector ActiveInspector() => S.Inspectors.LastOrDefault();

        public object CreateItem(OlItemType ItemType)
        {
            switch (ItemType)
            {
                case OlItemType.olMailItem: return new MailItemClass();
                case OlItemType.olContactItem: return new ContactItemClass();
                case OlItemType.olTaskItem: return new TaskItemClass();
                case OlItemType.olAppointmentItem: return new AppointmentItemClass();
                default: return new NoteItemClass();
            }
        }

        /// <summary>A new, unsaved item read from a file that SaveAs wrote; InFolder is where Save will put it.</summary>
        public object CreateItemFromTemplate(string TemplatePath, object InFolder = null)
        {
            var item = ItemFile.Read(TemplatePath);
            item.SaveFolder = InFolder as MAPIFolderClass;
            return item;
        }

        public event ApplicationEvents_ItemSendEventHandler ItemSend { add { S.ItemSend += value; } remove { S.ItemSend -= value; } }
        public event ApplicationEvents_NewInspectorEventHandler NewInspector { add { S.NewInspector += value; } remove { S.NewInspector -= value; } }
    }

    public class NameSpaceClass : NameSpace
    {
        static Store S => OutlookStandIn.State;
        public MAPIFolder GetDefaultFolder(OlDefaultFolders FolderType) => S.GetFolder(FolderType);

        /// <summary>The stored item with that EntryID; a COMException when there is none.</summary>
        public object GetItemFromID(string EntryIDItem, object EntryIDStore = null)
        {
            var item = S.AllFolders().SelectMany(f => f.List)
                .FirstOrDefault(i => string.Equals(i.EntryID, EntryIDItem, StringComparison.OrdinalIgnoreCase));
            return item ?? throw new COMException("The operation failed. An object could not be found.", unchecked((int)0x8004010F));
        }

        public Folders Folders => new FoldersClass { List = { S.Root } };
        public Categories Categories => new CategoriesClass();
    }

    public class CategoryClass : Category
    {
        public string Name { get; set; }
    }

    /// <summary>The master category list of the running Outlook.</summary>
    public class CategoriesClass : Categories
    {
        static List<CategoryClass> L => OutlookStandIn.State.Categories;
        public int Count => L.Count;

        public Category Item(object Index) => Index is string s
            ? L.FirstOrDefault(c => string.Equals(c.Name, s, StringComparison.OrdinalIgnoreCase))
            : L[Convert.ToInt32(Index) - 1];

        /// <summary>Adds a category; a name already in the list (any case) gives the existing one.</summary>
        public Category Add(string Name, object Color = null, object ShortcutKey = null)
        {
            if (string.IsNullOrWhiteSpace(Name)) throw new COMException("The category name is not valid.");
            var c = (CategoryClass)Item(Name);
            if (c == null) L.Add(c = new CategoryClass { Name = Name });
            return c;
        }

        public IEnumerator GetEnumerator() => L.ToList().GetEnumerator();
    }

    public class MAPIFolderClass : MAPIFolder
    {
        internal readonly List<OutlookItemBase> List = new List<OutlookItemBase>();
        internal readonly FoldersClass Sub = new FoldersClass();
        internal readonly MAPIFolderClass ParentFolder;

        internal MAPIFolderClass(string name, OlItemType type, MAPIFolderClass parent)
        {
            Name = name;
            DefaultItemType = type;
            ParentFolder = parent;
            EntryID = Mailbox.Hash("folder|" + FullFolderPath);
        }

        internal MAPIFolderClass AddFolder(string name, OlItemType type)
        {
            var f = new MAPIFolderClass(name, type, this);
            Sub.List.Add(f);
            return f;
        }

        internal IEnumerable<MAPIFolderClass> Tree() => new[] { this }.Concat(Sub.List.SelectMany(f => f.Tree()));

        public string Name { get; set; }
        /// <summary>"\\Mailbox\Inbox" style.</summary>
        public string FullFolderPath => ParentFolder == null ? "\\\\" + Name : ParentFolder.FullFolderPath + "\\" + Name;
        /// <summary>Made from the folder's path, so the same mailbox gives the same ids at every start (as the items' do).</summary>
        public string EntryID { get; }
        public OlItemType DefaultItemType { get; }
        public Items Items => new ItemsClass(this);
        public Folders Folders => Sub;
        public string WebViewURL { get; set; } = "";
        public bool WebViewOn { get; set; }
        public override string ToString() => Name;
    }

    public class FoldersClass : Folders
    {
        internal readonly List<MAPIFolderClass> List = new List<MAPIFolderClass>();
        public int Count => List.Count;

        public MAPIFolder Item(object Index) => Index is string s
            ? List.FirstOrDefault(f => string.Equals(f.Name, s, StringComparison.OrdinalIgnoreCase))
            : List[Convert.ToInt32(Index) - 1];

        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public class ItemsClass : Items
    {
        readonly MAPIFolderClass folder;
        internal ItemsClass(MAPIFolderClass folder) { this.folder = folder; }
        public int Count => folder.List.Count;
        public object Item(object Index) => folder.List[Convert.ToInt32(Index) - 1];
        public IEnumerator GetEnumerator() => folder.List.ToList().GetEnumerator();
    }
}
