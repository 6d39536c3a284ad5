// Stand-in for the Redemption library (namespace Redemption): a session and a "safe" wrapper over an Outlook
// stand-in MailItem whose attachments expose their MAPI fields. See README.md.
using System;
using System.Collections;
using System.Linq;
using System.Runtime.InteropServices;
using Microsoft.Office.Interop.Outlook;

namespace Redemption
{
    public static class RedemptionLoader
    {
        public static RDOSession new_RDOSession() => new RDOSessionClass();
    }

    public interface RDOSession
    {
        void Logon(object ProfileName = null, object Password = null, object ShowDialog = null, object NewSession = null,
                   object ParentWindowHandle = null, object NoMailbox = null);
        void Logoff();
    }

    public class RDOSessionClass : RDOSession
    {
        /// <summary>Logs on to the running Outlook's store (a COMException when Outlook is not running).</summary>
        public void Logon(object ProfileName = null, object Password = null, object ShowDialog = null, object NewSession = null,
                          object ParentWindowHandle = null, object NoMailbox = null)
        {
            if (OutlookStandIn.Application == null) throw new COMException("No MAPI profile: Outlook is not running.");
        }

        /// <summary>Ends the session; the stand-in's session holds nothing to release.</summary>
        public void Logoff() { }
    }

    public interface SafeMailItem
    {
        /// <summary>The Outlook MailItem this wraps.</summary>
        object Item { get; set; }
        Attachments Attachments { get; }
    }

    public class SafeMailItemClass : SafeMailItem
    {
        MailItemClass mail;

        public object Item
        {
            get => mail;
            set => mail = value as MailItemClass ?? throw new COMException("Item must be an Outlook MailItem.");
        }

        public Attachments Attachments => new Attachments(mail ?? throw new COMException("Item is not set."));
    }

    /// <summary>The mail's attachments, in the same order (Index 1, 2, ...) as Outlook's.</summary>
    public class Attachments : IEnumerable
    {
        readonly MailItemClass mail;
        internal Attachments(MailItemClass mail) { this.mail = mail; }
        public int Count => mail.Attachments.Count;
        public Attachment Item(object Index) => new Attachment((AttachmentClass)mail.Attachments.Item(Index));
        public IEnumerator GetEnumerator() =>
            mail.Attachments.Cast<AttachmentClass>().Select(a => new Attachment(a)).ToList().GetEnumerator();
    }

    public class Attachment
    {
        public const int PR_ATTACH_CONTENT_ID = 0x3712001E;
        readonly AttachmentClass a;
        internal Attachment(AttachmentClass a) { this.a = a; }

        public int Index => a.Index;
        public string FileName => a.FileName;
        public int Size => a.Size;

        /// <summary>A MAPI property of the attachment: the content-id ("" when none); null for any other tag.</summary>
        public object Fields(int PropTag)
        {
            switch (PropTag)
            {
                case PR_ATTACH_CONTENT_ID: return a.ContentId;
                default: return null;
            }
        }

        public void SaveAsFile(string Path) => a.SaveAsFile(Path);
    }
}
