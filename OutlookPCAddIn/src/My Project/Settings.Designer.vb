Option Strict On
Option Explicit On

' Written by hand from Settings.settings (the SDK build does not run the settings generator).
' Keep the two files in step: every setting here has the same name, type, scope and default there.

Namespace My

    ''' <summary>
    ''' The add-in's settings (My.Settings). User-scoped settings are written by the add-in and kept
    ''' per user by Save(); application-scoped ones are read-only. The four licence settings
    ''' (ID_Value, ID_Value_Crypto, ID_Value_Str, ID_Test) hold no value here.
    ''' </summary>
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property DefaultConnectionString() As String
            Get
                Return CType(Me("DefaultConnectionString"), String)
            End Get
            Set(ByVal value As String)
                Me("DefaultConnectionString") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property ProUserID() As String
            Get
                Return CType(Me("ProUserID"), String)
            End Get
            Set(ByVal value As String)
                Me("ProUserID") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property ProUserPwd() As String
            Get
                Return CType(Me("ProUserPwd"), String)
            End Get
            Set(ByVal value As String)
                Me("ProUserPwd") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property FileStorageFolder() As String
            Get
                Return CType(Me("FileStorageFolder"), String)
            End Get
            Set(ByVal value As String)
                Me("FileStorageFolder") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property AppointmentDate() As String
            Get
                Return CType(Me("AppointmentDate"), String)
            End Get
            Set(ByVal value As String)
                Me("AppointmentDate") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property AppointmentView() As Integer
            Get
                Return CType(Me("AppointmentView"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("AppointmentView") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property SelectedProjectID() As String
            Get
                Return CType(Me("SelectedProjectID"), String)
            End Get
            Set(ByVal value As String)
                Me("SelectedProjectID") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property CurrentProjectTab() As Integer
            Get
                Return CType(Me("CurrentProjectTab"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("CurrentProjectTab") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property CheckForUpdates() As Integer
            Get
                Return CType(Me("CheckForUpdates"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("CheckForUpdates") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property CheckForUpdatesDate() As String
            Get
                Return CType(Me("CheckForUpdatesDate"), String)
            End Get
            Set(ByVal value As String)
                Me("CheckForUpdatesDate") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property NagScreenDate() As String
            Get
                Return CType(Me("NagScreenDate"), String)
            End Get
            Set(ByVal value As String)
                Me("NagScreenDate") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property ShowReleaseNotes() As Boolean
            Get
                Return CType(Me("ShowReleaseNotes"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ShowReleaseNotes") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property IsProjectGroupExpanded() As Boolean
            Get
                Return CType(Me("IsProjectGroupExpanded"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("IsProjectGroupExpanded") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property SelectProjectDeleteItem() As Boolean
            Get
                Return CType(Me("SelectProjectDeleteItem"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("SelectProjectDeleteItem") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0.4")> _
        Public Property TopPanelHeight() As Double
            Get
                Return CType(Me("TopPanelHeight"), Double)
            End Get
            Set(ByVal value As Double)
                Me("TopPanelHeight") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0.3")> _
        Public Property MiddlePanelheight() As Double
            Get
                Return CType(Me("MiddlePanelheight"), Double)
            End Get
            Set(ByVal value As Double)
                Me("MiddlePanelheight") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0.3")> _
        Public Property EmailPanelHeight() As Double
            Get
                Return CType(Me("EmailPanelHeight"), Double)
            End Get
            Set(ByVal value As Double)
                Me("EmailPanelHeight") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0.5")> _
        Public Property TaskPanelWidth() As Double
            Get
                Return CType(Me("TaskPanelWidth"), Double)
            End Get
            Set(ByVal value As Double)
                Me("TaskPanelWidth") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0.5")> _
        Public Property ApptPanelWidth() As Double
            Get
                Return CType(Me("ApptPanelWidth"), Double)
            End Get
            Set(ByVal value As Double)
                Me("ApptPanelWidth") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0.5")> _
        Public Property FilePanelWidth() As Double
            Get
                Return CType(Me("FilePanelWidth"), Double)
            End Get
            Set(ByVal value As Double)
                Me("FilePanelWidth") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0.5")> _
        Public Property ContactPanelWidth() As Double
            Get
                Return CType(Me("ContactPanelWidth"), Double)
            End Get
            Set(ByVal value As Double)
                Me("ContactPanelWidth") = value
            End Set
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public ReadOnly Property ID_Value() As String
            Get
                Return CType(Me("ID_Value"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public ReadOnly Property ID_Value_Crypto() As String
            Get
                Return CType(Me("ID_Value_Crypto"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public ReadOnly Property ID_Value_Str() As String
            Get
                Return CType(Me("ID_Value_Str"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public ReadOnly Property ID_Test() As String
            Get
                Return CType(Me("ID_Test"), String)
            End Get
        End Property
    End Class
End Namespace

Namespace My

    ''' <summary>
    ''' Makes My.Settings reach the one MySettings instance.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.OutlookPCAddIn.My.MySettings
            Get
                Return Global.OutlookPCAddIn.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
