// Stand-in for the ObroVik add-in framework (ObroVik.OL): forms-manager enums and event arguments. See README.md.
using System;

namespace ObroVik.OL
{
    /// <summary>Folder kinds (bit set) an explorer form shows beside; 1 = mail folders.</summary>
    [Flags]
    public enum ADXOlExplorerItemTypes
    {
        olUnknownItem = 0,
        olMailItem = 1,
        olAppointmentItem = 2,
        olContactItem = 4,
        olTaskItem = 8,
        olNoteItem = 32,
    }

    /// <summary>Item kinds (bit set) whose inspectors get the form; 2690 = mail, appointment, contact, task.</summary>
    [Flags]
    public enum ADXOlInspectorItemTypes
    {
        olUnknownItem = 0,
        olMailItem = 2,
        olNoteItem = 8,
        olAppointmentItem = 128,
        olContactItem = 512,
        olTaskItem = 2048,
    }

    /// <summary>Where an explorer form goes; 5 = in place of the folder view (the web-view layout).</summary>
    public enum ADXOlExplorerLayout
    {
        WebViewPane = 5,
    }

    /// <summary>Where an inspector form goes; 2 = the region at the bottom of the inspector.</summary>
    public enum ADXOlInspectorLayout
    {
        BottomSide = 2,
    }

    public enum ADXOlSplitterBehavior
    {
        Standard = 0,
    }

    /// <summary>What happens to an explorer form that is taken out of view: 0 = disposed, 2 = kept for reuse.</summary>
    public enum ADXOlCachingStrategy
    {
        None = 0,
        OneInstanceForFolder = 2,
    }

    /// <summary>Which instance GetCurrentForm returns; 2 = the one in the active inspector or explorer.</summary>
    public enum EmbeddedFormStates
    {
        adxEmbeddedFormStateAnyForm = 0,
        adxEmbeddedFormStateVisibleForm = 1,
        adxEmbeddedFormStateActiveForm = 2,
    }

    /// <summary>Arguments of ADXOlFormsManager.ADXBeforeFolderSwitchEx: SrcFolder is the folder being left.</summary>
    public class BeforeFolderSwitchExEventArgs : EventArgs
    {
        public BeforeFolderSwitchExEventArgs(object srcFolder) { SrcFolder = srcFolder; }
        public object SrcFolder { get; }
    }

    /// <summary>Arguments of ADXOlFormsManager.ADXReadingPaneHide (declared; the stand-in has no reading pane).</summary>
    public class ReadingPaneHideEventArgs : EventArgs
    {
    }

    public delegate void ADXOlFormsManagerInitialize_EventHandler();
    public delegate void ADXBeforeFolderSwitchEx_EventHandler(object sender, BeforeFolderSwitchExEventArgs args);
    public delegate void ADXReadingPaneHide_EventHandler(object sender, ReadingPaneHideEventArgs args);
}
