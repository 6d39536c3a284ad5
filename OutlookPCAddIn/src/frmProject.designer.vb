Partial Class frmProject
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProject))
        Dim grdTask_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim grdFiles_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim grdContacts_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim grdEmail_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim grdTime_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim grdUsers_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.mnuEmail = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NewEmailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveToProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShowFieldChooserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFiles = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NewStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenLatestFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveToProjectToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContact = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NewContactMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendEmailToolStripItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveToProjectToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShowFieldChooserToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTasks = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NewToolStripTaskMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenTaskToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAssignTasks = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLoadTasks = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveToProjectToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveTaskUpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveTaskDownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShowTaskOrderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowTaskFieldChooser = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.cmbStatus = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpStartDate = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.picGreen = New System.Windows.Forms.PictureBox()
        Me.btnRemoveitem = New System.Windows.Forms.Button()
        Me.btnAddItem = New System.Windows.Forms.Button()
        Me.lstSelectedTags = New System.Windows.Forms.ListBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lstAvailableTags = New System.Windows.Forms.ListBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.chkIsActive = New System.Windows.Forms.CheckBox()
        Me.txtDateCreated = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtLongDesc = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtProjectName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.picRed = New System.Windows.Forms.PictureBox()
        Me.picYellow = New System.Windows.Forms.PictureBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.uiPanelMain = New Janus.Windows.UI.Dock.UIPanelGroup()
        Me.uiPanelTop = New Janus.Windows.UI.Dock.UIPanelGroup()
        Me.uiPanelTasks = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPanelTasksContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.grdTask = New Janus.Windows.GridEX.GridEX()
        Me.uiPanelAppointments = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPanelAppointmentsContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.schAppointment = New Janus.Windows.Schedule.Schedule()
        Me.mnuAppointment = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenApptInOutlookItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenApptInOutlook = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DailyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WorkWeekToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WeeklyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MonthlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolBar1 = New System.Windows.Forms.ToolBar()
        Me.tlbPrev = New System.Windows.Forms.ToolBarButton()
        Me.tlbNext = New System.Windows.Forms.ToolBarButton()
        Me.tlbSep1 = New System.Windows.Forms.ToolBarButton()
        Me.tlbDelete = New System.Windows.Forms.ToolBarButton()
        Me.imgMain = New System.Windows.Forms.ImageList(Me.components)
        Me.uiPanelMiddle = New Janus.Windows.UI.Dock.UIPanelGroup()
        Me.uiPanelFiles = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPanelFilesContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.grdFiles = New Janus.Windows.GridEX.GridEX()
        Me.uiPanelContacts = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPanelContactsContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.grdContacts = New Janus.Windows.GridEX.GridEX()
        Me.uiPanelEmail = New Janus.Windows.UI.Dock.UIPanel()
        Me.uiPanelEmailContainer = New Janus.Windows.UI.Dock.UIPanelInnerContainer()
        Me.grdEmail = New Janus.Windows.GridEX.GridEX()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.grdTime = New Janus.Windows.GridEX.GridEX()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.grdUsers = New Janus.Windows.GridEX.GridEX()
        Me.bsAppointment = New System.Windows.Forms.BindingSource(Me.components)
        Me.UiPanelManager1 = New Janus.Windows.UI.Dock.UIPanelManager(Me.components)
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.mnuEmail.SuspendLayout()
        Me.mnuFiles.SuspendLayout()
        Me.mnuContact.SuspendLayout()
        Me.mnuTasks.SuspendLayout()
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
        Me.mnuAppointment.SuspendLayout()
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
        CType(Me.uiPanelEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uiPanelEmail.SuspendLayout()
        Me.uiPanelEmailContainer.SuspendLayout()
        CType(Me.grdEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.grdTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.grdUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsAppointment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiPanelManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnuEmail
        '
        Me.mnuEmail.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewEmailToolStripMenuItem, Me.OpenToolStripMenuItem, Me.ToolStripMenuItem2, Me.DeleteToolStripMenuItem, Me.ToolStripMenuItem1, Me.MoveToProjectToolStripMenuItem, Me.ToolStripMenuItem13, Me.ShowFieldChooserToolStripMenuItem})
        Me.mnuEmail.Name = "mnuEmail"
        Me.mnuEmail.Size = New System.Drawing.Size(180, 132)
        '
        'NewEmailToolStripMenuItem
        '
        Me.NewEmailToolStripMenuItem.Name = "NewEmailToolStripMenuItem"
        Me.NewEmailToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.NewEmailToolStripMenuItem.Text = "&New"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(176, 6)
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.DeleteToolStripMenuItem.Text = "&Delete"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(176, 6)
        '
        'MoveToProjectToolStripMenuItem
        '
        Me.MoveToProjectToolStripMenuItem.Name = "MoveToProjectToolStripMenuItem"
        Me.MoveToProjectToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.MoveToProjectToolStripMenuItem.Text = "&Move to Project"
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(176, 6)
        '
        'ShowFieldChooserToolStripMenuItem
        '
        Me.ShowFieldChooserToolStripMenuItem.Name = "ShowFieldChooserToolStripMenuItem"
        Me.ShowFieldChooserToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.ShowFieldChooserToolStripMenuItem.Text = "Show Field Chooser"
        '
        'mnuFiles
        '
        Me.mnuFiles.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewStripMenuItem, Me.OpenToolStripMenuItem2, Me.ToolStripMenuItem5, Me.OpenLatestFileToolStripMenuItem, Me.ToolStripSeparator5, Me.DeleteToolStripMenuItem2, Me.ToolStripMenuItem6, Me.MoveToProjectToolStripMenuItem2})
        Me.mnuFiles.Name = "mnuFiles"
        Me.mnuFiles.Size = New System.Drawing.Size(162, 132)
        '
        'NewStripMenuItem
        '
        Me.NewStripMenuItem.Name = "NewStripMenuItem"
        Me.NewStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.NewStripMenuItem.Text = "&New"
        '
        'OpenToolStripMenuItem2
        '
        Me.OpenToolStripMenuItem2.Name = "OpenToolStripMenuItem2"
        Me.OpenToolStripMenuItem2.Size = New System.Drawing.Size(161, 22)
        Me.OpenToolStripMenuItem2.Text = "&Open"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(158, 6)
        '
        'OpenLatestFileToolStripMenuItem
        '
        Me.OpenLatestFileToolStripMenuItem.Name = "OpenLatestFileToolStripMenuItem"
        Me.OpenLatestFileToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.OpenLatestFileToolStripMenuItem.Text = "Open &File"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(158, 6)
        '
        'DeleteToolStripMenuItem2
        '
        Me.DeleteToolStripMenuItem2.Name = "DeleteToolStripMenuItem2"
        Me.DeleteToolStripMenuItem2.Size = New System.Drawing.Size(161, 22)
        Me.DeleteToolStripMenuItem2.Text = "&Delete"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(158, 6)
        '
        'MoveToProjectToolStripMenuItem2
        '
        Me.MoveToProjectToolStripMenuItem2.Name = "MoveToProjectToolStripMenuItem2"
        Me.MoveToProjectToolStripMenuItem2.Size = New System.Drawing.Size(161, 22)
        Me.MoveToProjectToolStripMenuItem2.Text = "&Move to Project"
        '
        'mnuContact
        '
        Me.mnuContact.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewContactMenuItem, Me.OpenToolStripMenuItem3, Me.SendEmailToolStripItem, Me.ToolStripSeparator1, Me.DeleteToolStripMenuItem3, Me.ToolStripMenuItem7, Me.MoveToProjectToolStripMenuItem3, Me.ToolStripMenuItem14, Me.ShowFieldChooserToolStripMenuItem1})
        Me.mnuContact.Name = "mnuContact"
        Me.mnuContact.Size = New System.Drawing.Size(191, 154)
        '
        'NewContactMenuItem
        '
        Me.NewContactMenuItem.Name = "NewContactMenuItem"
        Me.NewContactMenuItem.Size = New System.Drawing.Size(190, 22)
        Me.NewContactMenuItem.Text = "&New"
        '
        'OpenToolStripMenuItem3
        '
        Me.OpenToolStripMenuItem3.Name = "OpenToolStripMenuItem3"
        Me.OpenToolStripMenuItem3.Size = New System.Drawing.Size(190, 22)
        Me.OpenToolStripMenuItem3.Text = "&Open"
        '
        'SendEmailToolStripItem
        '
        Me.SendEmailToolStripItem.Name = "SendEmailToolStripItem"
        Me.SendEmailToolStripItem.Size = New System.Drawing.Size(190, 22)
        Me.SendEmailToolStripItem.Text = "&Send Email to Contact"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(187, 6)
        '
        'DeleteToolStripMenuItem3
        '
        Me.DeleteToolStripMenuItem3.Name = "DeleteToolStripMenuItem3"
        Me.DeleteToolStripMenuItem3.Size = New System.Drawing.Size(190, 22)
        Me.DeleteToolStripMenuItem3.Text = "&Delete"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(187, 6)
        '
        'MoveToProjectToolStripMenuItem3
        '
        Me.MoveToProjectToolStripMenuItem3.Name = "MoveToProjectToolStripMenuItem3"
        Me.MoveToProjectToolStripMenuItem3.Size = New System.Drawing.Size(190, 22)
        Me.MoveToProjectToolStripMenuItem3.Text = "&Move to Project"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(187, 6)
        '
        'ShowFieldChooserToolStripMenuItem1
        '
        Me.ShowFieldChooserToolStripMenuItem1.Name = "ShowFieldChooserToolStripMenuItem1"
        Me.ShowFieldChooserToolStripMenuItem1.Size = New System.Drawing.Size(190, 22)
        Me.ShowFieldChooserToolStripMenuItem1.Text = "&Show Field Chooser"
        '
        'mnuTasks
        '
        Me.mnuTasks.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripTaskMenu, Me.OpenToolStripMenuItem1, Me.ToolStripMenuItem3, Me.OpenTaskToolStripMenuItem, Me.mnuAssignTasks, Me.mnuLoadTasks, Me.ToolStripSeparator4, Me.DeleteToolStripMenuItem1, Me.ToolStripMenuItem4, Me.MoveToProjectToolStripMenuItem1, Me.ToolStripMenuItem12, Me.ToolStripMenuItem15, Me.ShowTaskFieldChooser})
        Me.mnuTasks.Name = "mnuTasks"
        Me.mnuTasks.Size = New System.Drawing.Size(194, 226)
        '
        'NewToolStripTaskMenu
        '
        Me.NewToolStripTaskMenu.Name = "NewToolStripTaskMenu"
        Me.NewToolStripTaskMenu.Size = New System.Drawing.Size(193, 22)
        Me.NewToolStripTaskMenu.Text = "&New"
        '
        'OpenToolStripMenuItem1
        '
        Me.OpenToolStripMenuItem1.Name = "OpenToolStripMenuItem1"
        Me.OpenToolStripMenuItem1.Size = New System.Drawing.Size(193, 22)
        Me.OpenToolStripMenuItem1.Text = "Open"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(190, 6)
        '
        'OpenTaskToolStripMenuItem
        '
        Me.OpenTaskToolStripMenuItem.Name = "OpenTaskToolStripMenuItem"
        Me.OpenTaskToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.OpenTaskToolStripMenuItem.Text = "Open Task in &Outlook"
        '
        'mnuAssignTasks
        '
        Me.mnuAssignTasks.Name = "mnuAssignTasks"
        Me.mnuAssignTasks.Size = New System.Drawing.Size(193, 22)
        Me.mnuAssignTasks.Text = "&Assign Tasks"
        '
        'mnuLoadTasks
        '
        Me.mnuLoadTasks.Name = "mnuLoadTasks"
        Me.mnuLoadTasks.Size = New System.Drawing.Size(193, 22)
        Me.mnuLoadTasks.Text = "&Load Predefined Tasks"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(190, 6)
        '
        'DeleteToolStripMenuItem1
        '
        Me.DeleteToolStripMenuItem1.Name = "DeleteToolStripMenuItem1"
        Me.DeleteToolStripMenuItem1.Size = New System.Drawing.Size(193, 22)
        Me.DeleteToolStripMenuItem1.Text = "&Delete"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(190, 6)
        '
        'MoveToProjectToolStripMenuItem1
        '
        Me.MoveToProjectToolStripMenuItem1.Name = "MoveToProjectToolStripMenuItem1"
        Me.MoveToProjectToolStripMenuItem1.Size = New System.Drawing.Size(193, 22)
        Me.MoveToProjectToolStripMenuItem1.Text = "&Move to Project"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(190, 6)
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MoveTaskUpToolStripMenuItem, Me.MoveTaskDownToolStripMenuItem, Me.ToolStripMenuItem16, Me.ShowTaskOrderToolStripMenuItem})
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Size = New System.Drawing.Size(193, 22)
        Me.ToolStripMenuItem15.Text = "Task Order"
        '
        'MoveTaskUpToolStripMenuItem
        '
        Me.MoveTaskUpToolStripMenuItem.Name = "MoveTaskUpToolStripMenuItem"
        Me.MoveTaskUpToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.MoveTaskUpToolStripMenuItem.Text = "Move Task Up"
        '
        'MoveTaskDownToolStripMenuItem
        '
        Me.MoveTaskDownToolStripMenuItem.Name = "MoveTaskDownToolStripMenuItem"
        Me.MoveTaskDownToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.MoveTaskDownToolStripMenuItem.Text = "Move Task Down"
        '
        'ToolStripMenuItem16
        '
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        Me.ToolStripMenuItem16.Size = New System.Drawing.Size(164, 6)
        '
        'ShowTaskOrderToolStripMenuItem
        '
        Me.ShowTaskOrderToolStripMenuItem.Name = "ShowTaskOrderToolStripMenuItem"
        Me.ShowTaskOrderToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.ShowTaskOrderToolStripMenuItem.Text = "Show Task Order"
        '
        'ShowTaskFieldChooser
        '
        Me.ShowTaskFieldChooser.Name = "ShowTaskFieldChooser"
        Me.ShowTaskFieldChooser.Size = New System.Drawing.Size(193, 22)
        Me.ShowTaskFieldChooser.Text = "Show Field Chooser"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(548, 516)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.cmbStatus)
        Me.TabPage1.Controls.Add(Me.Label8)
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
        Me.TabPage1.Size = New System.Drawing.Size(540, 490)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Project Information"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'cmbStatus
        '
        Me.cmbStatus.DisplayMember = "ProjectStatusID"
        Me.cmbStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStatus.FormattingEnabled = True
        Me.cmbStatus.Location = New System.Drawing.Point(320, 147)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.Size = New System.Drawing.Size(131, 21)
        Me.cmbStatus.TabIndex = 12
        Me.cmbStatus.ValueMember = "ProjectStatusID"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(255, 151)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(42, 13)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Status:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 179)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(55, 13)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "End Date:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 152)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Start Date:"
        '
        'dtpEndDate
        '
        Me.dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpEndDate.Location = New System.Drawing.Point(116, 175)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.ShowCheckBox = True
        Me.dtpEndDate.Size = New System.Drawing.Size(123, 21)
        Me.dtpEndDate.TabIndex = 10
        '
        'dtpStartDate
        '
        Me.dtpStartDate.CustomFormat = ""
        Me.dtpStartDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpStartDate.Location = New System.Drawing.Point(116, 148)
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.ShowCheckBox = True
        Me.dtpStartDate.Size = New System.Drawing.Size(123, 21)
        Me.dtpStartDate.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(178, 343)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(180, 13)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "(Double click image to change state)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 343)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 13)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Project State:"
        '
        'picGreen
        '
        Me.picGreen.Image = CType(resources.GetObject("picGreen.Image"), System.Drawing.Image)
        Me.picGreen.Location = New System.Drawing.Point(116, 342)
        Me.picGreen.Name = "picGreen"
        Me.picGreen.Size = New System.Drawing.Size(47, 119)
        Me.picGreen.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picGreen.TabIndex = 13
        Me.picGreen.TabStop = False
        '
        'btnRemoveitem
        '
        Me.btnRemoveitem.Location = New System.Drawing.Point(255, 281)
        Me.btnRemoveitem.Name = "btnRemoveitem"
        Me.btnRemoveitem.Size = New System.Drawing.Size(37, 23)
        Me.btnRemoveitem.TabIndex = 17
        Me.btnRemoveitem.Text = "<<"
        Me.btnRemoveitem.UseVisualStyleBackColor = True
        '
        'btnAddItem
        '
        Me.btnAddItem.Location = New System.Drawing.Point(255, 252)
        Me.btnAddItem.Name = "btnAddItem"
        Me.btnAddItem.Size = New System.Drawing.Size(37, 23)
        Me.btnAddItem.TabIndex = 16
        Me.btnAddItem.Text = ">>"
        Me.btnAddItem.UseVisualStyleBackColor = True
        '
        'lstSelectedTags
        '
        Me.lstSelectedTags.FormattingEnabled = True
        Me.lstSelectedTags.Location = New System.Drawing.Point(320, 241)
        Me.lstSelectedTags.Name = "lstSelectedTags"
        Me.lstSelectedTags.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstSelectedTags.Size = New System.Drawing.Size(131, 95)
        Me.lstSelectedTags.TabIndex = 19
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(317, 222)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(74, 13)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Selected Tags"
        '
        'lstAvailableTags
        '
        Me.lstAvailableTags.FormattingEnabled = True
        Me.lstAvailableTags.Location = New System.Drawing.Point(116, 241)
        Me.lstAvailableTags.Name = "lstAvailableTags"
        Me.lstAvailableTags.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstAvailableTags.Size = New System.Drawing.Size(123, 95)
        Me.lstAvailableTags.TabIndex = 15
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 241)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(80, 13)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "Available Tags:"
        '
        'chkIsActive
        '
        Me.chkIsActive.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIsActive.Location = New System.Drawing.Point(6, 206)
        Me.chkIsActive.Name = "chkIsActive"
        Me.chkIsActive.Size = New System.Drawing.Size(124, 29)
        Me.chkIsActive.TabIndex = 13
        Me.chkIsActive.Text = "Active:"
        Me.chkIsActive.UseVisualStyleBackColor = True
        '
        'txtDateCreated
        '
        Me.txtDateCreated.Enabled = False
        Me.txtDateCreated.Location = New System.Drawing.Point(116, 120)
        Me.txtDateCreated.MaxLength = 50
        Me.txtDateCreated.Name = "txtDateCreated"
        Me.txtDateCreated.Size = New System.Drawing.Size(278, 21)
        Me.txtDateCreated.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 123)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Date Created:"
        '
        'txtLongDesc
        '
        Me.txtLongDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLongDesc.Location = New System.Drawing.Point(116, 42)
        Me.txtLongDesc.MaxLength = 0
        Me.txtLongDesc.Multiline = True
        Me.txtLongDesc.Name = "txtLongDesc"
        Me.txtLongDesc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtLongDesc.Size = New System.Drawing.Size(416, 72)
        Me.txtLongDesc.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Project Notes:"
        '
        'txtProjectName
        '
        Me.txtProjectName.Location = New System.Drawing.Point(116, 15)
        Me.txtProjectName.MaxLength = 50
        Me.txtProjectName.Name = "txtProjectName"
        Me.txtProjectName.Size = New System.Drawing.Size(278, 21)
        Me.txtProjectName.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Short Project Name:"
        '
        'picRed
        '
        Me.picRed.Image = CType(resources.GetObject("picRed.Image"), System.Drawing.Image)
        Me.picRed.Location = New System.Drawing.Point(116, 342)
        Me.picRed.Name = "picRed"
        Me.picRed.Size = New System.Drawing.Size(47, 119)
        Me.picRed.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picRed.TabIndex = 16
        Me.picRed.TabStop = False
        Me.picRed.Visible = False
        '
        'picYellow
        '
        Me.picYellow.Image = CType(resources.GetObject("picYellow.Image"), System.Drawing.Image)
        Me.picYellow.Location = New System.Drawing.Point(116, 342)
        Me.picYellow.Name = "picYellow"
        Me.picYellow.Size = New System.Drawing.Size(47, 119)
        Me.picYellow.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picYellow.TabIndex = 15
        Me.picYellow.TabStop = False
        Me.picYellow.Visible = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.uiPanelMain)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(540, 490)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Project Details"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'uiPanelMain
        '
        Me.uiPanelMain.CaptionVisible = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uiPanelMain.Location = New System.Drawing.Point(6, 6)
        Me.uiPanelMain.Name = "uiPanelMain"
        Me.uiPanelMain.Size = New System.Drawing.Size(528, 478)
        Me.uiPanelMain.TabIndex = 4
        Me.uiPanelMain.Text = "Panel 0"
        '
        'uiPanelTop
        '
        Me.uiPanelTop.CaptionVisible = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uiPanelTop.GroupStyle = Janus.Windows.UI.Dock.PanelGroupStyle.Tab
        Me.uiPanelTop.Location = New System.Drawing.Point(0, 0)
        Me.uiPanelTop.Name = "uiPanelTop"
        Me.uiPanelTop.Size = New System.Drawing.Size(528, 157)
        Me.uiPanelTop.TabIndex = 4
        Me.uiPanelTop.Text = "Panel 0"
        '
        'uiPanelTasks
        '
        Me.uiPanelTasks.InnerContainer = Me.uiPanelTasksContainer
        Me.uiPanelTasks.Location = New System.Drawing.Point(0, 0)
        Me.uiPanelTasks.Name = "uiPanelTasks"
        Me.uiPanelTasks.Size = New System.Drawing.Size(261, 157)
        Me.uiPanelTasks.TabIndex = 4
        Me.uiPanelTasks.Text = "Tasks"
        '
        'uiPanelTasksContainer
        '
        Me.uiPanelTasksContainer.Controls.Add(Me.grdTask)
        Me.uiPanelTasksContainer.Location = New System.Drawing.Point(1, 23)
        Me.uiPanelTasksContainer.Name = "uiPanelTasksContainer"
        Me.uiPanelTasksContainer.Size = New System.Drawing.Size(259, 133)
        Me.uiPanelTasksContainer.TabIndex = 0
        '
        'grdTask
        '
        Me.grdTask.AllowDrop = True
        Me.grdTask.ColumnAutoResize = True
        Me.grdTask.ContextMenuStrip = Me.mnuTasks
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
        Me.grdTask.Size = New System.Drawing.Size(259, 133)
        Me.grdTask.TabIndex = 25
        '
        'uiPanelAppointments
        '
        Me.uiPanelAppointments.InnerContainer = Me.uiPanelAppointmentsContainer
        Me.uiPanelAppointments.Location = New System.Drawing.Point(265, 0)
        Me.uiPanelAppointments.Name = "uiPanelAppointments"
        Me.uiPanelAppointments.Size = New System.Drawing.Size(263, 157)
        Me.uiPanelAppointments.TabIndex = 4
        Me.uiPanelAppointments.Text = "Appointments"
        '
        'uiPanelAppointmentsContainer
        '
        Me.uiPanelAppointmentsContainer.Controls.Add(Me.schAppointment)
        Me.uiPanelAppointmentsContainer.Controls.Add(Me.toolBar1)
        Me.uiPanelAppointmentsContainer.Location = New System.Drawing.Point(1, 23)
        Me.uiPanelAppointmentsContainer.Name = "uiPanelAppointmentsContainer"
        Me.uiPanelAppointmentsContainer.Size = New System.Drawing.Size(261, 133)
        Me.uiPanelAppointmentsContainer.TabIndex = 0
        '
        'schAppointment
        '
        Me.schAppointment.AddNewMode = Janus.Windows.Schedule.AddNewMode.DoubleClick
        Me.schAppointment.AllowDelete = False
        Me.schAppointment.AllowEdit = False
        Me.schAppointment.ContextMenuStrip = Me.mnuAppointment
        Me.schAppointment.Date = New Date(2009, 3, 1, 0, 0, 0, 0)
        Me.schAppointment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.schAppointment.FirstVisibleTime = System.TimeSpan.Parse("00:00:00")
        Me.schAppointment.HideSelection = Janus.Windows.Schedule.HideSelection.Never
        Me.schAppointment.Location = New System.Drawing.Point(0, 28)
        Me.schAppointment.MultiSelect = False
        Me.schAppointment.Name = "schAppointment"
        Me.schAppointment.Size = New System.Drawing.Size(261, 105)
        Me.schAppointment.TabIndex = 21
        Me.schAppointment.VerticalScrollPosition = 52
        Me.schAppointment.View = Janus.Windows.Schedule.ScheduleView.WorkWeek
        '
        'mnuAppointment
        '
        Me.mnuAppointment.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem8, Me.ToolStripMenuItem9, Me.ToolStripSeparator2, Me.OpenApptInOutlookItem, Me.OpenApptInOutlook, Me.ToolStripMenuItem10, Me.ToolStripSeparator3, Me.ToolStripMenuItem11, Me.ViewToolStripMenuItem})
        Me.mnuAppointment.Name = "mnuTasks"
        Me.mnuAppointment.Size = New System.Drawing.Size(191, 154)
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(190, 22)
        Me.ToolStripMenuItem8.Text = "&New"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(190, 22)
        Me.ToolStripMenuItem9.Text = "Open"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(187, 6)
        '
        'OpenApptInOutlookItem
        '
        Me.OpenApptInOutlookItem.Name = "OpenApptInOutlookItem"
        Me.OpenApptInOutlookItem.Size = New System.Drawing.Size(190, 22)
        Me.OpenApptInOutlookItem.Text = "Open Appt In Outlook"
        '
        'OpenApptInOutlook
        '
        Me.OpenApptInOutlook.Name = "OpenApptInOutlook"
        Me.OpenApptInOutlook.Size = New System.Drawing.Size(187, 6)
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(190, 22)
        Me.ToolStripMenuItem10.Text = "&Delete"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(187, 6)
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(190, 22)
        Me.ToolStripMenuItem11.Text = "&Move to Project"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DailyToolStripMenuItem, Me.WorkWeekToolStripMenuItem, Me.WeeklyToolStripMenuItem, Me.MonthlyToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(190, 22)
        Me.ViewToolStripMenuItem.Text = "&View"
        '
        'DailyToolStripMenuItem
        '
        Me.DailyToolStripMenuItem.Name = "DailyToolStripMenuItem"
        Me.DailyToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.DailyToolStripMenuItem.Text = "&Daily"
        '
        'WorkWeekToolStripMenuItem
        '
        Me.WorkWeekToolStripMenuItem.Name = "WorkWeekToolStripMenuItem"
        Me.WorkWeekToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.WorkWeekToolStripMenuItem.Text = "&Work Week"
        '
        'WeeklyToolStripMenuItem
        '
        Me.WeeklyToolStripMenuItem.Name = "WeeklyToolStripMenuItem"
        Me.WeeklyToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.WeeklyToolStripMenuItem.Text = "W&eekly"
        '
        'MonthlyToolStripMenuItem
        '
        Me.MonthlyToolStripMenuItem.Name = "MonthlyToolStripMenuItem"
        Me.MonthlyToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.MonthlyToolStripMenuItem.Text = "&Monthly"
        '
        'toolBar1
        '
        Me.toolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tlbPrev, Me.tlbNext, Me.tlbSep1, Me.tlbDelete})
        Me.toolBar1.DropDownArrows = True
        Me.toolBar1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.toolBar1.ImageList = Me.imgMain
        Me.toolBar1.Location = New System.Drawing.Point(0, 0)
        Me.toolBar1.Name = "toolBar1"
        Me.toolBar1.ShowToolTips = True
        Me.toolBar1.Size = New System.Drawing.Size(261, 28)
        Me.toolBar1.TabIndex = 20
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
        'imgMain
        '
        Me.imgMain.ImageStream = CType(resources.GetObject("imgMain.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgMain.TransparentColor = System.Drawing.Color.Transparent
        Me.imgMain.Images.SetKeyName(0, "")
        Me.imgMain.Images.SetKeyName(1, "")
        Me.imgMain.Images.SetKeyName(2, "")
        Me.imgMain.Images.SetKeyName(3, "")
        Me.imgMain.Images.SetKeyName(4, "")
        Me.imgMain.Images.SetKeyName(5, "")
        Me.imgMain.Images.SetKeyName(6, "")
        Me.imgMain.Images.SetKeyName(7, "")
        Me.imgMain.Images.SetKeyName(8, "")
        Me.imgMain.Images.SetKeyName(9, "")
        Me.imgMain.Images.SetKeyName(10, "")
        Me.imgMain.Images.SetKeyName(11, "")
        Me.imgMain.Images.SetKeyName(12, "")
        '
        'uiPanelMiddle
        '
        Me.uiPanelMiddle.CaptionVisible = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uiPanelMiddle.GroupStyle = Janus.Windows.UI.Dock.PanelGroupStyle.Tab
        Me.uiPanelMiddle.Location = New System.Drawing.Point(0, 161)
        Me.uiPanelMiddle.Name = "uiPanelMiddle"
        Me.uiPanelMiddle.Size = New System.Drawing.Size(528, 157)
        Me.uiPanelMiddle.TabIndex = 4
        Me.uiPanelMiddle.Text = "Panel 0"
        '
        'uiPanelFiles
        '
        Me.uiPanelFiles.InnerContainer = Me.uiPanelFilesContainer
        Me.uiPanelFiles.Location = New System.Drawing.Point(0, 0)
        Me.uiPanelFiles.Name = "uiPanelFiles"
        Me.uiPanelFiles.Size = New System.Drawing.Size(261, 157)
        Me.uiPanelFiles.TabIndex = 4
        Me.uiPanelFiles.Text = "Files"
        '
        'uiPanelFilesContainer
        '
        Me.uiPanelFilesContainer.Controls.Add(Me.grdFiles)
        Me.uiPanelFilesContainer.Location = New System.Drawing.Point(1, 23)
        Me.uiPanelFilesContainer.Name = "uiPanelFilesContainer"
        Me.uiPanelFilesContainer.Size = New System.Drawing.Size(259, 133)
        Me.uiPanelFilesContainer.TabIndex = 0
        '
        'grdFiles
        '
        Me.grdFiles.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.grdFiles.ColumnAutoResize = True
        Me.grdFiles.ContextMenuStrip = Me.mnuFiles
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
        Me.grdFiles.Size = New System.Drawing.Size(259, 133)
        Me.grdFiles.TabIndex = 36
        '
        'uiPanelContacts
        '
        Me.uiPanelContacts.InnerContainer = Me.uiPanelContactsContainer
        Me.uiPanelContacts.Location = New System.Drawing.Point(265, 0)
        Me.uiPanelContacts.Name = "uiPanelContacts"
        Me.uiPanelContacts.Size = New System.Drawing.Size(263, 157)
        Me.uiPanelContacts.TabIndex = 4
        Me.uiPanelContacts.Text = "Contacts"
        '
        'uiPanelContactsContainer
        '
        Me.uiPanelContactsContainer.Controls.Add(Me.grdContacts)
        Me.uiPanelContactsContainer.Location = New System.Drawing.Point(1, 23)
        Me.uiPanelContactsContainer.Name = "uiPanelContactsContainer"
        Me.uiPanelContactsContainer.Size = New System.Drawing.Size(261, 133)
        Me.uiPanelContactsContainer.TabIndex = 0
        '
        'grdContacts
        '
        Me.grdContacts.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.grdContacts.ColumnAutoResize = True
        Me.grdContacts.ContextMenuStrip = Me.mnuContact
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
        Me.grdContacts.Size = New System.Drawing.Size(261, 133)
        Me.grdContacts.TabIndex = 37
        '
        'uiPanelEmail
        '
        Me.uiPanelEmail.AutoHideButtonVisible = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uiPanelEmail.CloseButtonVisible = Janus.Windows.UI.InheritableBoolean.[False]
        Me.uiPanelEmail.InnerContainer = Me.uiPanelEmailContainer
        Me.uiPanelEmail.Location = New System.Drawing.Point(0, 322)
        Me.uiPanelEmail.Name = "uiPanelEmail"
        Me.uiPanelEmail.Size = New System.Drawing.Size(528, 156)
        Me.uiPanelEmail.TabIndex = 4
        Me.uiPanelEmail.Text = "Emails"
        '
        'uiPanelEmailContainer
        '
        Me.uiPanelEmailContainer.Controls.Add(Me.grdEmail)
        Me.uiPanelEmailContainer.Location = New System.Drawing.Point(1, 23)
        Me.uiPanelEmailContainer.Name = "uiPanelEmailContainer"
        Me.uiPanelEmailContainer.Size = New System.Drawing.Size(526, 132)
        Me.uiPanelEmailContainer.TabIndex = 0
        '
        'grdEmail
        '
        Me.grdEmail.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.grdEmail.ColumnAutoResize = True
        Me.grdEmail.ContextMenuStrip = Me.mnuEmail
        Me.grdEmail.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        grdEmail_DesignTimeLayout.LayoutString = resources.GetString("grdEmail_DesignTimeLayout.LayoutString")
        Me.grdEmail.DesignTimeLayout = grdEmail_DesignTimeLayout
        Me.grdEmail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdEmail.EmptyRows = True
        Me.grdEmail.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.grdEmail.GroupByBoxVisible = False
        Me.grdEmail.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightInactive
        Me.grdEmail.Location = New System.Drawing.Point(0, 0)
        Me.grdEmail.Name = "grdEmail"
        Me.grdEmail.SaveSettings = True
        Me.grdEmail.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.grdEmail.SettingsKey = "grdEmail"
        Me.grdEmail.Size = New System.Drawing.Size(526, 132)
        Me.grdEmail.TabIndex = 38
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.grdTime)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(540, 490)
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
        Me.grdTime.EnterKeyBehavior = Janus.Windows.GridEX.EnterKeyBehavior.NextCell
        Me.grdTime.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdTime.GroupByBoxVisible = False
        Me.grdTime.Location = New System.Drawing.Point(3, 3)
        Me.grdTime.Name = "grdTime"
        Me.grdTime.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.grdTime.Size = New System.Drawing.Size(534, 484)
        Me.grdTime.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.grdUsers)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(540, 490)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Users"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'grdUsers
        '
        Me.grdUsers.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.grdUsers.ColumnAutoResize = True
        grdUsers_DesignTimeLayout.LayoutString = resources.GetString("grdUsers_DesignTimeLayout.LayoutString")
        Me.grdUsers.DesignTimeLayout = grdUsers_DesignTimeLayout
        Me.grdUsers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdUsers.EmptyRows = True
        Me.grdUsers.EnterKeyBehavior = Janus.Windows.GridEX.EnterKeyBehavior.NextRowFirstCell
        Me.grdUsers.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdUsers.GroupByBoxVisible = False
        Me.grdUsers.Location = New System.Drawing.Point(3, 3)
        Me.grdUsers.Name = "grdUsers"
        Me.grdUsers.RowHeaders = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.grdUsers.Size = New System.Drawing.Size(534, 484)
        Me.grdUsers.TabIndex = 1
        Me.grdUsers.TabKeyBehavior = Janus.Windows.GridEX.TabKeyBehavior.ChangeCells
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
        Me.uiPanelEmail.Id = New System.Guid("d7dba0b4-bde1-444f-90ff-2e39f714ae54")
        Me.uiPanelMain.Panels.Add(Me.uiPanelEmail)
        Me.UiPanelManager1.Panels.Add(Me.uiPanelMain)
        Me.UiPanelManager1.BeginPanelInfo()
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("a20702d3-3adf-499f-8809-0c4b48a7fb44"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, Janus.Windows.UI.Dock.PanelDockStyle.Fill, True, New System.Drawing.Size(528, 478), True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("469dfaae-62d4-405e-8584-948fdbc63570"), New System.Guid("a20702d3-3adf-499f-8809-0c4b48a7fb44"), Janus.Windows.UI.Dock.PanelGroupStyle.Tab, True, 256, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("5eed945f-79b0-4355-b310-087625c92dab"), New System.Guid("469dfaae-62d4-405e-8584-948fdbc63570"), 261, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("a0efc2b0-97d2-4b7b-bf91-05b27dedb9dd"), New System.Guid("469dfaae-62d4-405e-8584-948fdbc63570"), 263, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("ed1efff1-39c1-4e15-af14-7432402c6ab8"), New System.Guid("a20702d3-3adf-499f-8809-0c4b48a7fb44"), Janus.Windows.UI.Dock.PanelGroupStyle.Tab, True, 256, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("66d82c1b-e435-4a7e-95d9-9d21d16fb2c6"), New System.Guid("ed1efff1-39c1-4e15-af14-7432402c6ab8"), 261, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("2a198029-3706-407b-bee2-58f09961fee0"), New System.Guid("ed1efff1-39c1-4e15-af14-7432402c6ab8"), 263, True)
        Me.UiPanelManager1.AddDockPanelInfo(New System.Guid("d7dba0b4-bde1-444f-90ff-2e39f714ae54"), New System.Guid("a20702d3-3adf-499f-8809-0c4b48a7fb44"), 256, True)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("20d74355-1edd-4c36-80d4-09d83799c6ef"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("40582d41-84d4-461a-9a94-6e2fc720b2bb"), Janus.Windows.UI.Dock.PanelGroupStyle.Tab, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("c4e25984-dbd3-4824-a358-0e9f1f692f42"), Janus.Windows.UI.Dock.PanelGroupStyle.Tab, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("6eef72d3-5232-44ee-966d-3160ac72c754"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("a2a0042f-236d-4bbc-b7d3-021424b38ed4"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("f5e68ed0-5f7f-4e8a-a298-6105a2d01731"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("67fa48b0-e301-4f4b-9838-deb651b2415e"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("72efb744-7f4e-434d-a9a8-65f91f200852"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("a20702d3-3adf-499f-8809-0c4b48a7fb44"), Janus.Windows.UI.Dock.PanelGroupStyle.HorizontalTiles, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("469dfaae-62d4-405e-8584-948fdbc63570"), Janus.Windows.UI.Dock.PanelGroupStyle.Tab, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("5eed945f-79b0-4355-b310-087625c92dab"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("a0efc2b0-97d2-4b7b-bf91-05b27dedb9dd"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("ed1efff1-39c1-4e15-af14-7432402c6ab8"), Janus.Windows.UI.Dock.PanelGroupStyle.Tab, True, New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("66d82c1b-e435-4a7e-95d9-9d21d16fb2c6"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("2a198029-3706-407b-bee2-58f09961fee0"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.AddFloatingPanelInfo(New System.Guid("d7dba0b4-bde1-444f-90ff-2e39f714ae54"), New System.Drawing.Point(-1, -1), New System.Drawing.Size(-1, -1), False)
        Me.UiPanelManager1.EndPanelInfo()
        '
        'frmProject
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(554, 522)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.Name = "frmProject"
        Me.Text = "Project Information"
        Me.mnuEmail.ResumeLayout(False)
        Me.mnuFiles.ResumeLayout(False)
        Me.mnuContact.ResumeLayout(False)
        Me.mnuTasks.ResumeLayout(False)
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
        Me.grdTask.LoadComponentSettings()
        CType(Me.grdTask, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uiPanelAppointments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanelAppointments.ResumeLayout(False)
        Me.uiPanelAppointmentsContainer.ResumeLayout(False)
        Me.uiPanelAppointmentsContainer.PerformLayout()
        CType(Me.schAppointment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuAppointment.ResumeLayout(False)
        CType(Me.uiPanelMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanelMiddle.ResumeLayout(False)
        CType(Me.uiPanelFiles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanelFiles.ResumeLayout(False)
        Me.uiPanelFilesContainer.ResumeLayout(False)
        Me.grdFiles.LoadComponentSettings()
        CType(Me.grdFiles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uiPanelContacts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanelContacts.ResumeLayout(False)
        Me.uiPanelContactsContainer.ResumeLayout(False)
        Me.grdContacts.LoadComponentSettings()
        CType(Me.grdContacts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uiPanelEmail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uiPanelEmail.ResumeLayout(False)
        Me.uiPanelEmailContainer.ResumeLayout(False)
        Me.grdEmail.LoadComponentSettings()
        CType(Me.grdEmail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.grdTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.grdUsers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsAppointment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiPanelManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
