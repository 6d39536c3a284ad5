// Stand-in for the ObroVik add-in framework (ObroVik.MSO): enums, event arguments and delegates. See README.md.
using System;

namespace ObroVik.MSO
{
    /// <summary>Office applications a module or bar is meant for. Only Outlook exists here.</summary>
    [Flags]
    public enum ADXOfficeHostApp
    {
        ohaOutlook = 4,
    }

    /// <summary>Kinds of explorer folders an explorer command bar shows in (bit set; 15 = mail, calendar, contacts, tasks).</summary>
    [Flags]
    public enum ADXOlExplorerItemTypes
    {
        adxOLMailItem = 1,
        adxOLAppointmentItem = 2,
        adxOLContactItem = 4,
        adxOLTaskItem = 8,
    }

    /// <summary>Which ribbons a ribbon control belongs to (bit set). 16777216 = the Outlook explorer ribbon.</summary>
    [Flags]
    public enum ADXRibbons
    {
        msrOutlookExplorer = 1 << 24,
    }

    public enum ADXRibbonXControlSize
    {
        adxRibbonXControlSizeLarge = 1,
    }

    public enum OfficeColorScheme
    {
        Blue = 0,
        Silver = 1,
        Black = 2,
    }

    /// <summary>Arguments of the item events that the handler may cancel.</summary>
    public class ADXCancelEventArgs : EventArgs
    {
        public ADXCancelEventArgs() { }
        public ADXCancelEventArgs(bool cancel) { Cancel = cancel; }
        public bool Cancel { get; set; }
    }

    /// <summary>Arguments of ADXOutlookAppEvents.ItemSend: the item being sent; Cancel stops the send.</summary>
    public class ADXOlItemSendEventArgs : EventArgs
    {
        public ADXOlItemSendEventArgs(object item) { Item = item; }
        public object Item { get; }
        public bool Cancel { get; set; }
    }

    /// <summary>The ribbon control passed to OnClick handlers.</summary>
    public interface IRibbonControl
    {
        string Id { get; }
        string Tag { get; }
        object Context { get; }
    }

    public delegate void ADXClick_EventHandler(object sender);
    public delegate void ADXRibbonOnAction_EventHandler(object sender, IRibbonControl control, bool pressed);
    public delegate void ADXOlExplorer_EventHandler(object sender, object explorer);
    public delegate void ADXOlInspector_EventHandler(object sender, object inspector, string folderName);
    public delegate void ADXOlItemSend_EventHandler(object sender, ADXOlItemSendEventArgs e);
}
