''' <summary>
''' The pane keeps the project tree in tvwProject on the left and hosts at most one frmProject, as a
''' borderless child form, in uiPanel2Container on the right; most handlers reach that detail form
''' by casting uiPanel2Container.Controls(0). Tree node names hold project ids as text, with "0" for
''' the Current Projects root and "-1" for the Archived Projects root, and the same two values serve
''' as ParentProjectID for top-level projects in tblProject.
''' </summary>
Public Class frmProjectOverview
    'This form manages the various levels of project.

    Private mb_IsLoading As Boolean = False
    ''' <summary>
    ''' mb_StopLoad, when True, makes tvwProjects_AfterSelect skip loading the detail panel.
    ''' Drag-and-drop and the move up/down handlers raise it while they change SelectedNode, so
    ''' hovered or briefly selected nodes don't each load a project; mb_IsLoading likewise stops the
    ''' expand and collapse handlers from writing to the database during form load.
    ''' </summary>
    Private mb_StopLoad As Boolean = False

    ''' <summary>
    ''' Opens frmNewProject with the selected node as the proposed parent and, when the dialog
    ''' returns OK, mirrors the new project in the tree under that parent. No database call happens
    ''' here; the new node takes the TreeView's default image index 0 and is appended after its
    ''' siblings.
    ''' </summary>
    Private Sub CreateNewProject()
        'click on the top level task, to create the whole project.
        'get the new project name from the user
        Try

            Dim ofrm As New frmNewProject
            ' With nothing selected the parent stays 0, the name of the Current Projects root; a
            ' selected root gives 0 or -1, and a selected project gives its own id, so the new
            ' project becomes its child.
            ofrm.iParentProjectID = 0
            If Me.tvwProject.SelectedNode IsNot Nothing Then
                ' The node name is text and is converted implicitly to the numeric property; a
                ' non-numeric name would throw and land in the catch below.
                ofrm.iParentProjectID = Me.tvwProject.SelectedNode.Name
            End If
            ofrm.ShowDialog()
            ' Cancelling or closing the dialog leaves the tree unchanged.
            If ofrm.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim sNewProjectID As String = ofrm.iProjectID
                Dim sNewProjectName As String = ofrm.txtProjectName.Text
                'Find the node where to add it.
                Dim aParentNode() As TreeNode
                ' Find with searchAllChildren True matches the Name key at any depth; the parent
                ' id read back from the dialog is turned into that key. If no node carries the
                ' key, the new project only appears after the next LoadTree.
                aParentNode = Me.tvwProject.Nodes.Find(ofrm.iParentProjectID, True)
                If aParentNode.Length > 0 Then
                    Dim ONewNode As New TreeNode
                    ONewNode.Name = sNewProjectID
                    ONewNode.Text = sNewProjectName
                    aParentNode(0).Nodes.Add(ONewNode)
                End If
            End If

        Catch ex As Exception
            ' The catch blocks in this class share this pattern: the stack trace is read in its
            ' own Try so a failure there still leaves a message, the error is shown in a message
            ' box tagged with a routine name, and the exception is not rethrown, so callers carry
            ' on.
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in Overview.NewProject" & vbCrLf & "Stack Trace:" & stackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try

    End Sub

    ''' <summary>
    ''' Walks up through Parent recursively and returns the Text of the root the node hangs under;
    ''' for a project anywhere below the "0" root the result is "Current Projects", for one under
    ''' "-1" it is "Archived Projects", and a root returns its own text.
    ''' </summary>
    Private Function GetParent(ByVal pNode As TreeNode) As String
        Dim sParent As String = ""
        If pNode.Parent Is Nothing Then
            'This is the top node of the traverse up the list.
            sParent = pNode.Text
        Else
            sParent = GetParent(pNode.Parent)
        End If
        Return sParent
    End Function


    ''' <summary>
    ''' Shows the selected project in the right-hand panel. On first use it creates and embeds a
    ''' frmProject; afterwards it reuses that same instance, offers to save its unsaved edits and
    ''' points it at the newly selected project. The project id is read from tvwProject.SelectedNode
    ''' rather than from pi_ProjectID, so a node must be selected before this is called.
    ''' </summary>
    Private Sub LoadPanel(ByVal pi_ProjectID As Integer, ByVal pi_CurrTab As Integer)
        Dim oMyForm As frmProject
        Dim sTime As String = ""
        Try

            sTime = "1 : " & Format(Now(), "HH:mm:ss") & vbCrLf
            ' An empty AppointmentDate is replaced by today's date in "MMM dd, yyyy" form and
            ' saved, so the CDate conversions further down have a value to parse.
            If My.Settings.AppointmentDate = "" Then
                'This is just for a one-time thing as the app.settings.appointmentdate was a problem.
                My.Settings.AppointmentDate = Format(Now(), "MMM dd, yyyy")
                My.Settings.Save()
            End If
            sTime = sTime & "2 : " & Format(Now(), "HH:mm:ss") & vbCrLf
            ' An empty container means no detail form exists yet; the container holds at most one,
            ' which is why Controls(0) is used everywhere else.
            If Me.uiPanel2Container.Controls.Count = 0 Then
                sTime = sTime & "3 : " & Format(Now(), "HH:mm:ss") & vbCrLf
                oMyForm = New frmProject
                ' iCurrTab and iProjectID are set before the form gets a parent and becomes
                ' visible, because making it visible is what raises its Load, and these values
                ' need to be in place by then.
                oMyForm.iCurrTab = pi_CurrTab
                oMyForm.iProjectID = Me.tvwProject.SelectedNode.Name
                oMyForm.FormBorderStyle = FormBorderStyle.None
                ' A Form can only be placed inside another control once TopLevel is False; with
                ' the default True, setting Parent throws.
                oMyForm.TopLevel = False
                sTime = sTime & "4 : " & Format(Now(), "HH:mm:ss") & vbCrLf
                oMyForm.Parent = uiPanel2Container
                ' Gives the embedded form a reference back to this pane, whose public members such
                ' as LoadTreeState and LoadTree are reachable through it.
                oMyForm.MyParentForm = Me
                oMyForm.Visible = True
                sTime = sTime & "5 : " & Format(Now(), "HH:mm:ss") & vbCrLf
                Try


                    ' Positions the schedule on the saved appointment date and selects that single
                    ' day; if the setting cannot be parsed as a date, the error is swallowed and
                    ' the schedule keeps its own defaults.
                    oMyForm.schAppointment.Date = CDate(My.Settings.AppointmentDate)
                    oMyForm.schAppointment.SelectedDays = New Janus.Windows.Schedule.DateRange(CDate(My.Settings.AppointmentDate), CDate(My.Settings.AppointmentDate))
                Catch ex As Exception

                End Try

                ' Dock Fill is applied after the parent is set, so the form fills the container
                ' and resizes with it.
                oMyForm.Dock = DockStyle.Fill
                Try
                    ' The saved view and date are applied in their own Try, so a bad value here is
                    ' swallowed without stopping the rest of the panel setup.
                    Dim dAppointment As Date = CDate(My.Settings.AppointmentDate)
                    oMyForm.schAppointment.View = My.Settings.AppointmentView
                    oMyForm.schAppointment.Date = dAppointment
                Catch ex As Exception

                End Try
                sTime = sTime & "6 : " & Format(Now(), "HH:mm:ss") & vbCrLf
                oMyForm.BringToFront()
            Else
                ' Reuse path: the same frmProject instance shows every project selected after the
                ' first.
                oMyForm = CType(Me.uiPanel2Container.Controls(0), frmProject)
                ' Unsaved edits to the project being left get one Yes/No prompt; Yes saves and
                ' clears the flag. Either way the Save and Discard buttons are disabled, because
                ' the panel is about to show another project.
                If oMyForm.bDatachanged Then
                    If MsgBox("Do you want to save your changes?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "SyreZa Project Center") = MsgBoxResult.Yes Then
                        oMyForm.SaveChanges()
                        oMyForm.bDatachanged = False
                    End If
                    Me.SaveToolStripButton.Enabled = False
                    Me.DiscardToolStripButton.Enabled = False
                End If
                ' The new id is assigned before LoadProjectData so the reload reads the newly
                ' selected project.
                oMyForm.iProjectID = Me.tvwProject.SelectedNode.Name
                oMyForm.LoadProjectData()
            End If
            sTime = sTime & "7 : " & Format(Now(), "HH:mm:ss") & vbCrLf
        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in ProjectOverview.LoadPanel" & vbCrLf & "Stack Trace:" & stackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Persists the collapsed state so the next LoadTree can restore it; skipped while mb_IsLoading
    ''' is True, which only frmProjectOverview_Load sets, so the expands caused there by rebuilding
    ''' the tree and restoring the selection write nothing.
    ''' </summary>
    Private Sub tvwProject_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwProject.AfterCollapse
        If Not mb_IsLoading Then
            SaveProjectState(e.Node.Name, False)
        End If
    End Sub

    ''' <summary>
    ''' Counterpart of the collapse handler, storing the expanded state under the same guard.
    ''' </summary>
    Private Sub tvwProject_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwProject.AfterExpand
        If Not mb_IsLoading Then
            SaveProjectState(e.Node.Name, True)
        End If
    End Sub

    ''' <summary>
    ''' Writes IsNodeExpanded for one project through a data adapter: it reads the single row,
    ''' changes the column in memory and lets Update send the generated UPDATE. When no row matches
    ''' the id, the table stays unchanged and Update has nothing to send.
    ''' </summary>
    Private Sub SaveProjectState(ByVal psProjectID As String, ByVal IsExpanded As Boolean)
        Dim sSQL As String = ""
        Dim dt As DataTable
        Dim da As VistaDB.Provider.VistaDBDataAdapter
        Dim cmd As VistaDB.Provider.VistaDBCommandBuilder
        Dim conn As VistaDB.Provider.VistaDBConnection
        Try
            conn = New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
            Using conn
            conn.Open()
            ' ProjectID is in the select list because the command builder needs the key column to
            ' build the UPDATE's WHERE clause.
            sSQL = "SELECT ProjectID, IsNodeExpanded FROM tblProject WHERE ProjectID = @ProjectID"

            da = New VistaDB.Provider.VistaDBDataAdapter(sSQL, conn)
            da.SelectCommand.Parameters.AddWithValue("@ProjectID", psProjectID)
            ' Creating the command builder on the adapter is what lets da.Update generate the
            ' UPDATE for the modified row.
            cmd = New VistaDB.Provider.VistaDBCommandBuilder(da)
            dt = New DataTable
            da.Fill(dt)
            If dt.Rows.Count > 0 Then
                ' Stored as 1 or 0; LoadTreeView collapses a node whose stored value comes back as
                ' "0" and expands it otherwise.
                dt.Rows(0).Item("IsNodeExpanded") = IIf(IsExpanded, 1, 0)
            End If
            da.Update(dt)
            End Using

        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in SaveProjectState" & vbCrLf & "Stack Trace:" & stackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Runs whenever the selection changes, including selections made in code. It keeps the current
    ''' tab, skips the reload when the chosen project is already shown, clears the panel and
    ''' disables the item buttons for the two root nodes, and otherwise loads the project and
    ''' records it as the last selection.
    ''' </summary>
    Private Sub tvwProjects_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwProject.AfterSelect
        'Update the document to the appropriate project
        Dim bOK As Boolean = True
        Try
            If Not mb_StopLoad Then
                ' The tab to open starts from the saved CurrentProjectTab and is replaced by the
                ' tab of the form already shown, so switching projects keeps the user on the same
                ' tab.
                Dim currTab As Integer = My.Settings.CurrentProjectTab
                If Me.uiPanel2Container.Controls.Count > 0 Then
                    currTab = CType(Me.uiPanel2Container.Controls(0), frmProject).iCurrTab
                End If
                If Me.uiPanel2Container.Controls.Count > 0 Then
                    Dim omyform2 As frmProject = CType(Me.uiPanel2Container.Controls(0), frmProject)
                    ' If the panel already shows this project, bOK turns False and nothing is
                    ' reloaded; this is what makes re-selecting the same node after a reorder
                    ' cheap. The comparison is numeric, so the node name goes through CDbl.
                    If omyform2.iProjectID = CDbl(Me.tvwProject.SelectedNode.Name) Then
                        bOK = False
                    End If
                End If
                If bOK Then
                    ' The roots "0" and "-1" are containers, not projects, so they get no detail
                    ' panel.
                    If e.Node.Name = "0" Or e.Node.Name = "-1" Then
                        'this is an invalid choice of project selection
                        If Me.uiPanel2Container.Controls.Count > 0 Then
                            Dim frmMyPreviousForm As frmProject = CType(Me.uiPanel2Container.Controls(0), frmProject)
                            If frmMyPreviousForm.bDatachanged Then
                                If MsgBox("Do you want to save your changes?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "SyreZa Project Center") = MsgBoxResult.Yes Then
                                    frmMyPreviousForm.SaveChanges()
                                    frmMyPreviousForm.bDatachanged = False
                                End If
                                Me.SaveToolStripButton.Enabled = False
                                Me.DiscardToolStripButton.Enabled = False
                            End If
                        End If
                        ' The detail form is disposed and the container cleared, and because the
                        ' count is then zero the next project selection builds a new frmProject
                        ' through LoadPanel.
                        If Me.uiPanel2Container.Controls.Count > 0 Then
                            Me.uiPanel2Container.Controls(0).Dispose()
                        End If
                        Me.uiPanel2Container.Controls.Clear()
                        ' Items 5 to 9 are, by position in ToolStrip1, the New Email, New Contact,
                        ' New File, New Task and New Appointment buttons; they need a hosted
                        ' frmProject, and reordering the toolbar items would change which buttons
                        ' these indexes switch.
                        Me.ToolStrip1.Items(5).Enabled = False
                        Me.ToolStrip1.Items(6).Enabled = False
                        Me.ToolStrip1.Items(7).Enabled = False
                        Me.ToolStrip1.Items(8).Enabled = False
                        Me.ToolStrip1.Items(9).Enabled = False
                        ' The hint appears only when the root has no projects under it.
                        If e.Node.Nodes.Count = 0 Then
                            MsgBox("Select ""New Project"" to create a new project or select a different project from the tree view.", MsgBoxStyle.Information, "SyreZa Project Center")
                        End If
                    Else
                        ' The same five item buttons, re-enabled because a project is about to be
                        ' hosted.
                        Me.ToolStrip1.Items(5).Enabled = True
                        Me.ToolStrip1.Items(6).Enabled = True
                        Me.ToolStrip1.Items(7).Enabled = True
                        Me.ToolStrip1.Items(8).Enabled = True
                        Me.ToolStrip1.Items(9).Enabled = True

                        ' The node name is converted implicitly to the Integer parameter.
                        Me.LoadPanel(e.Node.Name, currTab)
                        'Save the current information to the myproject.settings instance.
                        My.Settings.SelectedProjectID = e.Node.Name
                        My.Settings.Save()
                        ' Climbs to the root to pick the wording of the archive menu item: under
                        ' "0" it offers archiving, under "-1" unarchiving.
                        ' mnuArchiveProjects_Click repeats this climb itself, so the text is only
                        ' a label.
                        Dim sTopNode As TreeNode = e.Node
                        While sTopNode.Parent IsNot Nothing
                            sTopNode = sTopNode.Parent
                        End While
                        If sTopNode.Name = "0" Then
                            Me.mnuArchiveProjects.Text = "&Archive Projects"
                        Else
                            Me.mnuArchiveProjects.Text = "&UnArchive Projects"
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in Treeview.AfterSelect" & vbCrLf & "Stack Trace:" & stackTrace, MsgBoxStyle.Information, "SyreZa Project Center")

        End Try
    End Sub

    ''' <summary>
    ''' Records the selected project in settings on close. Failures, such as no selected node or an
    ''' empty detail panel when reading Controls(0), are swallowed so closing is never blocked.
    ''' </summary>
    Private Sub frmProjectOverview_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            My.Settings.SelectedProjectID = Me.tvwProject.SelectedNode.Name
            Dim omyform As frmProject = CType(Me.uiPanel2Container.Controls(0), frmProject)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' With no body, the function returns the Boolean default, False.
    ''' </summary>
    Private Function IsValidKey() As Boolean
    End Function

    ''' <summary>
    ''' Maps the Office colour scheme reported by the add-in module to a plain colour; any scheme
    ''' not listed falls back to Blue.
    ''' </summary>
    Public Function GetBackColorScheme(ByVal pAddIn As AddinModule) As System.Drawing.Color
        Select Case pAddIn.OfficeColorScheme
            Case ObroVik.MSO.OfficeColorScheme.Black
                Return System.Drawing.Color.Black
            Case ObroVik.MSO.OfficeColorScheme.Blue
                Return System.Drawing.Color.Blue
            Case ObroVik.MSO.OfficeColorScheme.Silver
                Return System.Drawing.Color.Silver
            Case Else
                Return System.Drawing.Color.Blue
        End Select
    End Function

    ''' <summary>
    ''' Enables user maintenance only for the database owner; it is called again whenever login
    ''' details may have changed, after the properties dialog and after connecting to another
    ''' database.
    ''' </summary>
    Private Sub SetDBOwnerProperties(ByVal pbIsDBOwner As Boolean)
        UsersToolStripMenuItem.Enabled = pbIsDBOwner
    End Sub

    ''' <summary>
    ''' Prepares the pane in a fixed order: edition title and login, edition and owner dependent
    ''' menu items, help, licence check, daily update check, database initialisation, tree load and
    ''' finally restoring the last selected project. The connection string has to be initialised
    ''' before the tree loads, and the tree has to be loaded before the selection can be restored.
    ''' </summary>
    Private Sub frmProjectOverview_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim oCHelper As New CHelper
        Dim sKey As String = ""

        Dim sTime As String = "1 : " & Format(Now(), "HH:mm:ss") & vbCrLf
        Try
            'Bring a Login pane up if professional version
            If gbIsProfessionalVersion Then
                Me.Text = Me.Text & " (Professional Edition)"
                ' The login dialog appears only while no ProUserID is stored; on OK the entered id
                ' and password are handed to CHelper, and a cancelled dialog stores nothing.
                If My.Settings.ProUserID = "" Then
                    Dim ofrm As New frmLogin
                    If ofrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        'Save the userid/password.
                        oCHelper.SetUserLoginInformation(ofrm.sUserID, ofrm.sPwd)
                    End If
                End If
            Else
                Me.Text = Me.Text & " (Personal Edition)"
            End If
            ' The running add-in module is fetched to reach its command bar button, which mirrors
            ' the Users menu: shown only in the professional edition and enabled only for the
            ' database owner.
            Dim oModule As AddinModule = CType(ObroVik.MSO.ADXAddinModule.CurrentInstance, AddinModule)

            Me.ConnectToolStripMenuItem.Visible = gbIsProfessionalVersion
            Me.UsersToolStripMenuItem.Visible = gbIsProfessionalVersion
            oModule.AdxCommandBarButton9.Visible = gbIsProfessionalVersion
            Me.ToolStripMenuItem3.Visible = gbIsProfessionalVersion
            Me.ToolStripMenuItem5.Visible = gbIsProfessionalVersion
            Me.StatusStrip1.Visible = gbIsProfessionalVersion
            Me.SetDBOwnerProperties(gbIsDBOwner)
            oModule.AdxCommandBarButton9.Enabled = gbIsDBOwner
            ' The status bar reads "Connected as: " followed by the user name and, for the owner,
            ' " (DB Owner)"; the bar itself is visible only in the professional edition.
            Me.ToolStripStatusLabel1.Text = "Connected as: " & gsUserName & IIf(gbIsDBOwner, " (DB Owner)", "")

            'Help file

            Me.HelpProvider1.HelpNamespace = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\SyreZaProjectCenter\SyreZaProjectCenter.chm"
            ' F1 on the pane opens the compiled help file from the common application data folder
            ' at topic id 1800.
            Me.HelpProvider1.SetHelpKeyword(Me, "1800")
            Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
            Me.HelpProvider1.SetShowHelp(Me, True)

            sTime = sTime & "2 : " & Format(Now(), "HH:mm:ss") & vbCrLf

            ' Three licence outcomes: a valid non-expiring key shows nothing; a valid expiring key
            ' shows the licence dialog with its expiry date appended; an invalid key shows the
            ' expiry message and then disables the tree and toolbar, though loading continues so
            ' the data is still displayed.
            sKey = oCHelper.GetLicenseKey
            If oCHelper.IsKeyValid(sKey) Then
                If oCHelper.DoesLicenseExpire(sKey) Then
                    ' NagScreenDate holds the last day the dialog was shown, formatted
                    ' "MM/dd/yyyy"; comparing it with today's text in the same format limits the
                    ' dialog to once per calendar day.
                    If My.Settings.NagScreenDate <> Format(Now(), "MM/dd/yyyy") Then
                        'If this is a trial version then display the license if it is not the first time you launched it today.
                        Dim oLicense As New frmLicense
                        oLicense.lblLicense.Text = oLicense.lblLicense.Text & vbCrLf & Format(oCHelper.WhenDoesLicenseExpire(sKey), "Medium Date")
                        oLicense.ShowDialog()
                        My.Settings.NagScreenDate = Format(Now(), "MM/dd/yyyy")
                        My.Settings.Save()
                    End If
                End If
            Else
                Dim oLicense As New frmLicense
                oLicense.Label2.Visible = False
                oLicense.lblLicense.Text = "Your license key has expired! Your current information in SyreZa Project Center will not be affected until your purchase a license."
                oLicense.ShowDialog()
                Me.tvwProject.Enabled = False
                Me.ToolStrip1.Enabled = False
            End If
            sTime = sTime & "4 : " & Format(Now(), "HH:mm:ss") & vbCrLf
            ' The update check runs only when CheckForUpdates is 1 and it has not run today, using
            ' the same "MM/dd/yyyy" text comparison; the date is stored whatever the answer, so a
            ' declined update is not offered again the same day.
            If My.Settings.CheckForUpdates = 1 Then
                If My.Settings.CheckForUpdatesDate <> Format(Now(), "MM/dd/yyyy") Then
                    'Once a day check, if it is for a new date.
                    If oModule.UpdateExists() = UpdateExistsStatus.UpdateExists Then
                        If MsgBox("An update exists for your application, do you want to download it now?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "SyreZa Project Center") = MsgBoxResult.Yes Then
                            ' Process.Start with a web address hands it to the shell, which opens
                            ' it in the default browser.
                            System.Diagnostics.Process.Start("http://www.updates.example/downloadupdate")
                        End If
                    End If
                    My.Settings.CheckForUpdatesDate = Format(Now(), "MM/dd/yyyy")
                    My.Settings.Save()
                End If
            End If

            'Load the TreeView

            sTime = sTime & "5 : " & Format(Now(), "HH:mm:ss") & vbCrLf
            ' A fresh CHelper prepares the user database and returns its connection string, which
            ' is written into settings before LoadTree reads it; the value is not saved here.
            oCHelper = New CHelper
            My.Settings.Item("DefaultConnectionString") = oCHelper.InitializeUserDB()
            ' mb_IsLoading is raised around the tree rebuild and the selection restore so the
            ' expand events they cause do not write IsNodeExpanded back to the database.
            mb_IsLoading = True
            Me.LoadTree(My.Settings.DefaultConnectionString, Me.tvwProject)
            sTime = sTime & "6 : " & Format(Now(), "HH:mm:ss") & vbCrLf
            ' An empty SelectedProjectID becomes 0, which matches the Current Projects root, so
            ' the first start selects that root.
            Dim iProjectID As Integer = CType(IIf(My.Settings.SelectedProjectID <> "", My.Settings.SelectedProjectID, 0), Integer)
            Dim nSelectedNode As TreeNode = GetTreeNodeByName(Me.tvwProject.Nodes, iProjectID.ToString)
            sTime = sTime & "7 : " & Format(Now(), "HH:mm:ss") & vbCrLf
            ' Setting SelectedNode raises tvwProjects_AfterSelect, which loads the panel for a
            ' project node; when the saved project is not in the tree nothing is selected.
            If nSelectedNode IsNot Nothing Then
                Me.tvwProject.SelectedNode = nSelectedNode
            End If
            sTime = sTime & "8 : " & Format(Now(), "HH:mm:ss") & vbCrLf
            mb_IsLoading = False

        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in frmProjectOverview.Load" & vbCrLf & "Stack Trace:" & stackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Depth-first search returning the first node, in tree order, whose Name equals pName; a
    ''' node's children are searched before its later siblings, and Nothing comes back when no node
    ''' matches.
    ''' </summary>
    Private Function GetTreeNodeByName(ByVal tnc As TreeNodeCollection, ByVal pName As String) As TreeNode
        For Each n As TreeNode In tnc
            If n.Name = pName Then
                Return n
            Else
                If n.Nodes.Count > 0 Then
                    Dim foundNode As TreeNode = GetTreeNodeByName(n.Nodes, pName)
                    If foundNode IsNot Nothing Then
                        Return foundNode
                    End If
                End If
            End If
        Next

        'Node was not found
        Return Nothing

    End Function

    ''' <summary>
    ''' Reads the hosted detail form; with no form hosted, Controls(0) throws and the message box is
    ''' shown.
    ''' </summary>
    Private Sub OpenCurrentItem()
        Dim omyForm As frmProject
        Try
            omyForm = CType(Me.uiPanel2Container.Controls(0), frmProject)
        Catch ex As Exception
            MsgBox("The following error has occurred: " & ex.Message & " in frmProjectOverview.OpenCurrentItem", MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    Private Sub NewProjectToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewProjectToolStrip.Click
        ' Context menu entry sharing CreateNewProject with the New Project toolbar button.
        CreateNewProject()
    End Sub

    Private Sub RefreshStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshStripMenuItem1.Click
        ' Rebuilds the whole tree from the database; Nodes.Clear inside LoadTree drops the current
        ' selection, and expansion comes back from the IsNodeExpanded values stored earlier.
        Me.LoadTree(My.Settings.DefaultConnectionString, Me.tvwProject)
    End Sub

    ''' <summary>
    ''' Decides whether two projects sit under different roots. Both nodes are found by name, each
    ''' is climbed to its root, piSource receives the root of psProjectID (0 or -1) and bFound is
    ''' True when the roots differ. If either node is missing from the tree, neither output is
    ''' touched. Example: the selected project 12 under "0" as piTargetProjectID and destination 30
    ''' under "-1" as psProjectID give bFound True and piSource -1.
    ''' </summary>
    Private Sub CheckForArchivedProject(ByRef bFound As Boolean, ByVal piTargetProjectID As Integer, ByVal psProjectID As Integer, ByRef piSource As Integer)
        'Check to see if the target and source projects are in the same archrive project.

        Dim aParentNode() As TreeNode
        Dim aSourceNode() As TreeNode
        Dim oSourceNode As TreeNode
        Dim oParentNode As TreeNode

        ' Nodes.Find takes a string key; the Integer arguments are converted implicitly.
        aParentNode = Me.tvwProject.Nodes.Find(piTargetProjectID, True)
        aSourceNode = Me.tvwProject.Nodes.Find(psProjectID, True)
        If aParentNode.Length > 0 And aSourceNode.Length > 0 Then
            'Find the parent node for both the target and the source
            oParentNode = aParentNode(0)
            Do While oParentNode.Parent IsNot Nothing
                oParentNode = oParentNode.Parent
            Loop
            oSourceNode = aSourceNode(0)
            Do While oSourceNode.Parent IsNot Nothing
                oSourceNode = oSourceNode.Parent
            Loop

            bFound = False
            ' The root name "0" or "-1" is converted implicitly to Integer for the ByRef output.
            piSource = oSourceNode.Name
            If oParentNode.Name <> oSourceNode.Name Then
                bFound = True

            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets bFound to True when psProjectID appears among the projects below piTargetProjectID,
    ''' following ParentProjectID down through every level of the selected project. bFound is only
    ''' ever set True here, so the caller must pass it in as False.
    ''' </summary>
    Private Sub CheckForSubProject(ByRef bFound As Boolean, ByVal piTargetProjectID As Integer, ByVal psProjectID As Integer)
        'Checks to see whether the target project is a subproject of the source project or not.
        Dim sSQL As String
        Dim conn As VistaDB.Provider.VistaDBConnection
        Try
            conn = New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
            Using conn
                conn.Open()
                ' Children are read straight from tblProject rather than from the tree, so
                ' projects hidden from this user by LoadTreeView's filter are still considered.
                sSQL = "SELECT ProjectID FROM tblProject WHERE ParentProjectID = @ParentProjectID"
                Using da As New VistaDB.Provider.VistaDBDataAdapter(sSQL, conn)
                    da.SelectCommand.Parameters.AddWithValue("@ParentProjectID", piTargetProjectID)
                    Using dt As New DataTable
                        da.Fill(dt)
                        For Each drFound As Object In dt.Rows
                            ' drFound is late bound, so the column is read by name and compared
                            ' numerically with psProjectID.
                            If drFound("ProjectID") = psProjectID Then
                                bFound = True
                            ElseIf Not bFound Then
                                CheckForSubProject(bFound, CInt(drFound("ProjectID")), psProjectID)
                            End If
                        Next
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in CheckForSubProjects" & vbCrLf & "Stack Trace:" & stackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected project under a project chosen in frmSelectProjectToMove. The checks run
    ''' in order: same project (ignored), destination among its descendants (refused),
    ''' destination under the other root (refused with a direction-specific message); only then is
    ''' ParentProjectID written and the node moved in the tree.
    ''' </summary>
    Private Sub MoveStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveStripMenuItem.Click
        Dim Chelper As New CHelper
        Dim bFound As Boolean = False
        Dim da As VistaDB.Provider.VistaDBDataAdapter
        Dim cmd As VistaDB.Provider.VistaDBCommandBuilder
        Dim conn As VistaDB.Provider.VistaDBConnection
        Try
            Dim ofrm As New frmSelectProjectToMove
            ' The source id tells the dialog which project is being moved.
            ofrm.iSourceProjectID = CInt(tvwProject.SelectedNode.Name)
            ofrm.ShowDialog()
            If ofrm.DialogResult = Windows.Forms.DialogResult.OK Then
                ' Choosing the selected project itself does nothing; the comparison is between two
                ' strings.
                If ofrm.sProjectID <> tvwProject.SelectedNode.Name Then
                    'Check to make sure that the sProjectID is not a subproject of the current project.
                    CheckForSubProject(bFound, CInt(tvwProject.SelectedNode.Name), CInt(ofrm.sProjectID))
                    If bFound Then
                        MsgBox("You cannot move the selected project to a sub project of itself.", MsgBoxStyle.Information, "SyreZa Project Center")
                    Else
                        'If the move involves moving from archive to current or current to archive then do not allow it.
                        Dim isource As Integer = 0
                        ' bFound is False at this point, so CheckForArchivedProject leaves it
                        ' False when either node is missing from the tree.
                        CheckForArchivedProject(bFound, CInt(tvwProject.SelectedNode.Name), CInt(ofrm.sProjectID), isource)
                        If bFound Then
                            ' isource is the root of the destination: 0 means the destination is a
                            ' current project, so the project being moved must be archived, and -1
                            ' means the reverse.
                            If isource = 0 Then
                                MsgBox("You cannot move an Archived Project to a Current Project", MsgBoxStyle.Information, "SyreZa Project Center")
                            Else
                                MsgBox("You cannot move a Current Project to an Archive Project", MsgBoxStyle.Information, "SyreZa Project Center")
                            End If
                            Exit Sub
                        End If


                        conn = New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
                        Using conn
                        conn.Open()
                        Dim sSQL As String = "SELECT ProjectID, ParentProjectID "

                        sSQL = sSQL & " FROM tblProject WHERE ProjectID = @ProjectID"

                        da = New VistaDB.Provider.VistaDBDataAdapter(sSQL, conn)
                        da.SelectCommand.Parameters.AddWithValue("@ProjectID", tvwProject.SelectedNode.Name)

                        cmd = New VistaDB.Provider.VistaDBCommandBuilder(da)
                        Dim dt As New DataTable
                        Dim dr As DataRow
                        da.Fill(dt)
                        ' The selected project's row is expected to exist; if it doesn't, Rows(0)
                        ' throws and the catch reports it before anything is written.
                        dr = dt.Rows(0)
                        dr("ParentProjectID") = ofrm.sProjectID
                        ' Update sends the UPDATE built by the command builder from the SELECT,
                        ' which is why ProjectID is selected alongside ParentProjectID.
                        da.Update(dt)
                        End Using
                        'Update the tree with the new information.
                        Dim aTargetNode() As TreeNode
                        ' The moved node is re-parented with its subtree and appended after the
                        ' destination's children; its NodeIndex is not rewritten, so after the
                        ' next LoadTree it takes whatever place that stored NodeIndex gives it
                        ' among its new siblings.
                        aTargetNode = Me.tvwProject.Nodes.Find(ofrm.sProjectID, True)
                        If aTargetNode.Length > 0 Then
                            tvwProject.SuspendLayout()
                            Dim oSourceNode As TreeNode = Me.tvwProject.SelectedNode
                            oSourceNode.Remove()
                            aTargetNode(0).Nodes.Add(oSourceNode)
                            tvwProject.ResumeLayout()
                        Else
                            ' When the destination isn't in the tree, the whole tree is rebuilt
                            ' from the database instead.
                            Me.LoadTree(My.Settings.DefaultConnectionString, Me.tvwProject)
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & vbCrLf & " in Menu.MoveToProject" & vbCrLf & "Stack Trace:" & stackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try

    End Sub

    Private Sub NewEmail()
        'click on the new email button, then you will create a new node on the tree
        'task will be selected automatically even though you clicked on it and you your current panel will change.
        'note your current project is now stored in a variable.  This could have ramifications should the computer crash, however.
        Try
            ' Like NewContact, NewFile, NewTask and NewAppointment below, this forwards to the
            ' hosted frmProject; with no project shown, Controls(0) throws and the message box
            ' appears instead. The toolbar buttons that call these are disabled while a root is
            ' selected.
            Dim omyForm As frmProject = CType(Me.uiPanel2Container.Controls(0), frmProject)
            omyForm.AddNewEmail()
        Catch ex As Exception
            MsgBox("The following error has occurred: " & ex.Message & " in frmProjectOverview.NewEmail", MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    Private Sub NewContact()
        'click on the new contact button, then you will create a new node on the tree
        'task will be selected automatically even though you clicked on it and you your current panel will change.
        'note your current project is now stored in a variable.  This could have ramifications should the computer crash, however.
        Try
            ' Forwards to the hosted form; the empty-panel case behaves as in NewEmail.
            Dim omyForm As frmProject = CType(Me.uiPanel2Container.Controls(0), frmProject)
            omyForm.AddNewContact()
        Catch ex As Exception
            MsgBox("The following error has occurred: " & ex.Message & " in frmProjectOverview.NewContact", MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    Private Sub NewFile()
        'click on the new file button, then you will create a new node on the tree
        'task will be selected automatically even though you clicked on it and you your current panel will change.
        'note your current project is now stored in a variable.  This could have ramifications should the computer crash, however.
        Try
            ' Forwards to the hosted form; the empty-panel case behaves as in NewEmail.
            Dim omyForm As frmProject = CType(Me.uiPanel2Container.Controls(0), frmProject)
            omyForm.AddNewFile()
        Catch ex As Exception
            MsgBox("The following error has occurred: " & ex.Message & " in frmProjectOverview.NewFile", MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    Private Sub NewTask()
        'click on the new task button, then you will create a new node on the tree
        'task will be selected automatically even though you clicked on it and you your current panel will change.
        'note your current project is now stored in a variable.  This could have ramifications should the computer crash, however.
        Try
            ' Forwards to the hosted form; the empty-panel case behaves as in NewEmail.
            Dim omyForm As frmProject = CType(Me.uiPanel2Container.Controls(0), frmProject)
            omyForm.AddNewTask()
        Catch ex As Exception
            MsgBox("The following error has occurred: " & ex.Message & " in frmProjectOverview.NewFile", MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    Private Sub NewAppointment()
        'click on the new appointment button, then you will create a new node on the tree
        'task will be selected automatically even though you clicked on it and you your current panel will change.
        'note your current project is now stored in a variable.  This could have ramifications should the computer crash, however.
        Try
            ' Forwards to the hosted form; the empty-panel case behaves as in NewEmail.
            Dim omyForm As frmProject = CType(Me.uiPanel2Container.Controls(0), frmProject)
            omyForm.AddNewAppointment()
        Catch ex As Exception
            MsgBox("The following error has occurred: " & ex.Message & " in frmProjectOverview.NewFile", MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected project and everything filed under it, in four stages: refuse when it
    ''' still has sub-projects, refuse when any of its items or the project itself carries a
    ''' 'DoNotDelete' tag, ask for confirmation, then delete all dependent rows and the project row
    ''' in one transaction before removing the node from the tree.
    ''' </summary>
    Private Sub DeleteStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteStripMenuItem.Click
        Dim cmd As VistaDB.Provider.VistaDBCommand
        Dim conn As VistaDB.Provider.VistaDBConnection = Nothing
        Dim sSQL As String = ""
        Dim iCnt As Integer
        Dim bTransactionStarted As Boolean = False
        Dim iTableDependent As Integer = 0
        Dim sError As String = ""

        Dim transaction As VistaDB.Provider.VistaDBTransaction = Nothing
        'The only deletion that removes files from the system is Projects.  

        Try

            conn = New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
            conn.Open()
            ' Only direct children are counted; a project with any sub-project cannot be deleted,
            ' so a branch has to be removed from the leaves upward.
            sSQL = "SELECT COUNT(*) as Cnt FROM tblProject "
            sSQL = sSQL & " WHERE ParentProjectID = @ProjectID"
            cmd = New VistaDB.Provider.VistaDBCommand(sSQL, conn)
            cmd.Parameters.AddWithValue("@ProjectID", tvwProject.SelectedNode.Name)
            iCnt = cmd.ExecuteScalar
            If iCnt > 0 Then
                MsgBox("You must delete the sub-projects for this project before you delete the project.", MsgBoxStyle.Information, "SyreZa Project Center")
                Exit Sub
            End If

            'First thing is to see if any items in the project have been marked as not deletable
            sSQL = "SELECT COUNT(*) as Cnt FROM tblEmail e LEFT OUTER JOIN tblEmailTag et on e.EmailID = et.EmailID "
            sSQL = sSQL & " WHERE ProjectID = @ProjectID"
            ' The condition on TagID in the WHERE clause discards rows the outer join produced
            ' without a tag, so only items actually tagged 'DoNotDelete' are counted.
            sSQL = sSQL & "   AND TagID = 'DoNotDelete' "
            cmd = New VistaDB.Provider.VistaDBCommand(sSQL, conn)
            cmd.Parameters.AddWithValue("@ProjectID", tvwProject.SelectedNode.Name)
            ' iTableDependent records which table the query about to run checks: 1 emails, 2
            ' files, 3 contacts, 4 tasks, 5 appointments, 6 the project itself. The checks are
            ' nested so the first non-zero count stops them, leaving iCnt and iTableDependent
            ' describing that table.
            iTableDependent = 1
            iCnt = cmd.ExecuteScalar
            If iCnt = 0 Then
                sSQL = "SELECT COUNT(*) as Cnt FROM tblFile e LEFT OUTER JOIN tblFileTag et on e.FileID = et.FileID "
                sSQL = sSQL & " WHERE ProjectID = @ProjectID"
                sSQL = sSQL & "   AND TagID = 'DoNotDelete' "
                cmd = New VistaDB.Provider.VistaDBCommand(sSQL, conn)
                cmd.Parameters.AddWithValue("@ProjectID", tvwProject.SelectedNode.Name)
                iTableDependent = 2
                iCnt = cmd.ExecuteScalar
                If iCnt = 0 Then
                    'Next table to check
                    sSQL = "SELECT COUNT(*) as Cnt FROM tblContact e LEFT OUTER JOIN tblContactTag et on e.ContactID = et.ContactID "
                    sSQL = sSQL & " WHERE ProjectID = @ProjectID"
                    sSQL = sSQL & "   AND TagID = 'DoNotDelete' "
                    cmd = New VistaDB.Provider.VistaDBCommand(sSQL, conn)
                    cmd.Parameters.AddWithValue("@ProjectID", tvwProject.SelectedNode.Name)
                    iTableDependent = 3
                    iCnt = cmd.ExecuteScalar
                    'Next table to check
                    If iCnt = 0 Then
                        sSQL = "SELECT COUNT(*) as Cnt FROM tblTask e LEFT OUTER JOIN tblTaskTag et on e.TaskID = et.TaskID "
                        sSQL = sSQL & " WHERE ProjectID = @ProjectID"
                        sSQL = sSQL & "   AND TagID = 'DoNotDelete' "
                        cmd = New VistaDB.Provider.VistaDBCommand(sSQL, conn)
                        cmd.Parameters.AddWithValue("@ProjectID", tvwProject.SelectedNode.Name)
                        iTableDependent = 4
                        iCnt = cmd.ExecuteScalar
                        'Next table to check
                        If iCnt = 0 Then
                            sSQL = "SELECT COUNT(*) as Cnt FROM tblAppointment e LEFT OUTER JOIN tblAppointmentTag et on e.AppointmentID = et.AppointmentID "
                            sSQL = sSQL & " WHERE ProjectID = @ProjectID"
                            sSQL = sSQL & "   AND TagID = 'DoNotDelete' "
                            cmd = New VistaDB.Provider.VistaDBCommand(sSQL, conn)
                            cmd.Parameters.AddWithValue("@ProjectID", tvwProject.SelectedNode.Name)
                            iTableDependent = 5
                            iCnt = cmd.ExecuteScalar
                            'Next table to check
                            If iCnt = 0 Then
                                sSQL = "SELECT COUNT(*) as Cnt FROM tblProject e LEFT OUTER JOIN tblProjectTag et on e.ProjectID = et.ProjectID "
                                ' ProjectID is qualified here because both tblProject and
                                ' tblProjectTag carry that column.
                                sSQL = sSQL & " WHERE e.ProjectID = @ProjectID"
                                sSQL = sSQL & "   AND TagID = 'DoNotDelete' "
                                cmd = New VistaDB.Provider.VistaDBCommand(sSQL, conn)
                                cmd.Parameters.AddWithValue("@ProjectID", tvwProject.SelectedNode.Name)
                                iTableDependent = 6
                                iCnt = cmd.ExecuteScalar
                            End If
                        End If
                    End If
                End If
            End If
            ' A non-zero Integer counts as True in this test. Example: no tagged emails but two
            ' tagged files leave iCnt 2 and iTableDependent 2, so the message names "a file".
            If iCnt Then
                sError = "This project cannot be deleted because "
                Select Case iTableDependent
                    Case 1
                        sError = sError & " an email "
                    Case 2
                        sError = sError & " a file "
                    Case 3
                        sError = sError & " a contact "
                    Case 4
                        sError = sError & " a task "
                    Case 5
                        sError = sError & " an appointment "
                    Case 6
                        sError = sError & " this project "
                    Case Else
                        sError = sError & " an item "
                End Select
                sError = sError & "has been marked with a tag as 'DoNotDelete'."
                MsgBox(sError, MsgBoxStyle.Information, "SyreZa Project Center")
                Exit Sub
            End If
            If MsgBox("Are you sure you want to delete this project?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "SyreZa Project Center") = MsgBoxResult.Yes Then
                ' Every delete below is attached to this transaction, so a failure part way leaves
                ' the database as it was.
                transaction = conn.BeginTransaction
                bTransactionStarted = True


                ' Tag rows are removed before their parent rows because they are found through a
                ' subquery on the parent table; once the emails are gone the subquery would match
                ' nothing and the tags would remain.
                sSQL = "DELETE FROM tblEmailTag"
                sSQL = sSQL & " WHERE EmailID IN (SELECT EmailID FROM tblEmail  "
                sSQL = sSQL & " WHERE ProjectID = @ProjectID)"
                cmd = New VistaDB.Provider.VistaDBCommand(sSQL, conn)
                cmd.Parameters.AddWithValue("@ProjectID", tvwProject.SelectedNode.Name)
                cmd.Transaction = transaction
                cmd.ExecuteNonQuery()

                sSQL = "DELETE FROM tblEmail "
                sSQL = sSQL & " WHERE ProjectID = @ProjectID"
                cmd = New VistaDB.Provider.VistaDBCommand(sSQL, conn)
                cmd.Parameters.AddWithValue("@ProjectID", tvwProject.SelectedNode.Name)
                cmd.Transaction = transaction
                cmd.ExecuteNonQuery()

                sSQL = "DELETE FROM tblFileTag"
                sSQL = sSQL & " WHERE FileID IN (SELECT FileID FROM tblFile  "
                sSQL = sSQL & " WHERE ProjectID = @ProjectID)"
                cmd = New VistaDB.Provider.VistaDBCommand(sSQL, conn)
                cmd.Parameters.AddWithValue("@ProjectID", tvwProject.SelectedNode.Name)
                cmd.Transaction = transaction
                cmd.ExecuteNonQuery()

                ' File details are also found through tblFile, so they too are deleted before the
                ' files themselves.
                sSQL = "DELETE FROM tblFileDetail "
                sSQL = sSQL & " WHERE FileID IN (SELECT FileID FROM tblFile  "
                sSQL = sSQL & " WHERE ProjectID = @ProjectID)"
                cmd = New VistaDB.Provider.VistaDBCommand(sSQL, conn)
                cmd.Parameters.AddWithValue("@ProjectID", tvwProject.SelectedNode.Name)
                cmd.Transaction = transaction
                cmd.ExecuteNonQuery()

                sSQL = "DELETE FROM tblFile "
                sSQL = sSQL & " WHERE ProjectID = @ProjectID"
                cmd = New VistaDB.Provider.VistaDBCommand(sSQL, conn)
                cmd.Parameters.AddWithValue("@ProjectID", tvwProject.SelectedNode.Name)
                cmd.Transaction = transaction
                cmd.ExecuteNonQuery()

                sSQL = "DELETE FROM tblContactTag"
                sSQL = sSQL & " WHERE ContactID IN (SELECT ContactID FROM tblContact  "
                sSQL = sSQL & " WHERE ProjectID = @ProjectID)"
                cmd = New VistaDB.Provider.VistaDBCommand(sSQL, conn)
                cmd.Parameters.AddWithValue("@ProjectID", tvwProject.SelectedNode.Name)
                cmd.Transaction = transaction
                cmd.ExecuteNonQuery()

                sSQL = "DELETE FROM tblContact "
                sSQL = sSQL & " WHERE ProjectID = @ProjectID"
                cmd = New VistaDB.Provider.VistaDBCommand(sSQL, conn)
                cmd.Parameters.AddWithValue("@ProjectID", tvwProject.SelectedNode.Name)
                cmd.Transaction = transaction
                cmd.ExecuteNonQuery()

                ' Removes the per-user access rows for this project, the rows LoadTreeView joins
                ' on in the professional edition.
                sSQL = "DELETE FROM tblProjectUsers "
                sSQL = sSQL & " WHERE ProjectID = @ProjectID"
                cmd = New VistaDB.Provider.VistaDBCommand(sSQL, conn)
                cmd.Parameters.AddWithValue("@ProjectID", tvwProject.SelectedNode.Name)
                cmd.Transaction = transaction
                cmd.ExecuteNonQuery()

                sSQL = "DELETE FROM tblTaskTag"
                sSQL = sSQL & " WHERE TaskID IN (SELECT TaskID FROM tblTask  "
                sSQL = sSQL & " WHERE ProjectID = @ProjectID)"
                cmd = New VistaDB.Provider.VistaDBCommand(sSQL, conn)
                cmd.Parameters.AddWithValue("@ProjectID", tvwProject.SelectedNode.Name)
                cmd.Transaction = transaction
                cmd.ExecuteNonQuery()

                sSQL = "DELETE FROM tblTask "
                sSQL = sSQL & " WHERE ProjectID = @ProjectID"
                cmd = New VistaDB.Provider.VistaDBCommand(sSQL, conn)
                cmd.Parameters.AddWithValue("@ProjectID", tvwProject.SelectedNode.Name)
                cmd.Transaction = transaction
                cmd.ExecuteNonQuery()

                sSQL = "DELETE FROM tblAppointmentTag"
                sSQL = sSQL & " WHERE AppointmentID IN (SELECT AppointmentID FROM tblAppointment  "
                sSQL = sSQL & " WHERE ProjectID = @ProjectID)"
                cmd = New VistaDB.Provider.VistaDBCommand(sSQL, conn)
                cmd.Parameters.AddWithValue("@ProjectID", tvwProject.SelectedNode.Name)
                cmd.Transaction = transaction
                cmd.ExecuteNonQuery()

                sSQL = "DELETE FROM tblAppointment "
                sSQL = sSQL & " WHERE ProjectID = @ProjectID"
                cmd = New VistaDB.Provider.VistaDBCommand(sSQL, conn)
                cmd.Parameters.AddWithValue("@ProjectID", tvwProject.SelectedNode.Name)
                cmd.Transaction = transaction
                cmd.ExecuteNonQuery()

                sSQL = "DELETE FROM tblProjectTag "
                sSQL = sSQL & " WHERE ProjectID = @ProjectID"
                cmd = New VistaDB.Provider.VistaDBCommand(sSQL, conn)
                cmd.Parameters.AddWithValue("@ProjectID", tvwProject.SelectedNode.Name)
                cmd.Transaction = transaction
                cmd.ExecuteNonQuery()

                sSQL = "DELETE FROM tblProjectTime "
                sSQL = sSQL & " WHERE ProjectID = @ProjectID"
                cmd = New VistaDB.Provider.VistaDBCommand(sSQL, conn)
                cmd.Parameters.AddWithValue("@ProjectID", tvwProject.SelectedNode.Name)
                cmd.Transaction = transaction
                cmd.ExecuteNonQuery()

                ' The project row goes last, after every row that refers to it.
                sSQL = "DELETE FROM tblProject "
                sSQL = sSQL & " WHERE ProjectID = @ProjectID"
                cmd = New VistaDB.Provider.VistaDBCommand(sSQL, conn)
                cmd.Parameters.AddWithValue("@ProjectID", tvwProject.SelectedNode.Name)
                cmd.Transaction = transaction
                cmd.ExecuteNonQuery()


                ' bTransactionStarted is cleared right after Commit so that a failure while
                ' removing the tree node does not try to roll back a committed transaction.
                transaction.Commit()
                bTransactionStarted = False

                ' The node leaves the tree only after the commit succeeds.
                Me.tvwProject.SelectedNode.Remove()
            End If

        Catch ex As Exception
            ' Rollback runs only for a transaction that was started and not yet committed;
            ' failures during the checks never opened one.
            If bTransactionStarted Then
                transaction.Rollback()
            End If
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & vbCr & ex.Message & " in Project.Delete" & vbCrLf & "Stack Trace:" & stackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        Finally
            If conn IsNot Nothing Then conn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Toolbar counterpart of the New Project context menu item.
    ''' </summary>
    Private Sub NewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripButton.Click
        CreateNewProject()
    End Sub

    ''' <summary>
    ''' Despite its name, this handles the New Email button.
    ''' </summary>
    Private Sub CutToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmailToolStripButton.Click
        NewEmail()
    End Sub

    ''' <summary>
    ''' Despite its name, this handles the New Contact button.
    ''' </summary>
    Private Sub CopyToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContactToolStripButton.Click
        NewContact()
    End Sub

    ''' <summary>
    ''' Despite its name, this handles the New File button.
    ''' </summary>
    Private Sub PasteToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileToolStripButton.Click
        NewFile()
    End Sub

    Private Sub SplitContainer1_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs)

    End Sub

    ''' <summary>
    ''' Despite its name, this handles the Refresh button and rebuilds the tree like the Refresh
    ''' menu item.
    ''' </summary>
    Private Sub OpenToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshProjectToolStripButton.Click
        Me.LoadTree(My.Settings.DefaultConnectionString, Me.tvwProject)
    End Sub

    ''' <summary>
    ''' Handles the Discard Changes button: the hosted form reverts its edits and both buttons are
    ''' disabled; with no form hosted, the cast throws and only the message appears.
    ''' </summary>
    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DiscardToolStripButton.Click
        'Discard changes
        Try

            Dim omyform As frmProject = CType(Me.uiPanel2Container.Controls(0), frmProject)
            omyform.DiscardChanges()
            Me.SaveToolStripButton.Enabled = False
            Me.DiscardToolStripButton.Enabled = False
        Catch ex As Exception
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in Project.SaveData", MsgBoxStyle.Information)
        End Try

    End Sub

    ''' <summary>
    ''' The buttons are disabled and the change flag cleared only when SaveChanges reports success;
    ''' a failed save leaves them enabled so the user can try again or discard.
    ''' </summary>
    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        'This is the save button press.
        'Save changes
        Try
            Dim omyform As frmProject = CType(Me.uiPanel2Container.Controls(0), frmProject)
            If omyform.SaveChanges() Then
                Me.SaveToolStripButton.Enabled = False
                Me.DiscardToolStripButton.Enabled = False
                TryCast(Me.uiPanel2Container.Controls(0), frmProject).bDatachanged = False
            End If
        Catch ex As Exception
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in Project.SaveData", MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the compiled help file with the pane's parent as the owner window.
    ''' </summary>
    Private Sub HelpToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripButton.Click
        Help.ShowHelp(Me.Parent, System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\OutlookProjectCenter\SyreZaProjectCenter.chm")
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from scratch: two fixed roots, "0" named Current Projects and "-1" named
    ''' Archived Projects, each filled by LoadTreeView with its name as ParentID. BeginUpdate and
    ''' EndUpdate keep the control from redrawing for every node added. Handlers here call it
    ''' whenever the stored hierarchy or order may differ from the tree.
    ''' </summary>
    Public Sub LoadTree(ByVal psConn As String, ByRef pTreeView As TreeView)
        Dim pTreeNode As TreeNode
        Dim conn As VistaDB.Provider.VistaDBConnection
        Try
            conn = New VistaDB.Provider.VistaDBConnection(psConn)
            Using conn
                conn.Open()


                pTreeView.BeginUpdate()
                pTreeView.Nodes.Clear()

                pTreeNode = New TreeNode
                ' These root names are relied on throughout the class to tell the roots from
                ' projects.
                pTreeNode.Name = "0"
                pTreeNode.Text = "Current Projects"
                pTreeNode.ImageIndex = 0
                pTreeNode.SelectedImageIndex = 0
                ' Expand on a node not yet in a TreeView is remembered and applied once the node
                ' is added, so both roots open expanded.
                pTreeNode.Expand()
                ' Children are loaded before the root joins the tree, so the control receives a
                ' complete branch in one Add.
                LoadTreeView(pTreeNode.Nodes, 0, conn)
                pTreeView.Nodes.Add(pTreeNode)

                'Add an archive option to the tree
                pTreeNode = New TreeNode
                pTreeNode.Name = "-1"
                pTreeNode.Text = "Archived Projects"
                pTreeNode.ImageIndex = 0
                pTreeNode.SelectedImageIndex = 0
                pTreeNode.Expand()
                LoadTreeView(pTreeNode.Nodes, -1, conn)
                pTreeView.Nodes.Add(pTreeNode)

                pTreeView.EndUpdate()
                conn.Close()
            End Using

        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error occurred: " & ex.Message & " in CHelper.LoadTree" & vbCrLf & "Stack Trace:" & stackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try

    End Sub

    ''' <summary>
    ''' Recursively loads the projects whose ParentProjectID is ParentID into ParentNode and returns
    ''' the highest state among them, or -1 when there are none. A project with children shows the
    ''' highest state returned for them; one without children shows its own ProjectState. The state
    ''' is also the index into ImageList1, keyed Green Light.png, Yellow Light.png and Red Light.png
    ''' at 0, 1 and 2. Example: project 5 with children in states 0 and 2 gets image 2 and passes 2
    ''' up.
    ''' </summary>
    Private Function LoadTreeView(ByRef ParentNode As TreeNodeCollection, ByVal ParentID As Integer, ByVal pConn As VistaDB.Provider.VistaDBConnection) As Integer
        'This loads the TreeView object.
        Dim sql As String = ""
        Dim pTreeNode As TreeNode
        Dim dt As DataTable
        Dim dr As DataRow
        Dim da As VistaDB.Provider.VistaDBDataAdapter
        Dim iFolderCnt As Integer
        Dim iMaxState As Integer = -1 '-1 set so that if no records it doesn't default to 0
        Try

            sql = "SELECT tblProject.ProjectID, ProjectShortName, ProjectState, IsNodeExpanded "
            sql = sql & " FROM tblProject "
            ' In the professional edition the access table is joined for the current user only, so
            ' each project yields at most one access row.
            If gbIsProfessionalVersion Then
                sql = sql & "     LEFT OUTER JOIN tblProjectUsers ON tblProject.ProjectID = tblProjectUsers.ProjectID "
                sql = sql & "                                        AND tblProjectUsers.UserID = @UserID "
            End If
            sql = sql & " WHERE(tblProject.ParentProjectID = @ParentID)"
            ' Users who are not the database owner see a project when they created it or hold
            ' CanAccess = 1 on it; the owner gets no filter and sees every project. The personal
            ' edition neither joins nor filters.
            If gbIsProfessionalVersion AndAlso gbIsDBOwner = False Then
                sql = sql & " AND (ProjectCreatorUserID = @UserID OR tblProjectUsers.CanAccess = 1 OR @UserID = @DBOwner) "
            End If
            ' NodeIndex holds the sibling order written by SaveProjectIndex and by the
            ' alphabetical resort.
            sql = sql & " ORDER BY NodeIndex "
            da = New VistaDB.Provider.VistaDBDataAdapter(sql, pConn)
            Using da
                da.SelectCommand.Parameters.AddWithValue("@ParentID", ParentID)
                If gbIsProfessionalVersion Then
                    ' @UserID and @DBOwner appear only in the professional query, so they are
                    ' added only then; @DBOwner is the user's own id for the owner and an empty
                    ' string for anyone else.
                    da.SelectCommand.Parameters.AddWithValue("@UserID", My.Settings.ProUserID)
                    If gbIsDBOwner Then
                        da.SelectCommand.Parameters.AddWithValue("@DBOwner", My.Settings.ProUserID)
                    Else
                        da.SelectCommand.Parameters.AddWithValue("@DBOwner", "")
                    End If
                End If
                dt = New DataTable
                Using dt
                    da.Fill(dt)
                    For Each dr In dt.Rows
                        pTreeNode = New TreeNode
                        ' The recursion runs before the node is named so the returned child state
                        ' can set the image; each project costs one query on the shared open
                        ' connection, and the recursion goes as deep as the tree.
                        iFolderCnt = LoadTreeView(pTreeNode.Nodes, dr.Item("ProjectID"), pConn)

                        pTreeNode.Name = dr.Item("ProjectID")
                        pTreeNode.Text = dr.Item("ProjectShortName")
                        ' -1 means no children were loaded, so the row's own ProjectState is used
                        ' instead.
                        If iFolderCnt <> -1 Then
                            pTreeNode.ImageIndex = iFolderCnt
                            pTreeNode.SelectedImageIndex = iFolderCnt
                            If iFolderCnt > iMaxState Then
                                iMaxState = iFolderCnt
                            End If
                        Else
                            pTreeNode.ImageIndex = Fld(dr.Item("ProjectState"), "0")
                            pTreeNode.SelectedImageIndex = Fld(dr.Item("ProjectState"), "0")
                            If Fld(dr.Item("ProjectState"), "0") > iMaxState Then
                                iMaxState = Fld(dr.Item("ProjectState"), "0")
                            End If
                        End If

                        ' When Fld returns "0" for IsNodeExpanded the node is collapsed; any other
                        ' result expands it.
                        If Fld(dr.Item("IsNodeExpanded"), "0") = "0" Then
                            pTreeNode.Collapse()
                        Else
                            pTreeNode.Expand()
                        End If

                        ParentNode.Add(pTreeNode)
                    Next
                End Using
            End Using
        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error occurred: " & ex.Message & " in CHelper.LoadTreeView" & vbCrLf & "Stack trace:" & stackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
        ' After an error the method still returns the highest state gathered so far, so the caller
        ' keeps building with the children that did load.
        Return iMaxState
    End Function

    ''' <summary>
    ''' Depth-first search comparing each Name with the id as text; with no match the function
    ''' reaches its end and returns Nothing, the default for TreeNode.
    ''' </summary>
    Private Function FindNode(ByVal pNodes As TreeNodeCollection, ByVal pi_ProjectID As Integer) As TreeNode
        For Each oTNode As TreeNode In pNodes
            If oTNode.Name = pi_ProjectID.ToString Then
                Return oTNode
            Else
                Dim obj As TreeNode = FindNode(oTNode.Nodes, pi_ProjectID)
                If obj IsNot Nothing Then
                    Return obj
                End If
            End If
        Next

    End Function

    ''' <summary>
    ''' Public entry that sets one project's image to pi_State and then recomputes the images of its
    ''' ancestors. If the id is not in the tree, FindNode returns Nothing and the resulting
    ''' NullReferenceException ends up in the message box.
    ''' </summary>
    Public Sub LoadTreeState(ByVal pi_ProjectID As Integer, ByVal pi_State As Integer)
        'This is called by the individual projects when their states are changed.  Also loads all the states for their parents
        'recursively until it hits the CP0 node.
        Try
            Dim oTN As TreeNode = FindNode(Me.tvwProject.Nodes, pi_ProjectID)
            oTN.ImageIndex = pi_State
            oTN.SelectedImageIndex = pi_State
            LoadParentState(oTN.Parent)
        Catch ex As Exception
            MsgBox("The following error has occurred in LoadTreeState " & vbCrLf & ex.Message, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Sets a node's image to the highest image index among its direct children, then repeats for
    ''' its parent, stopping at the "0" root, which keeps its own image. Example: children at 0 and
    ''' 1 give the parent 1; if that parent has a sibling at 2, the grandparent becomes 2 on the
    ''' next step. The "-1" root is not excluded, so it takes the highest state of the archived
    ''' top-level projects, and having no parent it ends the climb.
    ''' </summary>
    Private Sub LoadParentState(ByVal pNode As TreeNode)
        'Different project do have images/icons that represent the state of their 
        'lower level projects.
        Dim iState As Integer = 0
        If pNode.Name <> "0" Then
            'If the name = "0" then this is the top level document.
            For Each oTNode As TreeNode In pNode.Nodes
                If oTNode.ImageIndex > iState Then
                    iState = oTNode.ImageIndex
                End If
            Next
            pNode.ImageIndex = iState
            pNode.SelectedImageIndex = iState
            If pNode.Parent IsNot Nothing Then
                LoadParentState(pNode.Parent)
            End If
        End If
    End Sub

    Private Sub TaskToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TaskToolStripButton.Click
        'create new task in the current project
        NewTask()
    End Sub

    Private Sub AppointmentToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AppointmentToolStrip.Click
        NewAppointment()
    End Sub

    ''' <summary>
    ''' Handles a drop inside the tree. Dropping on a root appends the project to that root;
    ''' dropping on a project inserts it before that project among the same siblings, so a drop
    ''' never makes it a child of another project. The new parent is then saved and every sibling's
    ''' NodeIndex rewritten. Example: siblings A, B, C at 0, 1, 2; dropping C on A gives C, A, B
    ''' saved as 0, 1, 2.
    ''' </summary>
    Private Sub tvwProject_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvwProject.DragDrop
        'Encompasses the DragDrop functionality for the funtionality
        Dim targetPoint As Point = Me.tvwProject.PointToClient(New Point(e.X, e.Y))
        'Get the node at the treeview based on the targetPoint
        Dim targetNode As TreeNode = Me.tvwProject.GetNodeAt(targetPoint)
        'Get the selected node value
        Dim draggedNode As TreeNode = DirectCast(e.Data.GetData(GetType(TreeNode)), TreeNode)
        ' Roots cannot be dragged; dropping one only re-enables panel loading.
        If draggedNode.Name <> "0" And draggedNode.Name <> "-1" Then
            'Confirm that the node at the drop location is not the dragged node or a descendant
            'of the dragged node.
            If targetNode IsNot Nothing AndAlso Not draggedNode.Equals(targetNode) AndAlso Not ContainsNode(draggedNode, targetNode) AndAlso GetParent(draggedNode) = GetParent(targetNode) Then
                'do not change around the current project node or the archive node
                'Remove the node from its current location.
                draggedNode.Remove()
                'If the targetNode = "0" or "-1" then we are inserting at the beginning of the list.
                If targetNode.Name = "0" Or targetNode.Name = "-1" Then
                    'Add the node to the list of nodes in the target node collection.
                    targetNode.Nodes.Add(draggedNode)
                Else
                    'Add the node at the designated collection point.
                    targetNode.Parent.Nodes.Insert(targetNode.Index, draggedNode)
                End If
                ' Expanding the target makes the moved node visible when it was dropped onto a
                ' collapsed root.
                targetNode.Expand()
                'Change the selected project to the new project
                mb_StopLoad = False
                ' mb_StopLoad is cleared first so that this selection runs AfterSelect and shows
                ' the moved project.
                Me.tvwProject.SelectedNode = draggedNode
                Try
                    Using conn As New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
                        conn.Open()
                        Dim sql As String = ""
                        Dim cmd As VistaDB.Provider.VistaDBCommand
                        sql = "UPDATE tblProject SET ParentProjectID = @ParentID WHERE ProjectiD = @ProjectID"
                        cmd = New VistaDB.Provider.VistaDBCommand(sql, conn)
                        Using cmd
                            ' The parent's name becomes the stored ParentProjectID, so a drop on a
                            ' root stores 0 or -1, the values LoadTree uses for the top level.
                            cmd.Parameters.AddWithValue("@ParentID", Me.tvwProject.SelectedNode.Parent.Name)
                            cmd.Parameters.AddWithValue("@ProjectID", Me.tvwProject.SelectedNode.Name)
                            cmd.ExecuteNonQuery()
                        End Using
                    End Using
                Catch ex As Exception
                    Dim stackTrace As String = ""
                    Try
                        stackTrace = ex.StackTrace
                    Catch ex1 As Exception
                        stackTrace = "Unable to get stack trace."
                    End Try
                    MsgBox("The following error has occurred:" & ex.Message & vbCrLf & "Stack Trace:" & stackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
                End Try
                ' Index is the zero-based position among the siblings, so the whole sibling list
                ' is renumbered with one SaveProjectIndex call per sibling.
                For iCnt As Integer = 0 To Me.tvwProject.SelectedNode.Parent.Nodes.Count - 1
                    Me.SaveProjectIndex(Me.tvwProject.SelectedNode.Parent.Nodes(iCnt).Name, Me.tvwProject.SelectedNode.Parent.Nodes(iCnt).Index)
                Next


            End If
            mb_StopLoad = False
        Else
            mb_StopLoad = False
        End If
    End Sub

    Private Sub tvwProject_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvwProject.DragEnter
        'Gives feedback that it will be copied or that the drag drop event is valid.
        'When you enter the nodes stop updating.
        mb_StopLoad = True
        ' mb_StopLoad is raised because DragOver selects every node the cursor passes over;
        ' AllowedEffect accepts whatever the drag source offered, Copy or Move from
        ' tvwProject_ItemDrag.
        e.Effect = e.AllowedEffect
    End Sub

    Private Sub tvwProject_DragLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tvwProject.DragLeave
        ' Leaving the tree without dropping restores normal selection behaviour.
        mb_StopLoad = False
    End Sub

    Private Sub tvwProject_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvwProject.DragOver
        ' The drag position arrives in screen coordinates and is converted to the tree's client
        ' coordinates; selecting the node under the cursor highlights the drop target, and over
        ' empty space GetNodeAt returns Nothing, which clears the selection.
        Dim targetPoint As Point = Me.tvwProject.PointToClient(New Point(e.X, e.Y))
        'Select the node at the mouse position.
        Me.tvwProject.SelectedNode = Me.tvwProject.GetNodeAt(targetPoint)
        e.Effect = DragDropEffects.Move
    End Sub

    ''' <summary>
    ''' Climbs node2's ancestors and returns True as soon as one equals node1, False on reaching a
    ''' root. Example: for A containing B containing C, ContainsNode(A, C) checks B, then A, and
    ''' returns True, so A cannot be dropped on C.
    ''' </summary>
    Private Function ContainsNode(ByVal node1 As TreeNode, ByVal node2 As TreeNode) As Boolean
        'This function determines whether the second node is a descendant of the first node.

        If node2.Parent Is Nothing Then
            Return False
        End If

        If node2.Parent.Equals(node1) Then
            Return True
        End If

        Return ContainsNode(node1, node2.Parent)
    End Function

    ''' <summary>
    ''' The dragged node is selected first, which runs AfterSelect before DragEnter raises
    ''' mb_StopLoad; DoDragDrop does not return until the drop or cancel completes, and the node
    ''' object itself is the payload that tvwProject_DragDrop reads back by type.
    ''' </summary>
    Private Sub tvwProject_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles tvwProject.ItemDrag
        'This is the event that starts the drag and drop operation
        Me.tvwProject.SelectedNode = CType(e.Item, TreeNode)
        Me.DoDragDrop(e.Item, DragDropEffects.Copy Or DragDropEffects.Move)
    End Sub

    Private Sub tvwProject_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvwProject.MouseClick
        'If this is a right click also change the selected item to the item that has been clicked.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Right-clicking selects the node under the cursor, which runs AfterSelect, so the
            ' context menu acts on the clicked project rather than the previous selection; a click
            ' on empty space leaves the selection as it was.
            Dim node As TreeNode = tvwProject.GetNodeAt(e.X, e.Y)
            If node IsNot Nothing Then
                tvwProject.SelectedNode = node
            End If
        End If

    End Sub

    ''' <summary>
    ''' Prefills the category dialog with "P: " plus the node text, so a project shown as Website
    ''' becomes "P: Website".
    ''' </summary>
    Private Sub AddToCategoriesToolStripItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddToCategoriesToolStripItem.Click
        Dim f As New frmOutlookCategories
        f.txtCategoryName.Text = "P: " & tvwProject.SelectedNode.Text
        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' Moves the selected project one place up among its siblings and renumbers them all.
    ''' mnuProject_Opening hides the ordering menu for the roots, so through the menu Parent is set
    ''' when the loop below reads it.
    ''' </summary>
    Private Sub MoveUpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveProjectUpToolStripMenuItem.Click
        Try
            Dim selectedNode As TreeNode = Me.tvwProject.SelectedNode
            Dim index As Integer = selectedNode.Index - 1 'Get the index of the node before, which is the one you want to put the node after
            Dim aSiblings As TreeNodeCollection

            If index >= 0 Then 'Remember, you need to watch these indexes when working with TreeViews
                If selectedNode.Parent Is Nothing Then
                    'Get the siblings collection (I could have gotten it if the above condition was false)
                    aSiblings = Me.tvwProject.Nodes
                Else
                    aSiblings = selectedNode.Parent.Nodes
                End If
                ' mb_StopLoad stays True while the node is removed and reinserted, because
                ' removing the selected node moves the selection and would otherwise load another
                ' project.
                mb_StopLoad = True

                Me.tvwProject.BeginUpdate()
                aSiblings.Remove(selectedNode) 'Remove the node
                aSiblings.Insert(index, selectedNode) 'Add it back in at the new position
                ' Example: siblings A, B, C with C selected give index 1, so the order becomes A,
                ' C, B and NodeIndex 0, 1, 2 is written for them.
                For iCnt As Integer = 0 To selectedNode.Parent.Nodes.Count - 1
                    'Save the order in the database.
                    Me.SaveProjectIndex(selectedNode.Parent.Nodes(iCnt).Name, selectedNode.Parent.Nodes(iCnt).Index)
                Next
                mb_StopLoad = False
                Me.tvwProject.EndUpdate()
                ' Re-selecting raises AfterSelect with the flag cleared; the panel already shows
                ' this project, so nothing reloads.
                Me.tvwProject.SelectedNode = selectedNode
            End If
        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred:" & ex.Message & " in MoveProjectUp" & vbCrLf & "Stack Trace:" & stackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of MoveUpToolStripMenuItem_Click, moving the selected project one place down and
    ''' renumbering its siblings.
    ''' </summary>
    Private Sub MoveDownToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveProjectDownToolStripMenuItem.Click
        Try
            Dim selectedNode As TreeNode = Me.tvwProject.SelectedNode
            Dim index As Integer = selectedNode.Index + 1 'Get the index of the node after, which is the one you want to put the node before
            Dim aSiblings As TreeNodeCollection
            ' For the last of three siblings index is 3, equal to the count, so nothing moves.
            If index < selectedNode.Parent.Nodes.Count Then 'Remember, you need to watch these indexes when working with TreeViews
                If selectedNode.Parent Is Nothing Then
                    'Get the siblings collection (I could have gotten it if the above condition was false)
                    aSiblings = Me.tvwProject.Nodes
                Else
                    aSiblings = selectedNode.Parent.Nodes
                End If
                mb_StopLoad = True
                Me.tvwProject.BeginUpdate()
                aSiblings.Remove(selectedNode) 'Remove the node
                aSiblings.Insert(index, selectedNode) 'Add it back in at the new position
                For iCnt As Integer = 0 To selectedNode.Parent.Nodes.Count - 1
                    Me.SaveProjectIndex(selectedNode.Parent.Nodes(iCnt).Name, selectedNode.Parent.Nodes(iCnt).Index)
                Next
                mb_StopLoad = False

                Me.tvwProject.EndUpdate()
                Me.tvwProject.SelectedNode = selectedNode
            End If
        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred:" & ex.Message & " in MoveProjectDown" & vbCrLf & "Stack Trace:" & stackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Same adapter pattern as SaveProjectState, writing NodeIndex for one project; each call opens
    ''' its own connection, and an id with no row changes nothing.
    ''' </summary>
    Private Sub SaveProjectIndex(ByVal psProjectID As String, ByVal piIndex As Integer)
        Dim sSQL As String = ""
        Dim dt As DataTable
        Dim da As VistaDB.Provider.VistaDBDataAdapter
        Dim cmd As VistaDB.Provider.VistaDBCommandBuilder
        Dim conn As VistaDB.Provider.VistaDBConnection
        Try
            conn = New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
            Using conn
            conn.Open()
            sSQL = "SELECT ProjectID, NodeIndex FROM tblProject WHERE ProjectID = @ProjectID"

            da = New VistaDB.Provider.VistaDBDataAdapter(sSQL, conn)
            da.SelectCommand.Parameters.AddWithValue("@ProjectID", psProjectID)
            cmd = New VistaDB.Provider.VistaDBCommandBuilder(da)
            dt = New DataTable
            da.Fill(dt)
            If dt.Rows.Count > 0 Then
                dt.Rows(0).Item("NodeIndex") = piIndex
            End If
            da.Update(dt)
            End Using

        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in SaveProjectIndex" & vbCrLf & "Stack Trace:" & stackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try


    End Sub

    ''' <summary>
    ''' Keeps a single reports window in the add-in module's ReportCollection: the first click
    ''' creates and shows it, later clicks read the entry at index 1 and bring it forward.
    ''' </summary>
    Private Sub ReportsToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportsToolStripButton.Click

        Try

            Dim oModule As AddinModule = CType(ObroVik.MSO.ADXAddinModule.CurrentInstance, AddinModule)
            If oModule.ReportCollection.Count = 0 Then
                Dim omyform As New frmReports
                oModule.ReportCollection.Add(omyform)
                omyform.Show()
            Else
                Dim omyform As frmReports = CType(oModule.ReportCollection(1), frmReports)
                omyform.Visible = True
                omyform.BringToFront()
            End If
        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in ShowReportOptions" & vbCrLf & "Stack Trace:" & stackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Shows database properties with the file size. The path is cut from the connection string:
    ''' Mid from position 13 drops the 12 characters of "Data Source=", and any text from the first
    ''' ";" on is removed. Example: "Data Source=D:\db\p.vdb4;Pooling=true" gives "D:\db\p.vdb4".
    ''' After the dialog closes, login details are re-read and the owner-dependent items and status
    ''' bar refreshed.
    ''' </summary>
    Private Sub PropertiesToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PropertiesToolStripMenuItem1.Click
        Dim oCHelper As New CHelper
        Try
            Dim sPath As String = My.Settings.DefaultConnectionString
            sPath = Mid(sPath, 13)
            If InStr(sPath, ";") > 0 Then
                sPath = Mid(sPath, 1, InStr(sPath, ";") - 1)
            End If
            Dim oInfo As New System.IO.FileInfo(sPath)
            Dim oForm As New frmDatabaseProperties
            oForm.lDBSize = oInfo.Length
            oForm.ShowDialog()
            oCHelper.GetUserLoginInformation()
            Me.SetDBOwnerProperties(gbIsDBOwner)
            Me.ToolStripStatusLabel1.Text = "Connected as: " & gsUserName & IIf(gbIsDBOwner, " (DB Owner)", "")
        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & vbCrLf & "Stack Trace:" & stackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Moves the database file into a chosen folder and rewrites the connection string. sPath
    ''' becomes the full file path as in the properties handler; sOriginalConnection is cut to the
    ''' text after the last backslash and then split at ";" into the file name and any remaining
    ''' options. Example: "Data Source=D:\db\p.vdb4;Pooling=true" with folder E:\new moves the file
    ''' to E:\new\p.vdb4 and stores "Data Source=E:\new\p.vdb4;Pooling=true".
    ''' </summary>
    Private Sub MoveDatabaseLocationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveDatabaseLocationToolStripMenuItem.Click
        '*****Professional Version
        Dim ofrmFolder As FolderBrowserDialog
        Dim sOriginalConnection As String
        Dim sPath As String
        Try
            'Step 1: Get the location to save the new database to.
            ofrmFolder = New FolderBrowserDialog
            ofrmFolder.Description = "Please select a location where you would like to move the database to."
            ofrmFolder.ShowDialog()
            ' Cancelling the folder dialog leaves SelectedPath empty and ends the handler.
            If ofrmFolder.SelectedPath = "" Then Exit Sub
            'Step 2: Move the database file
            sOriginalConnection = My.Settings.DefaultConnectionString
            sPath = My.Settings.DefaultConnectionString
            sPath = Mid(sPath, 13)
            If InStr(sPath, ";") > 0 Then
                sPath = Mid(sPath, 1, InStr(sPath, ";") - 1)
            End If

            While InStr(sOriginalConnection, "\") > 0
                sOriginalConnection = Mid(sOriginalConnection, InStr(sOriginalConnection, "\") + 1)
            End While

            Dim sAdditional As String = ""
            If InStr(sOriginalConnection, ";") > 0 Then
                sAdditional = Mid(sOriginalConnection, InStr(sOriginalConnection, ";"))
                sOriginalConnection = Mid(sOriginalConnection, 1, InStr(sOriginalConnection, ";") - 1)
            End If
            ' AllDialogs shows the shell's progress and confirmation; cancelling throws, so the
            ' catch runs and the settings keep the old location, since they are written only after
            ' the move.
            My.Computer.FileSystem.MoveFile(sPath, ofrmFolder.SelectedPath & "\" & sOriginalConnection, FileIO.UIOption.AllDialogs, FileIO.UICancelOption.ThrowException)

            'Step 3: set the new database location
            My.Settings.Item("DefaultConnectionString") = "Data Source=" & ofrmFolder.SelectedPath & "\" & sOriginalConnection & sAdditional
            My.Settings.Save()
            MsgBox("The database has been successfully moved", MsgBoxStyle.Information, "SyreZa Project Center")
        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & vbCrLf & "Stack trace:" & stackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Switches to another database file: the chosen path becomes the connection string and is
    ''' saved, then the user logs in for that database (a cancelled login stores empty credentials),
    ''' the owner-dependent items and status bar are refreshed, and the tree reloads from the new
    ''' file.
    ''' </summary>
    Private Sub ConnectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectToolStripMenuItem.Click
        Dim oCHelper As New CHelper
        Try
            'Connect to a database.
            Dim ofrmOpen As New OpenFileDialog
            ofrmOpen.DefaultExt = "*.vdb4"
            ofrmOpen.Filter = "SyreZa Databases (*.vdb4)|*.vdb4"
            If ofrmOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The filter restricts what the dialog lists, but a typed file name could still
                ' lack the extension.
                If InStr(ofrmOpen.FileName, ".vdb4") = 0 Then
                    MsgBox("You must select a SyreZa database file!", MsgBoxStyle.Information, "SyreZa Project Center")
                    Exit Sub
                Else
                    Dim ofrmConnectioninformation As frmLogin
                    'Save the settings.
                    My.Settings.DefaultConnectionString = "Data Source=" & ofrmOpen.FileName
                    My.Settings.Save()
                    'Ask the user for the login id
                    ofrmConnectioninformation = New frmLogin()
                    If ofrmConnectioninformation.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        'Save the userid/password.
                        oCHelper.SetUserLoginInformation(ofrmConnectioninformation.sUserID, ofrmConnectioninformation.sPwd)
                    Else
                        oCHelper.SetUserLoginInformation("", "")
                    End If
                    Me.SetDBOwnerProperties(gbIsDBOwner)
                    Me.ToolStripStatusLabel1.Text = "Connected as: " & gsUserName & IIf(gbIsDBOwner, " (DB Owner)", "")
                    'Reload the tree based on the new database.
                    Me.LoadTree(My.Settings.DefaultConnectionString, Me.tvwProject)
                End If

            End If
        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & vbCrLf & " Stack Trace:" & stackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try

    End Sub

    ''' <summary>
    ''' Renumbers the siblings of the selected project in alphabetical order of ProjectShortName,
    ''' starting at 1, and reloads the tree; other levels keep their order. If the selected
    ''' project's row isn't found, iParentProjectID stays 0 and the top-level current projects are
    ''' sorted.
    ''' </summary>
    Private Sub ResortProjectAlphabeticallyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResortProjectAlphabeticallyToolStripMenuItem.Click
        Dim cmd As VistaDB.Provider.VistaDBCommand
        Dim cmdb As VistaDB.Provider.VistaDBCommandBuilder
        Dim da As VistaDB.Provider.VistaDBDataAdapter
        Dim conn As VistaDB.Provider.VistaDBConnection = Nothing
        Dim iCounter As Integer = 1
        Dim iParentProjectID As Integer = 0
        Dim drs As VistaDB.Provider.VistaDBDataReader = Nothing
        Dim sSQL As String
        Try
            If MsgBox("Are you sure you want to resort your projects alphabetically?", CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), "SyreZa Project Center") = MsgBoxResult.Yes Then

                conn = New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
                conn.Open()

                sSQL = "SELECT ParentProjectID FROM tblProject WHERE ProjectID = @ProjectID"
                cmd = New VistaDB.Provider.VistaDBCommand(sSQL, conn)
                cmd.Parameters.AddWithValue("@ProjectID", Me.tvwProject.SelectedNode.Name)
                drs = cmd.ExecuteReader

                ' HasRows and Read together yield the parent id of the single matching row.
                If drs.HasRows AndAlso drs.Read() Then
                    iParentProjectID = drs("ParentProjectID")

                End If
                drs.Close()

                sSQL = "SELECT ProjectID, NodeIndex FROM tblProject WHERE ParentProjectID = @ParentProjectID ORDER BY ProjectShortName "
                da = New VistaDB.Provider.VistaDBDataAdapter(sSQL, conn)
                cmdb = New VistaDB.Provider.VistaDBCommandBuilder(da)
                Dim dt As New DataTable
                Dim dr As DataRow
                da.SelectCommand.Parameters.AddWithValue("@ParentProjectID", iParentProjectID)
                da.Fill(dt)
                For Each dr In dt.Rows
                    ' Example: siblings named Gamma, Alpha, Beta come back as Alpha, Beta, Gamma
                    ' and get NodeIndex 1, 2, 3; starting at 1 rather than 0 makes no difference,
                    ' because ORDER BY uses only the relative order.
                    dr("NodeIndex") = iCounter
                    iCounter = iCounter + 1
                Next
                da.Update(dt)
                conn.Close()
                Me.LoadTree(My.Settings.DefaultConnectionString, Me.tvwProject)
            End If
        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in ResortAlphabetically" & vbCrLf & " Stack Trace:" & stackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        Finally
            If drs IsNot Nothing Then drs.Close()
            If conn IsNot Nothing Then conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Keeps one user maintenance window in the add-in module's UsersForm: brought forward when
    ''' already set, otherwise created, stored and shown.
    ''' </summary>
    Private Sub UsersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UsersToolStripMenuItem.Click
        Try
            Dim oModule As AddinModule = CType(ObroVik.MSO.ADXAddinModule.CurrentInstance, AddinModule)
            If oModule.UsersForm IsNot Nothing Then
                oModule.UsersForm.BringToFront()
            Else
                Dim omyForm As New frmUserMaintenance
                oModule.UsersForm = omyForm
                omyForm.Show()
            End If
        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in Project.Users" & vbCrLf & "Stack Trace:" & stackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Before the context menu opens, items that only make sense for a project are hidden when a
    ''' root is selected; with nothing selected they all stay visible. Items are looked up by Name,
    ''' so renaming one in the designer makes the lookup return Nothing and the resulting error
    ''' lands in the message box.
    ''' </summary>
    Private Sub mnuProject_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuProject.Opening
        'Puts the code into the popup event.
        Dim bEnabled As Boolean = True
        Try
            If Me.tvwProject.SelectedNode IsNot Nothing Then
                ' The roots are recognised numerically here, so "0" and "-1" go through CDbl.
                If CDbl(Me.tvwProject.SelectedNode.Name) = 0 Or CDbl(Me.tvwProject.SelectedNode.Name) = -1 Then
                    bEnabled = False
                End If
            End If
            Me.mnuProject.Items("DeleteStripMenuItem").Visible = bEnabled
            Me.mnuProject.Items("AdjustOrderOfProjectsToolStripMenuItem").Visible = bEnabled
            Me.mnuProject.Items("ToolStripSeparator1").Visible = bEnabled
            Me.mnuProject.Items("AddToCategoriesToolStripItem").Visible = bEnabled
            Me.mnuProject.Items("MoveStripMenuItem").Visible = bEnabled
            Me.mnuProject.Items("ToolStripSeparator4").Visible = bEnabled
            Me.mnuProject.Items("ToolStripSeaparator5").Visible = bEnabled
            Me.mnuProject.Items("mnuArchiveProjects").Visible = bEnabled
        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred:" & ex.Message & " in Overview.PopupMenu" & vbCrLf & "Stack Trace:" & stackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected project between the current and archived areas. The direction comes from
    ''' its root: under "-1" it is unarchived, otherwise archived. frmArchiveProject returns the new
    ''' parent; one UPDATE sets ParentProjectID and IsActive (0 when archiving, 1 when unarchiving),
    ''' and the project's children follow it because they still reference it through
    ''' ParentProjectID.
    ''' </summary>
    Private Sub mnuArchiveProjects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuArchiveProjects.Click
        Dim bArchive As Boolean = True
        Dim oTopNode As TreeNode
        Dim sSub As String
        Dim aSourceNode() As TreeNode
        Try
            oTopNode = Me.tvwProject.SelectedNode
            While oTopNode.Parent IsNot Nothing
                oTopNode = oTopNode.Parent
            End While
            If oTopNode.Name = "-1" Then
                bArchive = False
            End If
            Dim ofrm As New frmArchiveProject
            ofrm.bArchive = bArchive
            If ofrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                'Update the current node to the new location
                sSub = "UPDATE tblProject SET ParentProjectID = @ParentProjectID, IsActive = " & IIf(bArchive, "0", "1") & " WHERE ProjectID = @ProjectID"
                Using conn As New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
                    conn.Open()
                    Using cmd As New VistaDB.Provider.VistaDBCommand(sSub, conn)
                        cmd.Parameters.AddWithValue("@ParentProjectID", ofrm.iParentProjectID)
                        cmd.Parameters.AddWithValue("@ProjectID", Me.tvwProject.SelectedNode.Name)
                        cmd.ExecuteNonQuery()
                    End Using
                End Using


                ' The tree is patched when the new parent is in it, appending the node after that
                ' parent's children, and rebuilt from the database otherwise.
                aSourceNode = Me.tvwProject.Nodes.Find(ofrm.iParentProjectID, True)
                If aSourceNode.Length > 0 Then
                    Me.tvwProject.SuspendLayout()
                    oTopNode = Me.tvwProject.SelectedNode
                    oTopNode.Remove()
                    aSourceNode(0).Nodes.Add(oTopNode)
                    Me.tvwProject.ResumeLayout()
                Else
                    LoadTree(My.Settings.DefaultConnectionString, Me.tvwProject)
                End If
            End If
        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred:" & ex.Message & " in Overview.PopupMenu" & vbCrLf & "Stack Trace:" & stackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try

    End Sub

    Private Sub uiPanel1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles uiPanel1.Resize

    End Sub
End Class
