<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProjectOverview
    Inherits ObroVik.OL.ADXOlForm

    Friend WithEvents ReportsToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PropertiesToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveDatabaseLocationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConnectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents uiPanel1 As Janus.Windows.UI.Dock.UIPanel
    Friend WithEvents uiPanel1Container As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents tvwProject As System.Windows.Forms.TreeView
    Friend WithEvents uiPanel2 As Janus.Windows.UI.Dock.UIPanel
    Friend WithEvents uiPanel2Container As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents AdjustOrderOfProjectsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoveProjectUpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoveProjectDownToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ResortProjectAlphabeticallyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UsersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuArchiveProjects As System.Windows.Forms.ToolStripMenuItem


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            'This is so that when you use the bound control to open the FORM, the DISPOSE will clean up after you.
            If uiPanel2Container.Controls.Count > 0 Then
                Dim frmMyPreviousForm As frmProject = CType(uiPanel2Container.Controls(0), frmProject)
                frmMyPreviousForm.Dispose()
            End If
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents mnuProject As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents NewProjectToolStrip As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RefreshStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RefreshProjectToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DiscardToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EmailToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ContactToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents FileToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents UiPanelManager1 As Janus.Windows.UI.Dock.UIPanelManager
    Friend WithEvents uiPanel0 As Janus.Windows.UI.Dock.UIPanelGroup
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents TaskToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PropertiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AppointmentToolStrip As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AddToCategoriesToolStripItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeaparator5 As System.Windows.Forms.ToolStripSeparator

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProjectOverview))
        Me.mnuProject = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NewProjectToolStrip = New System.Windows.Forms.ToolStripMenuItem()
        Me.RefreshStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuArchiveProjects = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConnectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.PropertiesToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveDatabaseLocationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.UsersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.AddToCategoriesToolStripItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeaparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.AdjustOrderOfProjectsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveProjectUpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveProjectDownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ResortProjectAlphabeticallyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.RefreshProjectToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DiscardToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.EmailToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ContactToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.FileToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.TaskToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.AppointmentToolStrip = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ReportsToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.UiPanelManager1 = New Janus.Windows.UI.Dock.UIPanelManager(Me.components)
        Me.uiPanel0 = New Janus.Windows.UI.Dock.UIPanelGroup()
        Me.uiPanel1 = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPanel1Container = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.tvwProject = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.uiPanel2 = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPanel2Container = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.mnuProject.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.UiPanelManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uiPanel0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPanel0.SuspendLayout()
        CType(Me.uiPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPanel1.SuspendLayout()
        Me.uiPanel1Container.SuspendLayout()
        CType(Me.uiPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPanel2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuProject
        '
        Me.mnuProject.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewProjectToolStrip, Me.RefreshStripMenuItem1, Me.ToolStripSeparator1, Me.DeleteStripMenuItem, Me.ToolStripSeparator2, Me.mnuArchiveProjects, Me.MoveStripMenuItem, Me.PropertiesToolStripMenuItem, Me.ToolStripSeparator4, Me.AddToCategoriesToolStripItem, Me.ToolStripSeaparator5, Me.AdjustOrderOfProjectsToolStripMenuItem})
        Me.mnuProject.Name = "mnuProject"
        Me.mnuProject.Size = New System.Drawing.Size(250, 204)
        '
        'NewProjectToolStrip
        '
        Me.NewProjectToolStrip.Name = "NewProjectToolStrip"
        Me.NewProjectToolStrip.Size = New System.Drawing.Size(249, 22)
        Me.NewProjectToolStrip.Text = "&New Project"
        '
        'RefreshStripMenuItem1
        '
        Me.RefreshStripMenuItem1.Name = "RefreshStripMenuItem1"
        Me.RefreshStripMenuItem1.Size = New System.Drawing.Size(249, 22)
        Me.RefreshStripMenuItem1.Text = "&Refresh"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(246, 6)
        '
        'DeleteStripMenuItem
        '
        Me.DeleteStripMenuItem.Name = "DeleteStripMenuItem"
        Me.DeleteStripMenuItem.Size = New System.Drawing.Size(249, 22)
        Me.DeleteStripMenuItem.Text = "&Delete"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(246, 6)
        '
        'mnuArchiveProjects
        '
        Me.mnuArchiveProjects.Name = "mnuArchiveProjects"
        Me.mnuArchiveProjects.Size = New System.Drawing.Size(249, 22)
        Me.mnuArchiveProjects.Text = "&Archive Project"
        '
        'MoveStripMenuItem
        '
        Me.MoveStripMenuItem.Name = "MoveStripMenuItem"
        Me.MoveStripMenuItem.Size = New System.Drawing.Size(249, 22)
        Me.MoveStripMenuItem.Text = "&Move Project"
        '
        'PropertiesToolStripMenuItem
        '
        Me.PropertiesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConnectToolStripMenuItem, Me.ToolStripMenuItem3, Me.PropertiesToolStripMenuItem1, Me.ToolStripMenuItem2, Me.MoveDatabaseLocationToolStripMenuItem, Me.ToolStripMenuItem5, Me.UsersToolStripMenuItem})
        Me.PropertiesToolStripMenuItem.Name = "PropertiesToolStripMenuItem"
        Me.PropertiesToolStripMenuItem.Size = New System.Drawing.Size(249, 22)
        Me.PropertiesToolStripMenuItem.Text = "Database"
        '
        'ConnectToolStripMenuItem
        '
        Me.ConnectToolStripMenuItem.Name = "ConnectToolStripMenuItem"
        Me.ConnectToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.ConnectToolStripMenuItem.Text = "&Connect"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(200, 6)
        '
        'PropertiesToolStripMenuItem1
        '
        Me.PropertiesToolStripMenuItem1.Name = "PropertiesToolStripMenuItem1"
        Me.PropertiesToolStripMenuItem1.Size = New System.Drawing.Size(203, 22)
        Me.PropertiesToolStripMenuItem1.Text = "&Properties"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(200, 6)
        '
        'MoveDatabaseLocationToolStripMenuItem
        '
        Me.MoveDatabaseLocationToolStripMenuItem.Name = "MoveDatabaseLocationToolStripMenuItem"
        Me.MoveDatabaseLocationToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.MoveDatabaseLocationToolStripMenuItem.Text = "Move Database Location"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(200, 6)
        '
        'UsersToolStripMenuItem
        '
        Me.UsersToolStripMenuItem.Name = "UsersToolStripMenuItem"
        Me.UsersToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.UsersToolStripMenuItem.Text = "Users"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(246, 6)
        '
        'AddToCategoriesToolStripItem
        '
        Me.AddToCategoriesToolStripItem.Name = "AddToCategoriesToolStripItem"
        Me.AddToCategoriesToolStripItem.Size = New System.Drawing.Size(249, 22)
        Me.AddToCategoriesToolStripItem.Text = "Add Project to Outlook Categories"
        '
        'ToolStripSeaparator5
        '
        Me.ToolStripSeaparator5.Name = "ToolStripSeaparator5"
        Me.ToolStripSeaparator5.Size = New System.Drawing.Size(246, 6)
        '
        'AdjustOrderOfProjectsToolStripMenuItem
        '
        Me.AdjustOrderOfProjectsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MoveProjectUpToolStripMenuItem, Me.MoveProjectDownToolStripMenuItem, Me.ToolStripMenuItem4, Me.ResortProjectAlphabeticallyToolStripMenuItem})
        Me.AdjustOrderOfProjectsToolStripMenuItem.Name = "AdjustOrderOfProjectsToolStripMenuItem"
        Me.AdjustOrderOfProjectsToolStripMenuItem.Size = New System.Drawing.Size(249, 22)
        Me.AdjustOrderOfProjectsToolStripMenuItem.Text = "Adjust order of Projects"
        '
        'MoveProjectUpToolStripMenuItem
        '
        Me.MoveProjectUpToolStripMenuItem.Name = "MoveProjectUpToolStripMenuItem"
        Me.MoveProjectUpToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.MoveProjectUpToolStripMenuItem.Text = "Move Project Up"
        '
        'MoveProjectDownToolStripMenuItem
        '
        Me.MoveProjectDownToolStripMenuItem.Name = "MoveProjectDownToolStripMenuItem"
        Me.MoveProjectDownToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.MoveProjectDownToolStripMenuItem.Text = "Move Project Down"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(220, 6)
        '
        'ResortProjectAlphabeticallyToolStripMenuItem
        '
        Me.ResortProjectAlphabeticallyToolStripMenuItem.Name = "ResortProjectAlphabeticallyToolStripMenuItem"
        Me.ResortProjectAlphabeticallyToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.ResortProjectAlphabeticallyToolStripMenuItem.Text = "Resort Project Alphabetically"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.RefreshProjectToolStripButton, Me.SaveToolStripButton, Me.DiscardToolStripButton, Me.toolStripSeparator, Me.EmailToolStripButton, Me.ContactToolStripButton, Me.FileToolStripButton, Me.TaskToolStripButton, Me.AppointmentToolStrip, Me.toolStripSeparator3, Me.ReportsToolStripButton, Me.ToolStripSeparator5, Me.HelpToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(672, 52)
        Me.ToolStrip1.TabIndex = 6
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.Image = CType(resources.GetObject("NewToolStripButton.Image"), System.Drawing.Image)
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Size = New System.Drawing.Size(69, 49)
        Me.NewToolStripButton.Text = "&New Project"
        Me.NewToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'RefreshProjectToolStripButton
        '
        Me.RefreshProjectToolStripButton.Image = CType(resources.GetObject("RefreshProjectToolStripButton.Image"), System.Drawing.Image)
        Me.RefreshProjectToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RefreshProjectToolStripButton.Name = "RefreshProjectToolStripButton"
        Me.RefreshProjectToolStripButton.Size = New System.Drawing.Size(49, 49)
        Me.RefreshProjectToolStripButton.Text = "Refresh"
        Me.RefreshProjectToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.Enabled = False
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(80, 49)
        Me.SaveToolStripButton.Text = "&Save Changes"
        Me.SaveToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'DiscardToolStripButton
        '
        Me.DiscardToolStripButton.Enabled = False
        Me.DiscardToolStripButton.Image = CType(resources.GetObject("DiscardToolStripButton.Image"), System.Drawing.Image)
        Me.DiscardToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DiscardToolStripButton.Name = "DiscardToolStripButton"
        Me.DiscardToolStripButton.Size = New System.Drawing.Size(91, 49)
        Me.DiscardToolStripButton.Text = "Discard Changes"
        Me.DiscardToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(6, 52)
        '
        'EmailToolStripButton
        '
        Me.EmailToolStripButton.Image = CType(resources.GetObject("EmailToolStripButton.Image"), System.Drawing.Image)
        Me.EmailToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EmailToolStripButton.Name = "EmailToolStripButton"
        Me.EmailToolStripButton.Size = New System.Drawing.Size(59, 49)
        Me.EmailToolStripButton.Text = "New Email"
        Me.EmailToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ContactToolStripButton
        '
        Me.ContactToolStripButton.Image = CType(resources.GetObject("ContactToolStripButton.Image"), System.Drawing.Image)
        Me.ContactToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ContactToolStripButton.Name = "ContactToolStripButton"
        Me.ContactToolStripButton.Size = New System.Drawing.Size(73, 49)
        Me.ContactToolStripButton.Text = "New Contact"
        Me.ContactToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'FileToolStripButton
        '
        Me.FileToolStripButton.Image = CType(resources.GetObject("FileToolStripButton.Image"), System.Drawing.Image)
        Me.FileToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FileToolStripButton.Name = "FileToolStripButton"
        Me.FileToolStripButton.Size = New System.Drawing.Size(51, 49)
        Me.FileToolStripButton.Text = "New File"
        Me.FileToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'TaskToolStripButton
        '
        Me.TaskToolStripButton.Image = CType(resources.GetObject("TaskToolStripButton.Image"), System.Drawing.Image)
        Me.TaskToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TaskToolStripButton.Name = "TaskToolStripButton"
        Me.TaskToolStripButton.Size = New System.Drawing.Size(57, 49)
        Me.TaskToolStripButton.Text = "New Task"
        Me.TaskToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.TaskToolStripButton.ToolTipText = "New Task"
        '
        'AppointmentToolStrip
        '
        Me.AppointmentToolStrip.Image = CType(resources.GetObject("AppointmentToolStrip.Image"), System.Drawing.Image)
        Me.AppointmentToolStrip.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AppointmentToolStrip.Name = "AppointmentToolStrip"
        Me.AppointmentToolStrip.Size = New System.Drawing.Size(96, 49)
        Me.AppointmentToolStrip.Text = "New Appointment"
        Me.AppointmentToolStrip.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'toolStripSeparator3
        '
        Me.toolStripSeparator3.Name = "toolStripSeparator3"
        Me.toolStripSeparator3.Size = New System.Drawing.Size(6, 52)
        '
        'ReportsToolStripButton
        '
        Me.ReportsToolStripButton.Image = CType(resources.GetObject("ReportsToolStripButton.Image"), System.Drawing.Image)
        Me.ReportsToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ReportsToolStripButton.Name = "ReportsToolStripButton"
        Me.ReportsToolStripButton.Size = New System.Drawing.Size(49, 49)
        Me.ReportsToolStripButton.Text = "Reports"
        Me.ReportsToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 6)
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.Image = CType(resources.GetObject("HelpToolStripButton.Image"), System.Drawing.Image)
        Me.HelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        Me.HelpToolStripButton.Size = New System.Drawing.Size(36, 49)
        Me.HelpToolStripButton.Text = "He&lp"
        Me.HelpToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'UiPanelManager1
        '
        Me.UiPanelManager1.ContainerControl = Me
        Me.UiPanelManager1.SaveSettings = True
        Me.UiPanelManager1.SettingsKey = "UiPanelManager1"
        Me.uiPanel0.Id = New System.Guid("a6b741d6-35de-4da4-9a2c-f80bae6a1c5f")
        Me.uiPanel0.StaticGroup = True
        Me.uiPanel1.Id = New System.Guid("e45406f8-a147-4a08-afa4-6ff29b96a8fa")
        Me.uiPanel0.Panels.Add(Me.uiPanel1)
        Me.uiPanel2.Id = New System.Guid("78bbb177-6be4-4043-ab8e-06607437ad4b")
        Me.uiPanel0.Panels.Add(Me.uiPanel2)
        Me.UiPanelManager1.Panels.Add(Me.uiPanel0)
        '
        'Design Time Panel Info:
        '
        Me.UiPanelManager1.BeginPanelInfo()
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("a6b741d6-35de-4da4-9a2c-f80bae6a1c5f"), Janus.Windows.UI.Dock.PanelGroupStyle.VerticalTiles, Janus.Windows.UI.Dock.PanelDockStyle.Fill, True, New System.Drawing.Size(666, 485), True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("e45406f8-a147-4a08-afa4-6ff29b96a8fa"), New System.Guid("a6b741d6-35de-4da4-9a2c-f80bae6a1c5f"), 160, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("78bbb177-6be4-4043-ab8e-06607437ad4b"), New System.Guid("a6b741d6-35de-4da4-9a2c-f80bae6a1c5f"), 502, True)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("a6b741d6-35de-4da4-9a2c-f80bae6a1c5f"), Janus.Windows.UI.Dock.PanelGroupStyle.VerticalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("badd2c4b-c2ff-4fbc-b20c-8831fa97c37f"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("80e3e115-e1ff-4898-9b71-428e98992c57"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("e45406f8-a147-4a08-afa4-6ff29b96a8fa"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("78bbb177-6be4-4043-ab8e-06607437ad4b"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.EndPanelInfo()
        '
        'uiPanel0
        '
        Me.uiPanel0.AutoHideButtonVisible = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uiPanel0.CaptionVisible = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uiPanel0.CloseButtonVisible = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uiPanel0.GroupStyle = Janus.Windows.UI.Dock.PanelGroupStyle.VerticalTiles
        Me.uiPanel0.Location = New System.Drawing.Point(3, 55)
        Me.uiPanel0.Name = "uiPanel0"
        Me.uiPanel0.Size = New System.Drawing.Size(666, 485)
        Me.uiPanel0.TabIndex = 4
        Me.uiPanel0.Text = "Panel 0"
        '
        'uiPanel1
        '
        Me.uiPanel1.InnerContainer = Me.uiPanel1Container
        Me.uiPanel1.Location = New System.Drawing.Point(0, 0)
        Me.uiPanel1.Name = "uiPanel1"
        Me.uiPanel1.Size = New System.Drawing.Size(160, 485)
        Me.uiPanel1.TabIndex = 4
        Me.uiPanel1.Text = "Projects"
        '
        'uiPanel1Container
        '
        Me.uiPanel1Container.ContextMenuStrip = Me.mnuProject
        Me.uiPanel1Container.Controls.Add(Me.tvwProject)
        Me.uiPanel1Container.Location = New System.Drawing.Point(1, 23)
        Me.uiPanel1Container.Name = "uiPanel1Container"
        Me.uiPanel1Container.Size = New System.Drawing.Size(158, 461)
        Me.uiPanel1Container.TabIndex = 0
        '
        'tvwProject
        '
        Me.tvwProject.AllowDrop = True
        Me.tvwProject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvwProject.HideSelection = False
        Me.tvwProject.ImageIndex = 0
        Me.tvwProject.ImageList = Me.ImageList1
        Me.tvwProject.Location = New System.Drawing.Point(0, 0)
        Me.tvwProject.Name = "tvwProject"
        Me.tvwProject.SelectedImageIndex = 0
        Me.tvwProject.Size = New System.Drawing.Size(158, 461)
        Me.tvwProject.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Green Light.png")
        Me.ImageList1.Images.SetKeyName(1, "Yellow Light.png")
        Me.ImageList1.Images.SetKeyName(2, "Red Light.png")
        '
        'uiPanel2
        '
        Me.uiPanel2.CaptionVisible = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uiPanel2.InnerContainer = Me.uiPanel2Container
        Me.uiPanel2.Location = New System.Drawing.Point(164, 0)
        Me.uiPanel2.Name = "uiPanel2"
        Me.uiPanel2.Size = New System.Drawing.Size(502, 485)
        Me.uiPanel2.TabIndex = 4
        Me.uiPanel2.Text = "Panel 2"
        '
        'uiPanel2Container
        '
        Me.uiPanel2Container.Location = New System.Drawing.Point(1, 1)
        Me.uiPanel2Container.Name = "uiPanel2Container"
        Me.uiPanel2Container.Size = New System.Drawing.Size(500, 483)
        Me.uiPanel2Container.TabIndex = 0
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 543)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(672, 22)
        Me.StatusStrip1.TabIndex = 7
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'frmProjectOverview
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(672, 565)
        Me.Controls.Add(Me.uiPanel0)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Name = "frmProjectOverview"
        Me.Text = "SyreZa Project Management"
        Me.mnuProject.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.UiPanelManager1, System.Configuration.IPersistComponentSettings).LoadComponentSettings()
        CType(Me.UiPanelManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uiPanel0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanel0.ResumeLayout(False)
        CType(Me.uiPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanel1.ResumeLayout(False)
        Me.uiPanel1Container.ResumeLayout(False)
        CType(Me.uiPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanel2.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
