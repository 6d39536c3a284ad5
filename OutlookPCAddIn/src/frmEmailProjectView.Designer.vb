<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmailProjectView
    Inherits ObroVik.OL.ADXOlForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim grdTask_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout
        Dim grdFiles_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout
        Dim grdContacts_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmailProjectView))
        Dim grdTime_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout
        Dim grdUsers_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout
        grdTask_DesignTimeLayout = New Janus.Windows.GridEX.GridEXLayout
        grdFiles_DesignTimeLayout = New Janus.Windows.GridEX.GridEXLayout
        grdContacts_DesignTimeLayout = New Janus.Windows.GridEX.GridEXLayout
        grdTime_DesignTimeLayout = New Janus.Windows.GridEX.GridEXLayout
        grdUsers_DesignTimeLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnSaveChanges = New System.Windows.Forms.Button
        Me.btnSelectProject = New System.Windows.Forms.Button
        Me.txtProject = New System.Windows.Forms.TextBox
        Me.chkAdd = New System.Windows.Forms.CheckBox
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker
        Me.dtpStartDate = New System.Windows.Forms.DateTimePicker
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.picGreen = New System.Windows.Forms.PictureBox
        Me.btnRemoveitem = New System.Windows.Forms.Button
        Me.btnAddItem = New System.Windows.Forms.Button
        Me.lstSelectedTags = New System.Windows.Forms.ListBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.lstAvailableTags = New System.Windows.Forms.ListBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.chkIsActive = New System.Windows.Forms.CheckBox
        Me.txtDateCreated = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtLongDesc = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtProjectName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.picRed = New System.Windows.Forms.PictureBox
        Me.picYellow = New System.Windows.Forms.PictureBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.uiPanelMain = New Janus.Windows.UI.Dock.UIPanelGroup
        Me.uiPanelTop = New Janus.Windows.UI.Dock.UIPanelGroup
        Me.uiPanelTasks = New Janus.Windows.UI.Dock.UIPanel
        Me.uiPanelTasksContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.grdTask = New Janus.Windows.GridEX.GridEX
        Me.uiPanelAppointments = New Janus.Windows.UI.Dock.UIPanel
        Me.uiPanelAppointmentsContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.schAppointment = New Janus.Windows.Schedule.Schedule
        Me.toolBar1 = New System.Windows.Forms.ToolBar
        Me.tlbPrev = New System.Windows.Forms.ToolBarButton
        Me.tlbNext = New System.Windows.Forms.ToolBarButton
        Me.tlbSep1 = New System.Windows.Forms.ToolBarButton
        Me.tlbDelete = New System.Windows.Forms.ToolBarButton
        Me.uiPanelMiddle = New Janus.Windows.UI.Dock.UIPanelGroup
        Me.uiPanelFiles = New Janus.Windows.UI.Dock.UIPanel
        Me.uiPanelFilesContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.grdFiles = New Janus.Windows.GridEX.GridEX
        Me.uiPanelContacts = New Janus.Windows.UI.Dock.UIPanel
        Me.uiPanelContactsContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer
        Me.grdContacts = New Janus.Windows.GridEX.GridEX
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.grdTime = New Janus.Windows.GridEX.GridEX
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.grdUsers = New Janus.Windows.GridEX.GridEX
        Me.UiPanelManager1 = New Janus.Windows.UI.Dock.UIPanelManager(Me.components)
        Me.Panel1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.picGreen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picYellow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.uiPanelMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPanelMain.SuspendLayout()
        CType(Me.uiPanelTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPanelTop.SuspendLayout()
        CType(Me.uiPanelTasks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPanelTasks.SuspendLayout()
        Me.uiPanelTasksContainer.SuspendLayout()
        CType(Me.grdTask, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uiPanelAppointments, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPanelAppointments.SuspendLayout()
        Me.uiPanelAppointmentsContainer.SuspendLayout()
        CType(Me.schAppointment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uiPanelMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPanelMiddle.SuspendLayout()
        CType(Me.uiPanelFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPanelFiles.SuspendLayout()
        Me.uiPanelFilesContainer.SuspendLayout()
        CType(Me.grdFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uiPanelContacts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPanelContacts.SuspendLayout()
        Me.uiPanelContactsContainer.SuspendLayout()
        CType(Me.grdContacts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.grdTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.grdUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiPanelManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnSaveChanges)
        Me.Panel1.Controls.Add(Me.btnSelectProject)
        Me.Panel1.Controls.Add(Me.txtProject)
        Me.Panel1.Controls.Add(Me.chkAdd)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(827, 54)
        Me.Panel1.TabIndex = 7
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Enabled = False
        Me.btnCancel.Location = New System.Drawing.Point(731, 10)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(86, 23)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSaveChanges
        '
        Me.btnSaveChanges.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveChanges.Enabled = False
        Me.btnSaveChanges.Location = New System.Drawing.Point(640, 10)
        Me.btnSaveChanges.Name = "btnSaveChanges"
        Me.btnSaveChanges.Size = New System.Drawing.Size(86, 23)
        Me.btnSaveChanges.TabIndex = 10
        Me.btnSaveChanges.Text = "&Save Changes"
        Me.btnSaveChanges.UseVisualStyleBackColor = True
        '
        'btnSelectProject
        '
        Me.btnSelectProject.Location = New System.Drawing.Point(469, 10)
        Me.btnSelectProject.Name = "btnSelectProject"
        Me.btnSelectProject.Size = New System.Drawing.Size(86, 23)
        Me.btnSelectProject.TabIndex = 9
        Me.btnSelectProject.Text = "Select Project"
        Me.btnSelectProject.UseVisualStyleBackColor = True
        '
        'txtProject
        '
        Me.txtProject.Enabled = False
        Me.txtProject.Location = New System.Drawing.Point(121, 12)
        Me.txtProject.Name = "txtProject"
        Me.txtProject.Size = New System.Drawing.Size(335, 21)
        Me.txtProject.TabIndex = 8
        '
        'chkAdd
        '
        Me.chkAdd.AutoSize = True
        Me.chkAdd.Location = New System.Drawing.Point(17, 16)
        Me.chkAdd.Name = "chkAdd"
        Me.chkAdd.Size = New System.Drawing.Size(98, 17)
        Me.chkAdd.TabIndex = 7
        Me.chkAdd.Text = "Link to Project:"
        Me.chkAdd.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 542)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(827, 22)
        Me.StatusStrip1.TabIndex = 8
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 54)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(827, 488)
        Me.TabControl1.TabIndex = 9
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.dtpEndDate)
        Me.TabPage1.Controls.Add(Me.dtpStartDate)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.picGreen)
        Me.TabPage1.Controls.Add(Me.btnRemoveitem)
        Me.TabPage1.Controls.Add(Me.btnAddItem)
        Me.TabPage1.Controls.Add(Me.lstSelectedTags)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.lstAvailableTags)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.chkIsActive)
        Me.TabPage1.Controls.Add(Me.txtDateCreated)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.txtLongDesc)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.txtProjectName)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.picRed)
        Me.TabPage1.Controls.Add(Me.picYellow)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(819, 462)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Project Information"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(7, 170)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(55, 13)
        Me.Label7.TabIndex = 45
        Me.Label7.Text = "End Date:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(7, 143)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 13)
        Me.Label6.TabIndex = 44
        Me.Label6.Text = "Start Date:"
        '
        'dtpEndDate
        '
        Me.dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpEndDate.Location = New System.Drawing.Point(117, 166)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.ShowCheckBox = True
        Me.dtpEndDate.Size = New System.Drawing.Size(123, 21)
        Me.dtpEndDate.TabIndex = 43
        '
        'dtpStartDate
        '
        Me.dtpStartDate.CustomFormat = ""
        Me.dtpStartDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpStartDate.Location = New System.Drawing.Point(117, 139)
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.ShowCheckBox = True
        Me.dtpStartDate.Size = New System.Drawing.Size(123, 21)
        Me.dtpStartDate.TabIndex = 42
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(179, 334)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(180, 13)
        Me.Label5.TabIndex = 41
        Me.Label5.Text = "(Double click image to change state)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 334)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 13)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "Project State:"
        '
        'picGreen
        '
        Me.picGreen.Image = CType(resources.GetObject("picGreen.Image"), System.Drawing.Image)
        Me.picGreen.Location = New System.Drawing.Point(117, 333)
        Me.picGreen.Name = "picGreen"
        Me.picGreen.Size = New System.Drawing.Size(47, 119)
        Me.picGreen.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picGreen.TabIndex = 37
        Me.picGreen.TabStop = False
        '
        'btnRemoveitem
        '
        Me.btnRemoveitem.Location = New System.Drawing.Point(256, 272)
        Me.btnRemoveitem.Name = "btnRemoveitem"
        Me.btnRemoveitem.Size = New System.Drawing.Size(37, 23)
        Me.btnRemoveitem.TabIndex = 34
        Me.btnRemoveitem.Text = "<<"
        Me.btnRemoveitem.UseVisualStyleBackColor = True
        '
        'btnAddItem
        '
        Me.btnAddItem.Location = New System.Drawing.Point(256, 243)
        Me.btnAddItem.Name = "btnAddItem"
        Me.btnAddItem.Size = New System.Drawing.Size(37, 23)
        Me.btnAddItem.TabIndex = 33
        Me.btnAddItem.Text = ">>"
        Me.btnAddItem.UseVisualStyleBackColor = True
        '
        'lstSelectedTags
        '
        Me.lstSelectedTags.FormattingEnabled = True
        Me.lstSelectedTags.Location = New System.Drawing.Point(321, 232)
        Me.lstSelectedTags.Name = "lstSelectedTags"
        Me.lstSelectedTags.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstSelectedTags.Size = New System.Drawing.Size(131, 95)
        Me.lstSelectedTags.TabIndex = 35
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(318, 213)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(74, 13)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "Selected Tags"
        '
        'lstAvailableTags
        '
        Me.lstAvailableTags.FormattingEnabled = True
        Me.lstAvailableTags.Location = New System.Drawing.Point(117, 232)
        Me.lstAvailableTags.Name = "lstAvailableTags"
        Me.lstAvailableTags.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstAvailableTags.Size = New System.Drawing.Size(123, 95)
        Me.lstAvailableTags.TabIndex = 32
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(7, 232)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(80, 13)
        Me.Label11.TabIndex = 31
        Me.Label11.Text = "Available Tags:"
        '
        'chkIsActive
        '
        Me.chkIsActive.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIsActive.Location = New System.Drawing.Point(7, 197)
        Me.chkIsActive.Name = "chkIsActive"
        Me.chkIsActive.Size = New System.Drawing.Size(124, 29)
        Me.chkIsActive.TabIndex = 30
        Me.chkIsActive.Text = "Active:"
        Me.chkIsActive.UseVisualStyleBackColor = True
        '
        'txtDateCreated
        '
        Me.txtDateCreated.Enabled = False
        Me.txtDateCreated.Location = New System.Drawing.Point(117, 111)
        Me.txtDateCreated.MaxLength = 50
        Me.txtDateCreated.Name = "txtDateCreated"
        Me.txtDateCreated.Size = New System.Drawing.Size(278, 21)
        Me.txtDateCreated.TabIndex = 29
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 114)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 13)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "Date Created:"
        '
        'txtLongDesc
        '
        Me.txtLongDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLongDesc.Location = New System.Drawing.Point(117, 33)
        Me.txtLongDesc.MaxLength = 0
        Me.txtLongDesc.Multiline = True
        Me.txtLongDesc.Name = "txtLongDesc"
        Me.txtLongDesc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtLongDesc.Size = New System.Drawing.Size(416, 72)
        Me.txtLongDesc.TabIndex = 27
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 13)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "Project Notes:"
        '
        'txtProjectName
        '
        Me.txtProjectName.Location = New System.Drawing.Point(117, 6)
        Me.txtProjectName.MaxLength = 50
        Me.txtProjectName.Name = "txtProjectName"
        Me.txtProjectName.Size = New System.Drawing.Size(278, 21)
        Me.txtProjectName.TabIndex = 25
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 13)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Short Project Name:"
        '
        'picRed
        '
        Me.picRed.Image = CType(resources.GetObject("picRed.Image"), System.Drawing.Image)
        Me.picRed.Location = New System.Drawing.Point(117, 333)
        Me.picRed.Name = "picRed"
        Me.picRed.Size = New System.Drawing.Size(47, 119)
        Me.picRed.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picRed.TabIndex = 40
        Me.picRed.TabStop = False
        Me.picRed.Visible = False
        '
        'picYellow
        '
        Me.picYellow.Image = CType(resources.GetObject("picYellow.Image"), System.Drawing.Image)
        Me.picYellow.Location = New System.Drawing.Point(117, 333)
        Me.picYellow.Name = "picYellow"
        Me.picYellow.Size = New System.Drawing.Size(47, 119)
        Me.picYellow.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picYellow.TabIndex = 39
        Me.picYellow.TabStop = False
        Me.picYellow.Visible = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.uiPanelMain)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(819, 462)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Project Details"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'uiPanelMain
        '
        Me.uiPanelMain.CaptionVisible = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uiPanelMain.Location = New System.Drawing.Point(6, 6)
        Me.uiPanelMain.Name = "uiPanelMain"
        Me.uiPanelMain.Size = New System.Drawing.Size(807, 450)
        Me.uiPanelMain.TabIndex = 14
        Me.uiPanelMain.Text = "Panel 0"
        '
        'uiPanelTop
        '
        Me.uiPanelTop.CaptionVisible = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uiPanelTop.GroupStyle = Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles
        Me.uiPanelTop.Location = New System.Drawing.Point(0, 0)
        Me.uiPanelTop.Name = "uiPanelTop"
        Me.uiPanelTop.Size = New System.Drawing.Size(807, 223)
        Me.uiPanelTop.TabIndex = 0
        Me.uiPanelTop.Text = "Panel 0"
        '
        'uiPanelTasks
        '
        Me.uiPanelTasks.InnerContainer = Me.uiPanelTasksContainer
        Me.uiPanelTasks.Location = New System.Drawing.Point(0, 0)
        Me.uiPanelTasks.Name = "uiPanelTasks"
        Me.uiPanelTasks.Size = New System.Drawing.Size(400, 223)
        Me.uiPanelTasks.TabIndex = 0
        Me.uiPanelTasks.Text = "Tasks"
        '
        'uiPanelTasksContainer
        '
        Me.uiPanelTasksContainer.Controls.Add(Me.grdTask)
        Me.uiPanelTasksContainer.Location = New System.Drawing.Point(0, 0)
        Me.uiPanelTasksContainer.Name = "uiPanelTasksContainer"
        Me.uiPanelTasksContainer.Size = New System.Drawing.Size(400, 223)
        Me.uiPanelTasksContainer.TabIndex = 0
        '
        'grdTask
        '
        Me.grdTask.ColumnAutoResize = True
        grdTask_DesignTimeLayout.LayoutString = resources.GetString("grdTask_DesignTimeLayout.LayoutString")
        Me.grdTask.DesignTimeLayout = grdTask_DesignTimeLayout
        Me.grdTask.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdTask.EmptyRows = True
        Me.grdTask.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.grdTask.GroupByBoxVisible = False
        Me.grdTask.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightInactive
        Me.grdTask.Location = New System.Drawing.Point(0, 0)
        Me.grdTask.Name = "grdTask"
        Me.grdTask.SaveSettings = True
        Me.grdTask.SettingsKey = "grdTask"
        Me.grdTask.Size = New System.Drawing.Size(400, 223)
        Me.grdTask.TabIndex = 26
        '
        'uiPanelAppointments
        '
        Me.uiPanelAppointments.InnerContainer = Me.uiPanelAppointmentsContainer
        Me.uiPanelAppointments.Location = New System.Drawing.Point(404, 0)
        Me.uiPanelAppointments.Name = "uiPanelAppointments"
        Me.uiPanelAppointments.Size = New System.Drawing.Size(403, 223)
        Me.uiPanelAppointments.TabIndex = 1
        Me.uiPanelAppointments.Text = "Appointments"
        '
        'uiPanelAppointmentsContainer
        '
        Me.uiPanelAppointmentsContainer.Controls.Add(Me.schAppointment)
        Me.uiPanelAppointmentsContainer.Controls.Add(Me.toolBar1)
        Me.uiPanelAppointmentsContainer.Location = New System.Drawing.Point(0, 0)
        Me.uiPanelAppointmentsContainer.Name = "uiPanelAppointmentsContainer"
        Me.uiPanelAppointmentsContainer.Size = New System.Drawing.Size(403, 223)
        Me.uiPanelAppointmentsContainer.TabIndex = 0
        '
        'schAppointment
        '
        Me.schAppointment.AddNewMode = Janus.Windows.Schedule.AddNewMode.InplaceEditor
        Me.schAppointment.AllowDelete = False
        Me.schAppointment.AllowEdit = False
        Me.schAppointment.Date = New Date(2009, 3, 1, 0, 0, 0, 0)
        Me.schAppointment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.schAppointment.FirstVisibleTime = System.TimeSpan.Parse("00:00:00")
        Me.schAppointment.HideSelection = Janus.Windows.Schedule.HideSelection.HighlightInactive
        Me.schAppointment.Location = New System.Drawing.Point(0, 28)
        Me.schAppointment.MultiSelect = False
        Me.schAppointment.Name = "schAppointment"
        Me.schAppointment.Size = New System.Drawing.Size(403, 195)
        Me.schAppointment.TabIndex = 22
        Me.schAppointment.View = Janus.Windows.Schedule.ScheduleView.Agenda
        '
        'toolBar1
        '
        Me.toolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tlbPrev, Me.tlbNext, Me.tlbSep1, Me.tlbDelete})
        Me.toolBar1.DropDownArrows = True
        Me.toolBar1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.toolBar1.Location = New System.Drawing.Point(0, 0)
        Me.toolBar1.Name = "toolBar1"
        Me.toolBar1.ShowToolTips = True
        Me.toolBar1.Size = New System.Drawing.Size(403, 28)
        Me.toolBar1.TabIndex = 21
        Me.toolBar1.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        '
        'tlbPrev
        '
        Me.tlbPrev.ImageIndex = 0
        Me.tlbPrev.Name = "tlbPrev"
        Me.tlbPrev.ToolTipText = "Previous Date"
        '
        'tlbNext
        '
        Me.tlbNext.ImageIndex = 1
        Me.tlbNext.Name = "tlbNext"
        Me.tlbNext.ToolTipText = "Next Date"
        '
        'tlbSep1
        '
        Me.tlbSep1.Name = "tlbSep1"
        Me.tlbSep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tlbDelete
        '
        Me.tlbDelete.Name = "tlbDelete"
        Me.tlbDelete.Text = "Today"
        Me.tlbDelete.ToolTipText = "Go to today's date"
        '
        'uiPanelMiddle
        '
        Me.uiPanelMiddle.CaptionVisible = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uiPanelMiddle.GroupStyle = Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles
        Me.uiPanelMiddle.Location = New System.Drawing.Point(0, 227)
        Me.uiPanelMiddle.Name = "uiPanelMiddle"
        Me.uiPanelMiddle.Size = New System.Drawing.Size(807, 223)
        Me.uiPanelMiddle.TabIndex = 1
        Me.uiPanelMiddle.Text = "Panel 0"
        '
        'uiPanelFiles
        '
        Me.uiPanelFiles.InnerContainer = Me.uiPanelFilesContainer
        Me.uiPanelFiles.Location = New System.Drawing.Point(0, 0)
        Me.uiPanelFiles.Name = "uiPanelFiles"
        Me.uiPanelFiles.Size = New System.Drawing.Size(400, 223)
        Me.uiPanelFiles.TabIndex = 0
        Me.uiPanelFiles.Text = "Files"
        '
        'uiPanelFilesContainer
        '
        Me.uiPanelFilesContainer.Controls.Add(Me.grdFiles)
        Me.uiPanelFilesContainer.Location = New System.Drawing.Point(0, 0)
        Me.uiPanelFilesContainer.Name = "uiPanelFilesContainer"
        Me.uiPanelFilesContainer.Size = New System.Drawing.Size(400, 223)
        Me.uiPanelFilesContainer.TabIndex = 0
        '
        'grdFiles
        '
        Me.grdFiles.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.grdFiles.ColumnAutoResize = True
        Me.grdFiles.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        grdFiles_DesignTimeLayout.LayoutString = resources.GetString("grdFiles_DesignTimeLayout.LayoutString")
        Me.grdFiles.DesignTimeLayout = grdFiles_DesignTimeLayout
        Me.grdFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdFiles.EditorsControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.grdFiles.EmptyRows = True
        Me.grdFiles.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.grdFiles.GroupByBoxVisible = False
        Me.grdFiles.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightInactive
        Me.grdFiles.Location = New System.Drawing.Point(0, 0)
        Me.grdFiles.Name = "grdFiles"
        Me.grdFiles.SaveSettings = True
        Me.grdFiles.SettingsKey = "grdFiles"
        Me.grdFiles.Size = New System.Drawing.Size(400, 223)
        Me.grdFiles.TabIndex = 37
        '
        'uiPanelContacts
        '
        Me.uiPanelContacts.InnerContainer = Me.uiPanelContactsContainer
        Me.uiPanelContacts.Location = New System.Drawing.Point(404, 0)
        Me.uiPanelContacts.Name = "uiPanelContacts"
        Me.uiPanelContacts.Size = New System.Drawing.Size(403, 223)
        Me.uiPanelContacts.TabIndex = 1
        Me.uiPanelContacts.Text = "Contacts"
        '
        'uiPanelContactsContainer
        '
        Me.uiPanelContactsContainer.Controls.Add(Me.grdContacts)
        Me.uiPanelContactsContainer.Location = New System.Drawing.Point(0, 0)
        Me.uiPanelContactsContainer.Name = "uiPanelContactsContainer"
        Me.uiPanelContactsContainer.Size = New System.Drawing.Size(403, 223)
        Me.uiPanelContactsContainer.TabIndex = 0
        '
        'grdContacts
        '
        Me.grdContacts.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.grdContacts.ColumnAutoResize = True
        Me.grdContacts.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        grdContacts_DesignTimeLayout.LayoutString = resources.GetString("grdContacts_DesignTimeLayout.LayoutString")
        Me.grdContacts.DesignTimeLayout = grdContacts_DesignTimeLayout
        Me.grdContacts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdContacts.EditorsControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.grdContacts.EmptyRows = True
        Me.grdContacts.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.grdContacts.GroupByBoxVisible = False
        Me.grdContacts.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightInactive
        Me.grdContacts.Location = New System.Drawing.Point(0, 0)
        Me.grdContacts.Name = "grdContacts"
        Me.grdContacts.SaveSettings = True
        Me.grdContacts.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.grdContacts.SettingsKey = "grdContacts"
        Me.grdContacts.Size = New System.Drawing.Size(403, 223)
        Me.grdContacts.TabIndex = 38
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.grdTime)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(819, 462)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Time Tracking"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'grdTime
        '
        Me.grdTime.AllowAddNew = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.grdTime.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.grdTime.ColumnAutoResize = True
        grdTime_DesignTimeLayout.LayoutString = resources.GetString("grdTime_DesignTimeLayout.LayoutString")
        Me.grdTime.DesignTimeLayout = grdTime_DesignTimeLayout
        Me.grdTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdTime.EmptyRows = True
        Me.grdTime.EnterKeyBehavior = Janus.Windows.GridEX.EnterKeyBehavior.NextControl
        Me.grdTime.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdTime.GroupByBoxVisible = False
        Me.grdTime.Location = New System.Drawing.Point(0, 0)
        Me.grdTime.Name = "grdTime"
        Me.grdTime.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.grdTime.Size = New System.Drawing.Size(819, 462)
        Me.grdTime.TabIndex = 1
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.grdUsers)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(819, 462)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Users"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'grdUsers
        '
        Me.grdUsers.AllowAddNew = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.grdUsers.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.grdUsers.ColumnAutoResize = True
        grdUsers_DesignTimeLayout.LayoutString = resources.GetString("grdUsers_DesignTimeLayout.LayoutString")
        Me.grdUsers.DesignTimeLayout = grdUsers_DesignTimeLayout
        Me.grdUsers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdUsers.EmptyRows = True
        Me.grdUsers.EnterKeyBehavior = Janus.Windows.GridEX.EnterKeyBehavior.NextCell
        Me.grdUsers.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdUsers.GroupByBoxVisible = False
        Me.grdUsers.Location = New System.Drawing.Point(0, 0)
        Me.grdUsers.Name = "grdUsers"
        Me.grdUsers.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.grdUsers.Size = New System.Drawing.Size(819, 462)
        Me.grdUsers.TabIndex = 2
        Me.grdUsers.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ControlNavigation
        '
        'UiPanelManager1
        '
        Me.UiPanelManager1.ContainerControl = Me.TabPage2
        Me.UiPanelManager1.LayoutStream = CType(resources.GetObject("UiPanelManager1.LayoutStream"), System.IO.Stream)
        Me.uiPanelMain.Id = New System.Guid("a20702d3-3adf-499f-8809-0c4b48a7fb44")
        Me.uiPanelMain.StaticGroup = True
        Me.uiPanelTop.Id = New System.Guid("469dfaae-62d4-405e-8584-948fdbc63570")
        Me.uiPanelTop.StaticGroup = True
        Me.uiPanelTasks.Id = New System.Guid("5eed945f-79b0-4355-b310-087625c92dab")
        Me.uiPanelTop.Panels.Add(Me.uiPanelTasks)
        Me.uiPanelAppointments.Id = New System.Guid("a0efc2b0-97d2-4b7b-bf91-05b27dedb9dd")
        Me.uiPanelTop.Panels.Add(Me.uiPanelAppointments)
        Me.uiPanelMain.Panels.Add(Me.uiPanelTop)
        Me.uiPanelMiddle.Id = New System.Guid("ed1efff1-39c1-4e15-af14-7432402c6ab8")
        Me.uiPanelMiddle.StaticGroup = True
        Me.uiPanelFiles.Id = New System.Guid("66d82c1b-e435-4a7e-95d9-9d21d16fb2c6")
        Me.uiPanelMiddle.Panels.Add(Me.uiPanelFiles)
        Me.uiPanelContacts.Id = New System.Guid("2a198029-3706-407b-bee2-58f09961fee0")
        Me.uiPanelMiddle.Panels.Add(Me.uiPanelContacts)
        Me.uiPanelMain.Panels.Add(Me.uiPanelMiddle)
        Me.UiPanelManager1.Panels.Add(Me.uiPanelMain)
        '
        'Design Time Panel Info:
        '
        Me.UiPanelManager1.BeginPanelInfo()
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("a20702d3-3adf-499f-8809-0c4b48a7fb44"), Janus.Windows.UI.Dock.PanelGroupStyle.VerticalTiles, Janus.Windows.UI.Dock.PanelDockStyle.Fill, True, New System.Drawing.Size(807, 450), True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("469dfaae-62d4-405e-8584-948fdbc63570"), New System.Guid("a20702d3-3adf-499f-8809-0c4b48a7fb44"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, 256, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("5eed945f-79b0-4355-b310-087625c92dab"), New System.Guid("469dfaae-62d4-405e-8584-948fdbc63570"), 261, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("a0efc2b0-97d2-4b7b-bf91-05b27dedb9dd"), New System.Guid("469dfaae-62d4-405e-8584-948fdbc63570"), 263, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("ed1efff1-39c1-4e15-af14-7432402c6ab8"), New System.Guid("a20702d3-3adf-499f-8809-0c4b48a7fb44"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, 256, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("66d82c1b-e435-4a7e-95d9-9d21d16fb2c6"), New System.Guid("ed1efff1-39c1-4e15-af14-7432402c6ab8"), 261, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("2a198029-3706-407b-bee2-58f09961fee0"), New System.Guid("ed1efff1-39c1-4e15-af14-7432402c6ab8"), 263, True)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("20d74355-1edd-4c36-80d4-09d83799c6ef"), Janus.Windows.UI.Dock.PanelGroupStyle.VerticalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("40582d41-84d4-461a-9a94-6e2fc720b2bb"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("c4e25984-dbd3-4824-a358-0e9f1f692f42"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("6eef72d3-5232-44ee-966d-3160ac72c754"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("a2a0042f-236d-4bbc-b7d3-021424b38ed4"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("f5e68ed0-5f7f-4e8a-a298-6105a2d01731"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("67fa48b0-e301-4f4b-9838-deb651b2415e"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("72efb744-7f4e-434d-a9a8-65f91f200852"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("a20702d3-3adf-499f-8809-0c4b48a7fb44"), Janus.Windows.UI.Dock.PanelGroupStyle.VerticalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("469dfaae-62d4-405e-8584-948fdbc63570"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("5eed945f-79b0-4355-b310-087625c92dab"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("a0efc2b0-97d2-4b7b-bf91-05b27dedb9dd"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("ed1efff1-39c1-4e15-af14-7432402c6ab8"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("66d82c1b-e435-4a7e-95d9-9d21d16fb2c6"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("2a198029-3706-407b-bee2-58f09961fee0"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("d7dba0b4-bde1-444f-90ff-2e39f714ae54"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.EndPanelInfo()
        '
        'frmEmailProjectView
        '
        Me.AllowDrop = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.AutoScrollMinSize = New System.Drawing.Size(798, 533)
        Me.ClientSize = New System.Drawing.Size(827, 564)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Name = "frmEmailProjectView"
        Me.Text = "frmEmailProjectView"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.picGreen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picYellow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.uiPanelMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanelMain.ResumeLayout(False)
        CType(Me.uiPanelTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanelTop.ResumeLayout(False)
        CType(Me.uiPanelTasks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanelTasks.ResumeLayout(False)
        Me.uiPanelTasksContainer.ResumeLayout(False)
        CType(Me.grdTask, System.Configuration.IPersistComponentSettings).LoadComponentSettings()
        CType(Me.grdTask, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uiPanelAppointments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanelAppointments.ResumeLayout(False)
        Me.uiPanelAppointmentsContainer.ResumeLayout(False)
        Me.uiPanelAppointmentsContainer.PerformLayout()
        CType(Me.schAppointment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uiPanelMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanelMiddle.ResumeLayout(False)
        CType(Me.uiPanelFiles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanelFiles.ResumeLayout(False)
        Me.uiPanelFilesContainer.ResumeLayout(False)
        CType(Me.grdFiles, System.Configuration.IPersistComponentSettings).LoadComponentSettings()
        CType(Me.grdFiles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uiPanelContacts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanelContacts.ResumeLayout(False)
        Me.uiPanelContactsContainer.ResumeLayout(False)
        CType(Me.grdContacts, System.Configuration.IPersistComponentSettings).LoadComponentSettings()
        CType(Me.grdContacts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.grdTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.grdUsers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiPanelManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents dtpEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents picGreen As System.Windows.Forms.PictureBox
    Friend WithEvents btnRemoveitem As System.Windows.Forms.Button
    Friend WithEvents btnAddItem As System.Windows.Forms.Button
    Friend WithEvents lstSelectedTags As System.Windows.Forms.ListBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lstAvailableTags As System.Windows.Forms.ListBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents chkIsActive As System.Windows.Forms.CheckBox
    Friend WithEvents txtDateCreated As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtLongDesc As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtProjectName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents picRed As System.Windows.Forms.PictureBox
    Friend WithEvents picYellow As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSaveChanges As System.Windows.Forms.Button
    Friend WithEvents btnSelectProject As System.Windows.Forms.Button
    Friend WithEvents txtProject As System.Windows.Forms.TextBox
    Friend WithEvents chkAdd As System.Windows.Forms.CheckBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents grdTime As Janus.Windows.GridEX.GridEX
    Friend WithEvents grdUsers As Janus.Windows.GridEX.GridEX
    Friend WithEvents UiPanelManager1 As Janus.Windows.UI.Dock.UIPanelManager
    Friend WithEvents uiPanelMain As Janus.Windows.UI.Dock.UIPanelGroup
    Friend WithEvents uiPanelTop As Janus.Windows.UI.Dock.UIPanelGroup
    Friend WithEvents uiPanelTasks As Janus.Windows.UI.Dock.UIPanel
    Friend WithEvents uiPanelTasksContainer As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents uiPanelAppointments As Janus.Windows.UI.Dock.UIPanel
    Friend WithEvents uiPanelAppointmentsContainer As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents uiPanelMiddle As Janus.Windows.UI.Dock.UIPanelGroup
    Friend WithEvents uiPanelFiles As Janus.Windows.UI.Dock.UIPanel
    Friend WithEvents uiPanelFilesContainer As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents uiPanelContacts As Janus.Windows.UI.Dock.UIPanel
    Friend WithEvents uiPanelContactsContainer As Janus.Windows.UI.Dock.UIPanelInnerContainer
    Friend WithEvents grdTask As Janus.Windows.GridEX.GridEX
    Private WithEvents toolBar1 As ToolBar
    Private WithEvents tlbPrev As ToolBarButton
    Private WithEvents tlbNext As ToolBarButton
    Private WithEvents tlbSep1 As ToolBarButton
    Private WithEvents tlbDelete As ToolBarButton
    Friend WithEvents schAppointment As Janus.Windows.Schedule.Schedule
    Friend WithEvents grdFiles As Janus.Windows.GridEX.GridEX
    Friend WithEvents grdContacts As Janus.Windows.GridEX.GridEX
End Class
