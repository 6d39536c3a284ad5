// Stand-in for the ObroVik add-in framework: how the framework reaches the windows, folders and events of the
// Outlook stand-in (Microsoft.Office.Interop.Outlook). See README.md.
using System;
using System.Windows.Forms;
using ExplorerStrips = ObroVik.MSO.ExplorerStrips;
using ObroVik.OL;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace ObroVik
{
    /// <summary>
    /// The Outlook stand-in as the framework sees it. Every On* method subscribes a handler and returns the
    /// action that unsubscribes it again (safe to call more than once).
    /// </summary>
    internal static class OutlookBridge
    {
        internal static object ActiveExplorer(object app) => (app as Outlook._Application)?.ActiveExplorer();
        internal static object ActiveInspector(object app) => (app as Outlook._Application)?.ActiveInspector();

        internal static ExplorerStrips Strips(object explorer)
        {
            var e = (Outlook.Explorer)explorer;
            return new ExplorerStrips
            {
                Explorer = explorer,
                CommandBar = e.CommandBarStrip,
                MainMenu = e.MainMenuStrip,
                ItemContextMenu = e.ItemContextMenu,
                Ribbon = e.RibbonStrip,
            };
        }

        internal static Form Window(object host) =>
            (host as Outlook.Explorer)?.Window ?? (host as Outlook.Inspector)?.Window;

        internal static object CurrentFolder(object explorer) => (explorer as Outlook._Explorer)?.CurrentFolder;

        internal static string FolderPath(object folder) => (folder as Outlook.MAPIFolder)?.FullFolderPath ?? "";

        /// <summary>The kind of items a folder holds, as a forms-manager bit.</summary>
        internal static ADXOlExplorerItemTypes FolderKind(object folder)
        {
            var f = folder as Outlook.MAPIFolder;
            if (f == null) return ADXOlExplorerItemTypes.olUnknownItem;
            switch (f.DefaultItemType)
            {
                case Outlook.OlItemType.olMailItem: return ADXOlExplorerItemTypes.olMailItem;
                case Outlook.OlItemType.olAppointmentItem: return ADXOlExplorerItemTypes.olAppointmentItem;
                case Outlook.OlItemType.olContactItem: return ADXOlExplorerItemTypes.olContactItem;
                case Outlook.OlItemType.olTaskItem: return ADXOlExplorerItemTypes.olTaskItem;
                case Outlook.OlItemType.olNoteItem: return ADXOlExplorerItemTypes.olNoteItem;
                default: return ADXOlExplorerItemTypes.olUnknownItem;
            }
        }

        /// <summary>The kind of an inspector's item, as a forms-manager bit.</summary>
        internal static ADXOlInspectorItemTypes ItemKind(object item)
        {
            if (item is Outlook.MailItem) return ADXOlInspectorItemTypes.olMailItem;
            if (item is Outlook.ContactItem) return ADXOlInspectorItemTypes.olContactItem;
            if (item is Outlook.TaskItem) return ADXOlInspectorItemTypes.olTaskItem;
            if (item is Outlook.AppointmentItem) return ADXOlInspectorItemTypes.olAppointmentItem;
            if (item is Outlook.NoteItem) return ADXOlInspectorItemTypes.olNoteItem;
            return ADXOlInspectorItemTypes.olUnknownItem;
        }

        /// <summary>Name of the folder holding the item; the stand-in's items do not tell it, so empty.</summary>
        internal static string ItemFolderName(object item) => "";

        internal static object CurrentItem(object inspector) => (inspector as Outlook._Inspector)?.CurrentItem;

        /// <summary>Marks the folder as showing the add-in form named formClassName instead of its items (or unmarks it).</summary>
        internal static void SetWebView(object folder, string formClassName)
        {
            var f = folder as Outlook.MAPIFolder;
            if (f == null) return;
            f.WebViewURL = formClassName == null ? "" : "adxwebview:" + formClassName;
            f.WebViewOn = formClassName != null;
        }

        internal static void SetViewControl(object explorer, Control c) => ((Outlook.Explorer)explorer).SetViewControl(c);
        internal static Panel SidePanel(object explorer) => ((Outlook.Explorer)explorer).SidePanel;
        internal static Panel RegionPanel(object inspector) => ((Outlook.Inspector)inspector).RegionPanel;

        // ---- events ----

        internal static Action OnItemSend(object app, Func<object, bool> handler)
        {
            var a = (Outlook.ApplicationEvents_11_Event)app;
            Outlook.ApplicationEvents_ItemSendEventHandler d = (object item, ref bool cancel) =>
            {
                if (handler(item)) cancel = true;
            };
            a.ItemSend += d;
            return () => a.ItemSend -= d;
        }

        internal static Action OnNewInspector(object app, Action<object> handler)
        {
            var a = (Outlook.ApplicationEvents_11_Event)app;
            Outlook.ApplicationEvents_NewInspectorEventHandler d = i => handler(i);
            a.NewInspector += d;
            return () => a.NewInspector -= d;
        }

        internal static Action OnBeforeFolderSwitch(object explorer, Action<object> handler)
        {
            var e = (Outlook.ExplorerEvents_10_Event)explorer;
            Outlook.ExplorerEvents_BeforeFolderSwitchEventHandler d = (object newFolder, ref bool cancel) => handler(newFolder);
            e.BeforeFolderSwitch += d;
            return () => e.BeforeFolderSwitch -= d;
        }

        internal static Action OnFolderSwitch(object explorer, Action handler)
        {
            var e = (Outlook.ExplorerEvents_10_Event)explorer;
            Outlook.ExplorerEvents_FolderSwitchEventHandler d = () => handler();
            e.FolderSwitch += d;
            return () => e.FolderSwitch -= d;
        }

        internal static Action OnSelectionChange(object explorer, Action handler)
        {
            var e = (Outlook.ExplorerEvents_10_Event)explorer;
            Outlook.ExplorerEvents_SelectionChangeEventHandler d = () => handler();
            e.SelectionChange += d;
            return () => e.SelectionChange -= d;
        }

        internal static Action OnExplorerClose(object explorer, Action handler)
        {
            var e = (Outlook.ExplorerEvents_10_Event)explorer;
            Outlook.ExplorerEvents_CloseEventHandler d = () => handler();
            e.Close += d;
            return () => e.Close -= d;
        }

        internal static Action OnInspectorActivate(object inspector, Action handler)
        {
            var i = (Outlook.InspectorEvents_10_Event)inspector;
            Outlook.InspectorEvents_ActivateEventHandler d = () => handler();
            i.Activate += d;
            return () => i.Activate -= d;
        }

        internal static Action OnInspectorClose(object inspector, Action handler)
        {
            var i = (Outlook.InspectorEvents_10_Event)inspector;
            Outlook.InspectorEvents_CloseEventHandler d = () => handler();
            i.Close += d;
            return () => i.Close -= d;
        }
    }
}
