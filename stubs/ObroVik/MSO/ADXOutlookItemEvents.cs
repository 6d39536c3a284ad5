// Stand-in for the ObroVik add-in framework (ObroVik.MSO.ADXOutlookItemEvents): an Outlook item's events handed on
// to overridable Process* methods. See README.md.
using System;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace ObroVik.MSO
{
    /// <summary>
    /// Item-event sink. ConnectTo(item) subscribes to the events the Outlook item raises (Write, AfterWrite,
    /// PropertyChange, BeforeDelete, Open, Close, Send) and calls the matching Process* method; a Cancel set on
    /// the ADXCancelEventArgs is handed back to the item (a cancelled Write does not store the item).
    /// RemoveConnection or Dispose unsubscribes. The other Process* methods are for events the stand-in
    /// Outlook does not raise.
    /// </summary>
    public class ADXOutlookItemEvents : IDisposable
    {
        private Outlook.ItemEvents_10_Event source;

        public ADXOutlookItemEvents(ADXAddinModule ADXModule)
        {
            Module = ADXModule;
        }

        /// <summary>The module handed to the constructor.</summary>
        public ADXAddinModule Module { get; }

        /// <summary>The item currently connected, or Nothing.</summary>
        public object ItemObj { get; private set; }

        /// <summary>Subscribes to item's events (after dropping any earlier connection).</summary>
        public void ConnectTo(object item, bool eventClassReleasesComObject = true)
        {
            RemoveConnection();
            ItemObj = item;
            source = item as Outlook.ItemEvents_10_Event;
            if (source == null) return;
            source.Write += On_Write;
            source.AfterWrite += On_AfterWrite;
            source.PropertyChange += On_PropertyChange;
            source.BeforeDelete += On_BeforeDelete;
            source.Open += On_Open;
            source.Close += On_Close;
            source.Send += On_Send;
        }

        /// <summary>Unsubscribes from the connected item.</summary>
        public void RemoveConnection()
        {
            if (source != null)
            {
                source.Write -= On_Write;
                source.AfterWrite -= On_AfterWrite;
                source.PropertyChange -= On_PropertyChange;
                source.BeforeDelete -= On_BeforeDelete;
                source.Open -= On_Open;
                source.Close -= On_Close;
                source.Send -= On_Send;
            }
            source = null;
            ItemObj = null;
        }

        public void Dispose()
        {
            RemoveConnection();
        }

        // The overridables, one per item event.
        public virtual void ProcessAttachmentAdd(object Attachment) { }
        public virtual void ProcessAttachmentRead(object Attachment) { }
        public virtual void ProcessAttachmentRemove(object Attachment) { }
        public virtual void ProcessBeforeAttachmentAdd(object Attachment, ADXCancelEventArgs E) { }
        public virtual void ProcessBeforeAttachmentPreview(object Attachment, ADXCancelEventArgs E) { }
        public virtual void ProcessBeforeAttachmentRead(object Attachment, ADXCancelEventArgs E) { }
        public virtual void ProcessBeforeAttachmentSave(object Attachment, ADXCancelEventArgs E) { }
        public virtual void ProcessBeforeAttachmentWriteToTempFile(object Attachment, ADXCancelEventArgs E) { }
        public virtual void ProcessAfterWrite() { }
        public virtual void ProcessBeforeAutoSave(ADXCancelEventArgs E) { }
        public virtual void ProcessBeforeCheckNames(ADXCancelEventArgs E) { }
        public virtual void ProcessBeforeDelete(object Item, ADXCancelEventArgs E) { }
        public virtual void ProcessBeforeRead() { }
        public virtual void ProcessClose(ADXCancelEventArgs E) { }
        public virtual void ProcessCustomAction(object Action, object Response, ADXCancelEventArgs E) { }
        public virtual void ProcessCustomPropertyChange(string Name) { }
        public virtual void ProcessForward(object Forward, ADXCancelEventArgs E) { }
        public virtual void ProcessOpen(ADXCancelEventArgs E) { }
        public virtual void ProcessPropertyChange(string Name) { }
        public virtual void ProcessRead() { }
        public virtual void ProcessReply(object Response, ADXCancelEventArgs E) { }
        public virtual void ProcessReplyAll(object Response, ADXCancelEventArgs E) { }
        public virtual void ProcessSend(ADXCancelEventArgs E) { }
        public virtual void ProcessUnload() { }
        public virtual void ProcessWrite(ADXCancelEventArgs E) { }

        private void On_Write(ref bool Cancel) => Cancel = Run(Cancel, ProcessWrite);
        private void On_AfterWrite() => ProcessAfterWrite();
        private void On_PropertyChange(string Name) => ProcessPropertyChange(Name);
        private void On_BeforeDelete(object Item, ref bool Cancel) => Cancel = Run(Cancel, e => ProcessBeforeDelete(Item, e));
        private void On_Open(ref bool Cancel) => Cancel = Run(Cancel, ProcessOpen);
        private void On_Close(ref bool Cancel) => Cancel = Run(Cancel, ProcessClose);
        private void On_Send(ref bool Cancel) => Cancel = Run(Cancel, ProcessSend);

        private static bool Run(bool cancel, Action<ADXCancelEventArgs> process)
        {
            var e = new ADXCancelEventArgs(cancel);
            process(e);
            return e.Cancel;
        }
    }
}
