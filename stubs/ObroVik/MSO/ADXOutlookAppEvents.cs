// Stand-in for the ObroVik add-in framework (ObroVik.MSO.ADXOutlookAppEvents): Outlook application, explorer and
// inspector events handed on to the add-in. See README.md.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace ObroVik.MSO
{
    /// <summary>
    /// Outlook's events for the add-in. The module hooks it to the running Outlook on connect: selection change,
    /// folder switch and close of the active explorer, activate and close of every inspector that opens, and
    /// ItemSend (setting e.Cancel stops the send).
    /// </summary>
    public class ADXOutlookAppEvents : Component
    {
        private readonly List<Action> unhooks = new List<Action>();

        public ADXOutlookAppEvents() { }
        public ADXOutlookAppEvents(IContainer container) { container?.Add(this); }

        public event ADXOlExplorer_EventHandler ExplorerSelectionChange;
        public event ADXOlExplorer_EventHandler ExplorerFolderSwitch;
        public event ADXOlExplorer_EventHandler ExplorerClose;
        public event ADXOlInspector_EventHandler InspectorActivate;
        public event ADXOlInspector_EventHandler InspectorClose;
        public event ADXOlItemSend_EventHandler ItemSend;

        internal void Attach(Outlook.ApplicationClass app)
        {
            Detach();
            unhooks.Add(OutlookBridge.OnItemSend(app, item =>
            {
                var e = new ADXOlItemSendEventArgs(item);
                ItemSend?.Invoke(this, e);
                return e.Cancel;
            }));
            unhooks.Add(OutlookBridge.OnNewInspector(app, HookInspector));
            object explorer = OutlookBridge.ActiveExplorer(app);
            if (explorer != null)
            {
                unhooks.Add(OutlookBridge.OnSelectionChange(explorer, () => ExplorerSelectionChange?.Invoke(this, explorer)));
                unhooks.Add(OutlookBridge.OnFolderSwitch(explorer, () => ExplorerFolderSwitch?.Invoke(this, explorer)));
                unhooks.Add(OutlookBridge.OnExplorerClose(explorer, () => ExplorerClose?.Invoke(this, explorer)));
            }
        }

        private void HookInspector(object inspector)
        {
            Action unhookActivate = null, unhookClose = null;
            unhookActivate = OutlookBridge.OnInspectorActivate(inspector,
                () => InspectorActivate?.Invoke(this, inspector, OutlookBridge.ItemFolderName(OutlookBridge.CurrentItem(inspector))));
            unhookClose = OutlookBridge.OnInspectorClose(inspector, () =>
            {
                InspectorClose?.Invoke(this, inspector, OutlookBridge.ItemFolderName(OutlookBridge.CurrentItem(inspector)));
                unhookActivate();
                unhookClose();
            });
            unhooks.Add(unhookActivate);
            unhooks.Add(unhookClose);
        }

        internal void Detach()
        {
            foreach (Action a in unhooks) a();
            unhooks.Clear();
        }
    }
}
