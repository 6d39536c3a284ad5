Imports System.Data.SqlClient
Imports System.Security.Permissions
Imports DataLayer
Imports VistaDB
Imports VistaDB.Provider

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmProject
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These controls are created and assigned in InitializeComponent. Because they are declared
    ''' WithEvents, any method whose Handles clause names one of them is attached when the field is
    ''' assigned. It is detached again if the field is later set to another object or to Nothing.
    ''' Friend access lets other code in the same assembly reach the controls directly.
    ''' </summary>
    Friend WithEvents mnuEmail As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveToProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTasks As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OpenToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveToProjectToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFiles As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OpenToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveToProjectToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContact As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OpenToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveToProjectToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NewEmailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewContactMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SendEmailToolStripItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents chkIsActive As System.Windows.Forms.CheckBox
    Friend WithEvents txtDateCreated As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtLongDesc As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtProjectName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' The Janus panel manager holds the docking layout. The panel groups, panels and inner
    ''' containers declared further down are arranged through it rather than placed directly on the
    ''' form.
    ''' </summary>
    Friend WithEvents UiPanelManager1 As Janus.Windows.UI.Dock.UIPanelManager
    Friend WithEvents btnRemoveitem As System.Windows.Forms.Button
    Friend WithEvents btnAddItem As System.Windows.Forms.Button
    Friend WithEvents lstSelectedTags As System.Windows.Forms.ListBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lstAvailableTags As System.Windows.Forms.ListBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents picGreen As System.Windows.Forms.PictureBox
    Friend WithEvents picRed As System.Windows.Forms.PictureBox
    Friend WithEvents picYellow As System.Windows.Forms.PictureBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents NewToolStripTaskMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grdFiles As Janus.Windows.GridEX.GridEX
    Friend WithEvents grdContacts As Janus.Windows.GridEX.GridEX
    Friend WithEvents grdEmail As Janus.Windows.GridEX.GridEX
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShowFieldChooserToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenApptInOutlookItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenApptInOutlook As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents grdUsers As Janus.Windows.GridEX.GridEX
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShowFieldChooserToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAssignTasks As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLoadTasks As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbStatus As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoveTaskUpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoveTaskDownToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShowTaskOrderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowTaskFieldChooser As System.Windows.Forms.ToolStripMenuItem

#Region "Declarations"

    ''' <summary>
    ''' An Integer field starts at zero, so this reads 0 until code assigns a project identifier.
    ''' </summary>
    Private mi_ProjectID As Integer
    ''' <summary>
    ''' Starts True, so from construction onward the form counts as loading until some code sets
    ''' this to False.
    ''' </summary>
    Private mb_FormLoading As Boolean = True
    ''' <summary>
    ''' Starts False, so the form counts as unchanged until some code sets this flag.
    ''' </summary>
    Private mb_Datachanged As Boolean = False
    ''' <summary>
    ''' An ADO.NET-style data adapter: Fill copies rows from its select command into a DataTable,
    ''' and Update sends that table's added, changed and deleted rows back through its insert,
    ''' update and delete commands.
    ''' </summary>
    Private adapter As VistaDBDataAdapter
    Private table As DataTable
    ''' <summary>
    ''' A command builder generates the insert, update and delete commands for the adapter it is
    ''' attached to, working from that adapter's single-table select command.
    ''' </summary>
    Private builder As VistaDBCommandBuilder
    ''' <summary>
    ''' Nothing until assigned. A DataRow belongs to the DataTable that created it, so it can only
    ''' be added to that same table.
    ''' </summary>
    Private row As System.Data.DataRow
    ''' <summary>
    ''' Each adapter and table pair below follows the same pattern as adapter and table above. Rows
    ''' filled into a table stay in memory and are written back only when that table is passed to
    ''' its adapter's Update.
    ''' </summary>
    Private _adapterContacts As VistaDBDataAdapter
    Private _tableContacts As DataTable
    Private _adapterEmail As VistaDBDataAdapter
    Private _tableEmail As DataTable
    Private _adapterFile As VistaDBDataAdapter
    Private _tableFile As DataTable
    Private _adapterTask As VistaDBDataAdapter
    Private _tableTask As DataTable
    Private _adapterAppointment As VistaDBDataAdapter
    Private _tableAppointment As DataTable
    ''' <summary>
    ''' Starts at zero, which is the index a TabControl gives its first page.
    ''' </summary>
    Private mi_CurrTab As Integer = 0
    ''' <summary>
    ''' Nothing until assigned; no frmProjectOverview instance is created anywhere in this class's
    ''' shown code.
    ''' </summary>
    Private my_ParentForm As frmProjectOverview

    ''' <summary>
    ''' Explicitly starts at zero, the same value an Integer field would hold by default.
    ''' </summary>
    Private mi_ProjectState As Integer = 0
    ''' <summary>
    ''' Both fields stay Nothing after construction, because the constructor creates no CTime or
    ''' CUsers instance.
    ''' </summary>
    Private m_Time As CTime
    Private m_Users As CUsers

#End Region

    ''' <summary>
    ''' InitializeComponent must run before any control field is used, because every WithEvents
    ''' control above is Nothing until that call assigns it. Code that touches controls or their
    ''' handlers therefore belongs after this line.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base Form's Dispose always runs, even if disposing the
        ' component container throws.
        Try
            ' The disposing argument is True only on an explicit Dispose call. On the finalizer
            ' path it is False, and the components may already have been finalized, so they are
            ' left alone. The AndAlso short-circuit skips the call when no container was ever
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                ' Disposing the container disposes every component that was added to it.
                components.Dispose()
            End If
        Finally
            ' Runs on both the explicit and the finalizer path, so the form's own window handle
            ' and child controls are released either way.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
