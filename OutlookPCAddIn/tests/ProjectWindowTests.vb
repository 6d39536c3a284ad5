' Exercises the dashboard's project window end to end. This covers its fields, tags, time entries
' and user access, its email, contact, file, task and appointment panels, the detail windows they
' open, and the Find window. Tests create projects through CProject, file sample Outlook items
' into them through the session, open the project window, then check the database, the Outlook
' items and the open forms. Dialogs are answered ahead of time with s.Answer or s.AnswerMessage,
' so the queued answers must follow the order in which the code shows its dialogs.
Imports OutlookPCAddIn
Imports VistaDB.Provider

''' <summary>D: the project window in the dashboard, E: the item detail windows, H1: Find.</summary>
Public Class ProjectWindowTests

  ''' <summary>Makes a project through CProject (as frmNewProject does) and returns its id.</summary>
  Private Shared Function NewProject(name As String) As Integer
    ' The helper uses its own connection from the default connection string. The Using block
    ' closes it after iProjectID is read back from the object AddNew filled.
    Using cn As New VistaDBConnection(OutlookPCAddIn.My.Settings.DefaultConnectionString)
      cn.Open()
      ' ParentProjectID 0 places the project directly under the tree's root node, the node other
      ' tests find by key "0".
      Dim p As New CProject With {.sShortProjectName = name, .sLongProjectName = name & " notes", .bIsActive = True,
        .iParentProjectID = 0, .dDateCreated = Now, .sImportanceID = "Normal", .sProjectCreatorUserID = ""}
      p.AddNew(cn)
      Return p.iProjectID
    End Using
  End Function

  Private Shared Function OutlookItem(s As AddinSession, folderKind As Outlook.OlDefaultFolders, index As Integer) As Object
    ' Outlook Items collections are 1-based, so index 1 is the folder's first item.
    Return s.Folder(folderKind).Items.Item(index)
  End Function

  Private Shared Function Dashboard(p As frmProject) As frmProjectOverview
    ' The dashboard is the project window's MyParentForm; tests reach its Save button and project
    ' tree through it.
    Return p.MyParentForm
  End Function

  ''' <summary>Double-clicks a control (raises its DoubleClick as the mouse would).</summary>
  Private Shared Sub DoubleClick(c As Control)
    ' OnDoubleClick is protected on Control, so it is reached by reflection. The pump afterwards
    ' processes the messages the handler leaves, such as a window it opens.
    GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    AddinSession.Pump(1)
  End Sub

  ''' <summary>Queues the choice of the target project in frmSelectProjectToMove.</summary>
  Private Shared Sub AnswerMoveTo(s As AddinSession, projectID As Integer)
    s.Answer(Of frmSelectProjectToMove)(Sub(f)
                                          ' Tree nodes are keyed by the project id as text. Find
                                          ' searches every level (True), and the first match is
                                          ' taken.
                                          f.tvwProject.SelectedNode = f.tvwProject.Nodes.Find(projectID.ToString, True)(0)
                                          f.OK_Button.PerformClick()
                                        End Sub)
  End Sub

  ''' <summary>Queues the answer for the next file dialog (Mono's save/open dialog): types the path
  ''' into its file-name box and presses its accept button.</summary>
  Private Shared Sub AnswerFileDialog(s As AddinSession, path As String)
    s.Answer(Of Form)(Sub(d)
                        ' The file-name box is identified as a plain ComboBox, by exact type
                        ' rather than a subclass, whose style is DropDown; the two checks skip the
                        ' dialog's other combos.
                        d.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                        ' The button whose text is Save or Open is pressed, so the same helper
                        ' answers both kinds of dialog.
                        d.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
                      End Sub)
  End Sub

  ''' <summary>A path as the Windows shell hands it over (backslashes; MONO_IOMAP maps them).</summary>
  Private Shared Function WindowsPath(path As String) As String
    ' Only forward slashes change: /tmp/x/plan.txt becomes \tmp\x\plan.txt.
    Return path.Replace("/", "\")
  End Function

  Private Shared Function RaiseDrop(target As Control, ParamArray files() As String) As DragEventArgs
    ' The paths travel under the FileDrop format, as in a shell drag of files.
    Dim data As New DataObject(DataFormats.FileDrop, files)
    ' The allowed effects are Copy or Link and the starting effect is None. The target's DragEnter
    ' has to set Effect to Copy before the drop is raised.
    Dim e As New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy Or DragDropEffects.Link, DragDropEffects.None)
    GetType(Control).GetMethod("OnDragEnter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {e})
    ' If DragEnter leaves any other effect, OnDragDrop is not called, and the returned args show
    ' what DragEnter chose.
    If e.Effect = DragDropEffects.Copy Then GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {e})
    Return e
  End Function

  ''' <summary>Clicks a button of an old-style ToolBar (raises its ButtonClick).</summary>
  Private Shared Sub ClickToolBar(form As Control, index As Integer)
    ' The toolbar is searched for by name under the whole form. Single fails the test unless
    ' exactly one control named "toolBar1" exists.
    Dim bar = CType(form.Controls.Find("toolBar1", True).Single(), ToolBar)
    ' The event args carry the button at the given index, so the click counts as a click of that
    ' button.
    GetType(ToolBar).GetMethod("OnButtonClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(bar, {New ToolBarButtonClickEventArgs(bar.Buttons(index))})
  End Sub

  ''' <summary>Double-clicks the schedule where the appointment is drawn: tries the points of a
  ''' grid over the painted schedule until its AppointmentDoubleClick opens something.</summary>
  Private Shared Sub DoubleClickAppointment(sch As Janus.Windows.Schedule.Schedule, opened As Func(Of Boolean))
    ' Pumping and refreshing first bring the schedule's painted layout up to date before points
    ' are probed.
    AddinSession.Pump()
    sch.Refresh()
    Dim onDoubleClick = GetType(Control).GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
    ' The loop probes every 8 pixels across and every 4 down, and stops at the first point where
    ' opened() is true. If no point hits, the loop just ends and the caller's Single lookup fails.
    For x = 0 To sch.Width Step 8
      For y = 0 To sch.Height Step 4
        ' The left button with a click count of 2 stands in for a mouse double-click at (x, y).
        onDoubleClick.Invoke(sch, {New MouseEventArgs(MouseButtons.Left, 2, x, y, 0)})
        If opened() Then Return
      Next
    Next
  End Sub

  <Fact>
  Public Sub D1_ProjectInformationIsSavedWithTheDashboardsSave()
    Using s As New AddinSession()
      Dim id = NewProject("Harbour")
      ' A 'Customer' tag row gives the available tag list a second entry besides DoNotDelete.
      s.Scalar("INSERT INTO tblTag (TagID, SystemID, CanDelete) VALUES ('Customer', 'EMAIL', 1)")
      Dim p = s.OpenProject(id)
      Assert.Equal("Harbour", p.txtProjectName.Text)
      ' Nothing has been edited yet, so Save starts disabled; the edits below are what enable it.
      Assert.False(Dashboard(p).SaveToolStripButton.Enabled)
      p.txtProjectName.Text = "Harbour 2"
      p.txtLongDesc.Text = "Quay walls"
      p.chkIsActive.Checked = False
      p.dtpStartDate.Value = #3/1/2024#
      ' Start date is set and checked while the end date is unchecked. The row then stores
      ' StartDate and leaves EndDate NULL, which IFNULL reads back as ''.
      p.dtpStartDate.Checked = True
      p.dtpEndDate.Checked = False
      p.cmbStatus.SelectedItem = "IN PROGRESS"
      Assert.True(Dashboard(p).SaveToolStripButton.Enabled)
      p.lstAvailableTags.SelectedItems.Add("Customer")
      ' Both tags are added, then DoNotDelete is taken back, leaving only Customer.
      p.lstAvailableTags.SelectedItems.Add("DoNotDelete")
      p.btnAddItem.PerformClick()
      p.lstSelectedTags.SelectedItem = "DoNotDelete"
      p.btnRemoveitem.PerformClick()
      Assert.Equal({"Customer"}, p.lstSelectedTags.Items.Cast(Of String)())
      ' Double-clicking the green status picture switches to the yellow one. After the save,
      ' ProjectState 1 and tree image index 1 are the expected results.
      DoubleClick(p.picGreen)
      Assert.True(p.picYellow.Visible)
      Dashboard(p).SaveToolStripButton.PerformClick()
      Assert.Empty(s.Messages)
      Assert.False(Dashboard(p).SaveToolStripButton.Enabled)
      ' The fields are joined with '|' so one query checks them all. IsActive 0 comes from the
      ' unticked box, and substr keeps only the date part of StartDate.
      Assert.Equal("Harbour 2|Quay walls|0|2024-03-01|IN PROGRESS|1|", CStr(s.Scalar("SELECT ProjectShortName || '|' || ProjectLongName || '|' || IsActive || '|' || substr(StartDate, 1, 10) || '|' || ProjectStatusID || '|' || ProjectState || '|' || IFNULL(EndDate, '') FROM tblProject WHERE ProjectID = " & id)))
      Assert.Equal("Customer", s.Scalar("SELECT group_concat(TagID) FROM tblProjectTag WHERE ProjectID = " & id))
      Assert.Equal(1, Dashboard(p).tvwProject.Nodes.Find(id.ToString, True)(0).ImageIndex)
    End Using
  End Sub

  <Fact>
  Public Sub D2_TimeEntriesAreAddedEditedAndDeletedInTheGridAndSavedWithTheProject()
    Using s As New AddinSession()
      Dim id = NewProject("Harbour")
      Dim p = s.OpenProject(id)
      p.TabControl1.SelectedIndex = 2
      Dim cats = p.grdTime.RootTable.Columns("CategoryID").ValueList
      ' The category column's value list holds four entries. The row typed below gives 'TR', which
      ' is stored as TRAVEL.
      Assert.Equal(4, cats.Count)
      AddinSession.ClickCell(p.grdTime, 0, "ActionDate")
      ' Keys go in column order with Tab between cells: date, category, description, duration. The
      ' trailing Tab leaves the duration cell.
      AddinSession.PressKeys(p, "3/4/2024" & vbTab & "TR" & vbTab & "Site visit" & vbTab & "2.5" & vbTab)
      p.grdTime.UpdateData()
      p.grdTime.Col = 0
      ' Enter is sent while column 0 is current. The grid is expected to step to column 1 rather
      ' than to the next row.
      GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(p.grdTime, {New KeyEventArgs(Keys.Enter)})
      Assert.Equal(1, p.grdTime.Col)
      AddinSession.TypeCell(p.grdTime, 1, "Description", "Planning")
      AddinSession.TypeCell(p.grdTime, 1, "CategoryID", "WORK")
      p.grdTime.UpdateData()
      Assert.True(Dashboard(p).SaveToolStripButton.Enabled)
      Dashboard(p).SaveToolStripButton.PerformClick()
      Assert.Empty(s.Messages)
      ' Both rows are saved for the project, each with DateEntered set and no UserID in this
      ' non-Professional run.
      Assert.Equal(2L, s.Scalar("SELECT COUNT(*) FROM tblProjectTime WHERE ProjectID = " & id & " AND DateEntered IS NOT NULL AND UserID IS NULL"))
      Assert.Equal("2024-03-04|TRAVEL|2.5", s.Scalar("SELECT substr(ActionDate, 1, 10) || '|' || CategoryID || '|' || Duration FROM tblProjectTime WHERE Description = 'Site visit'"))
      ' Row 0 gets duration 3 and row 1 is deleted before the second save. Only Site visit
      ' remains, with its duration shown as 3.0.
      AddinSession.TypeCell(p.grdTime, 0, "Duration", "3")
      p.grdTime.MoveTo(p.grdTime.GetRow(1))
      p.grdTime.GetRow(1).Delete()
      Dashboard(p).SaveToolStripButton.PerformClick()
      Assert.Equal("Site visit|3.0", s.Scalar("SELECT group_concat(Description || '|' || Duration) FROM tblProjectTime"))
    End Using
  End Sub

  <Fact>
  Public Sub D3_ProjectUserAccessIsSavedAndTimeEntriesGetTheUser()
    Using s As New AddinSession()
      ' The Professional edition, database owner and pro user id are set so the users tab appears
      ' and time entries get a user. All three are reset in Finally.
      ModHelper.gbIsProfessionalVersion = True
      ModHelper.gbIsDBOwner = True
      OutlookPCAddIn.My.Settings.ProUserID = "sam"
      Try
        s.Scalar("INSERT INTO tblUsers (UserID, UserName, IsDBOwner) VALUES ('sam', 'Sam Carter', 1), ('tom', 'Tom Hill', 0)")
        Dim id = NewProject("Harbour")
        Dim p = s.OpenProject(id)
        ' With these flags the window has four tabs, and index 3 holds the user grid.
        Assert.Equal(4, p.TabControl1.TabPages.Count)
        p.TabControl1.SelectedIndex = 3
        Assert.Equal(2, p.grdUsers.RowCount)
        ' Grid order is not assumed, so the row for user 'tom' is looked up by UserID.
        Dim tom = Enumerable.Range(0, 2).First(Function(i) CStr(p.grdUsers.GetRow(i).Cells("UserID").Value) = "tom")
        AddinSession.ClickCell(p.grdUsers, tom, "CanAccess")
        Assert.True(p.bDatachanged)
        ' A WORK time entry is typed so that the save writes a tblProjectTime row stamped with the
        ' pro user id.
        AddinSession.TypeCell(p.grdTime, 0, "CategoryID", "WORK")
        Dashboard(p).SaveToolStripButton.PerformClick()
        Assert.Empty(s.Messages)
        Assert.Equal("sam", s.Scalar("SELECT UserID FROM tblProjectTime"))
        ' The inner query orders by UserID so group_concat yields a stable string. The owner row
        ' keeps CanAccess 0 and the clicked row gets 1.
        Assert.Equal("sam=0,tom=1", s.Scalar("SELECT group_concat(UserID || '=' || CanAccess) FROM (SELECT * FROM tblProjectUsers WHERE ProjectID = " & id & " ORDER BY UserID)"))
      Finally
        ModHelper.gbIsProfessionalVersion = False
        ModHelper.gbIsDBOwner = False
        OutlookPCAddIn.My.Settings.ProUserID = ""
      End Try
    End Using
  End Sub

  <Fact>
  Public Sub D4_EmailsPanelOpensDeletesUnlessDoNotDeleteAndMovesEmails()
    Using s As New AddinSession()
      Dim id = NewProject("Harbour")
      Dim other = NewProject("Lighthouse")
      ' The first Inbox item and the first Sent Items item are filed, so the email grid starts
      ' with two rows.
      s.FileItems(id, OutlookItem(s, Outlook.OlDefaultFolders.olFolderInbox, 1), OutlookItem(s, Outlook.OlDefaultFolders.olFolderSentMail, 1))
      Dim p = s.OpenProject(id)
      Assert.Equal(2, p.grdEmail.RowCount)
      ' The row whose subject starts with 'Kick-off' is located. The other row is then 1 -
      ' kickOff, since there are two rows.
      Dim kickOff = Enumerable.Range(0, 2).First(Function(i) CStr(p.grdEmail.GetRow(i).Cells("Subject").Value).StartsWith("Kick-off"))
      p.grdEmail.MoveTo(p.grdEmail.GetRow(kickOff))
      p.OpenToolStripMenuItem.PerformClick()
      ' The email is opened by menu and then by double-click. Only one email window is expected
      ' afterwards.
      DoubleClick(p.grdEmail)
      Dim opened = AddinSession.OpenForms(Of frmEmail)()
      Assert.Equal(1, opened.Count)
      Assert.Equal("Kick-off for the Harbour project", opened(0).txtSubject.Text)
      opened(0).Close()

      Dim kickOffID = p.grdEmail.GetRow(kickOff).Cells("EmailID").Value
      ' Tagging the email DoNotDelete makes the confirmed delete refuse with a message, so both
      ' emails stay stored.
      s.Scalar("INSERT INTO tblEmailTag (EmailID, TagID) VALUES (" & kickOffID & ", 'DoNotDelete')")
      s.AnswerMessage("delete this email", DialogResult.Yes)
      p.DeleteToolStripMenuItem.PerformClick()
      Assert.Contains(s.Messages, Function(m) m.Contains("'DoNotDelete' tag"))
      Assert.Equal(2L, s.Scalar("SELECT COUNT(*) FROM tblEmail"))

      p.grdEmail.MoveTo(p.grdEmail.GetRow(1 - kickOff))
      AnswerMoveTo(s, other)
      p.MoveToProjectToolStripMenuItem.PerformClick()
      ' The move takes the email out of this project's grid at once and stores the other project's
      ' id on the reply's row. Scalar yields integer columns as Long here, hence CLng.
      Assert.Equal(1, p.grdEmail.RowCount)
      Assert.Equal(CLng(other), s.Scalar("SELECT ProjectID FROM tblEmail WHERE Subject LIKE 'Re:%'"))

      ' With the tags cleared the next delete goes through. The table still counts 1 because the
      ' moved email lives on under the other project.
      s.Scalar("DELETE FROM tblEmailTag")
      p.grdEmail.MoveTo(p.grdEmail.GetRow(0))
      s.AnswerMessage("delete this email", DialogResult.Yes)
      p.DeleteToolStripMenuItem.PerformClick()
      Assert.Equal(0, p.grdEmail.RowCount)
      Assert.Equal(1L, s.Scalar("SELECT COUNT(*) FROM tblEmail"))
    End Using
  End Sub

  <Fact>
  Public Sub D5_ContactsPanelOpensSendsEmailMovesAndDeletesContacts()
    Using s As New AddinSession()
      Dim id = NewProject("Harbour")
      Dim other = NewProject("Lighthouse")
      s.FileItems(id, OutlookItem(s, Outlook.OlDefaultFolders.olFolderContacts, 1))
      Dim p = s.OpenProject(id)
      Assert.Equal(1, p.grdContacts.RowCount)
      p.grdContacts.MoveTo(p.grdContacts.GetRow(0))
      p.OpenToolStripMenuItem3.PerformClick()
      ' The contact is opened by menu and by double-click, and Single then requires exactly one
      ' contact window.
      DoubleClick(p.grdContacts)
      Assert.Equal("Berg", AddinSession.OpenForms(Of frmContact)().Single().txtLastName.Text)

      ' Sending an email from the contact opens a mail inspector addressed to the contact. Its
      ' region panel holds a project detail form carrying this project's id.
      p.SendEmailToolStripItem.PerformClick()
      Dim mail = CType(s.Outlook.ActiveInspector().CurrentItem, Outlook.MailItem)
      Assert.Equal("anna@example.com", mail.Recipients.Item(1).Name)
      Dim region = CType(s.Outlook.ActiveInspector(), Outlook.InspectorClass).RegionPanel.Controls.OfType(Of frmProjectDetail)().Single()
      Assert.Equal(id, region.iProjectID)

      AnswerMoveTo(s, other)
      p.MoveToProjectToolStripMenuItem3.PerformClick()
      Assert.Equal(0, p.grdContacts.RowCount)
      Assert.Equal(CLng(other), s.Scalar("SELECT ProjectID FROM tblContact"))

      ' Selecting the other project's node reloads the panels, so the moved contact appears there
      ' and is deleted from that project.
      Dashboard(p).tvwProject.SelectedNode = Dashboard(p).tvwProject.Nodes.Find(other.ToString, True)(0)
      Assert.Equal(1, p.grdContacts.RowCount)
      s.AnswerMessage("delete this contact", DialogResult.Yes)
      p.DeleteToolStripMenuItem3.PerformClick()
      Assert.Equal(0, p.grdContacts.RowCount)
      Assert.Equal(0L, s.Scalar("SELECT COUNT(*) FROM tblContact"))
      ' Confirmation prompts are recorded as messages too, so only messages containing 'error' are
      ' ruled out.
      Assert.Empty(s.Messages.Where(Function(m) m.Contains("error")))
    End Using
  End Sub

  <Fact>
  Public Sub D6_FilesPanelOpensNewDoubleClickMovesDeletesAndTakesDroppedFiles()
    ' A unique temp folder serves both as file storage and as the home of the file that will be
    ' linked.
    Dim folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "opc-files-" & Guid.NewGuid().ToString("N"))).FullName
    Dim linked = Path.Combine(folder, "linked.txt")
    File.WriteAllText(linked, "Linked notes")
    Using s As New AddinSession()
      ' The storage setting points at the temp folder for this test and is cleared in Finally.
      OutlookPCAddIn.My.Settings.FileStorageFolder = folder
      Try
        Dim id = NewProject("Harbour")
        Dim other = NewProject("Lighthouse")
        ' Filing the first Inbox item gives the files grid one row, agenda.txt, as the later steps
        ' show.
        s.FileItems(id, OutlookItem(s, Outlook.OlDefaultFolders.olFolderInbox, 1))
        Dim p = s.OpenProject(id)
        Assert.Equal(1, p.grdFiles.RowCount)

        p.NewStripMenuItem.PerformClick()
        Dim blank = AddinSession.OpenForms(Of frmFile)().Single()
        Assert.Equal("", blank.txtFileName.Text)
        Assert.Equal("Harbour", blank.txtProject.Text)
        ' Cancelling the blank file window asks whether to save. The queued No closes it without
        ' adding a row, which the later count of 3 confirms.
        s.AnswerMessage("save your changes", DialogResult.No)
        blank.Cancel_Button.PerformClick()

        p.grdFiles.MoveTo(p.grdFiles.GetRow(0))
        p.OpenToolStripMenuItem2.PerformClick()
        ' Each double-click asks what to do. The first answer opens the details window; the second
        ' accepts the default choice, which writes the file into the storage folder.
        s.Answer(Of frmFileDoubleClickSelection)(Sub(f)
                                                   f.radOpenDetails.Checked = True
                                                   f.OK_Button.PerformClick()
                                                 End Sub)
        DoubleClick(p.grdFiles)
        Assert.Equal("agenda.txt", AddinSession.OpenForms(Of frmFile)().Single().txtFileName.Text)
        s.Answer(Of frmFileDoubleClickSelection)(Sub(f) f.OK_Button.PerformClick())
        DoubleClick(p.grdFiles)
        Dim written = Path.Combine(folder, "agenda.txt")
        ' The written bytes must equal the sample file kept in the example-files folder beside the
        ' mailbox file.
        Assert.Equal(File.ReadAllBytes(Path.Combine(Path.GetDirectoryName(AddinSession.MailboxFile), "example-files", "agenda.txt")), File.ReadAllBytes(written))
        ' Starting the written file with its program then fails here (Mono finds no desktop opener
        ' under Xvfb) and the error box says so; the file itself is what the job stores.
        s.Messages.Clear()

        Dim plan = Path.Combine(folder, "plan.txt")
        File.WriteAllText(plan, "Quay wall plan")
        ' Two answers are queued for the two dropped files, in drop order. The first accepts the
        ' default and stores plan.txt inside the database (type 0); the second picks a link and
        ' stores only the path (type 1).
        s.Answer(Of frmDragDropFile)(Sub(f) f.OK_Button.PerformClick())
        s.Answer(Of frmDragDropFile)(Sub(f)
                                       f.radLinkFile.Checked = True
                                       f.OK_Button.PerformClick()
                                     End Sub)
        ' Paths go in with backslashes, as the shell hands them over. The grid then holds the
        ' original file plus both dropped files, three rows.
        RaiseDrop(p, WindowsPath(plan), WindowsPath(linked))
        Assert.Equal(3, p.grdFiles.RowCount)
        ' The stored content comes back from the detail's FileName column as bytes and is decoded
        ' as ASCII to compare with the text written earlier.
        Assert.Equal("Quay wall plan", Text.Encoding.ASCII.GetString(CType(s.Scalar("SELECT d.FileName FROM tblFileDetail d JOIN tblFile f ON f.FileID = d.FileID WHERE f.FileName = 'plan.txt' AND d.FileStorageType = 0"), Byte())))
        Assert.Equal(WindowsPath(linked), s.Scalar("SELECT d.LinkedFileName FROM tblFileDetail d JOIN tblFile f ON f.FileID = d.FileID WHERE f.FileName = 'linked.txt' AND d.FileStorageType = 1"))

        ' Rows are found by FileName because their order in the grid is not relied on.
        p.grdFiles.MoveTo(p.grdFiles.GetRows().First(Function(r) CStr(r.Cells("FileName").Value) = "agenda.txt"))
        AnswerMoveTo(s, other)
        p.MoveToProjectToolStripMenuItem2.PerformClick()
        Assert.Equal(CLng(other), s.Scalar("SELECT ProjectID FROM tblFile WHERE FileName = 'agenda.txt'"))

        p.grdFiles.MoveTo(p.grdFiles.GetRows().First(Function(r) CStr(r.Cells("FileName").Value) = "plan.txt"))
        s.AnswerMessage("delete this file", DialogResult.Yes)
        p.DeleteToolStripMenuItem2.PerformClick()
        Assert.Equal(1, p.grdFiles.RowCount)
        Assert.Equal(0L, s.Scalar("SELECT COUNT(*) FROM tblFile WHERE FileName = 'plan.txt'"))
        ' Deleting plan.txt removes its file row and its detail. Two details remain: agenda.txt,
        ' which was moved rather than deleted, and the linked file.
        Assert.Equal(2L, s.Scalar("SELECT COUNT(*) FROM tblFileDetail"))
        Assert.Empty(s.Messages.Where(Function(m) m.Contains("error")))
      Finally
        OutlookPCAddIn.My.Settings.FileStorageFolder = ""
      End Try
    End Using
  End Sub

  <Fact>
  Public Sub D7_TasksPanelOpensLoadsPredefinedTasksEditsDoneMovesAndDeletes()
    Using s As New AddinSession()
      Dim id = NewProject("Harbour")
      Dim other = NewProject("Lighthouse")
      s.Scalar("INSERT INTO tblPredefinedTasks (PredefinedDescription) VALUES ('Kick-off')")
      ' One predefined set with two details. 'Book room' has ParentTaskID 1, pointing at the first
      ' detail, so loading must map it to the new TaskID of 'Plan', as checked below.
      s.Scalar("INSERT INTO tblPredefinedTasksDetail (PredefinedTaskID, TaskSubject, TaskDetails, TaskOrder, ParentTaskID) VALUES (1, 'Plan', 'Plan it', 0, NULL), (1, 'Book room', NULL, 1, 1)")
      Dim budget = CType(OutlookItem(s, Outlook.OlDefaultFolders.olFolderTasks, 1), Outlook.TaskItem)
      s.FileItems(id, budget)
      Dim p = s.OpenProject(id)
      p.grdTask.MoveTo(p.grdTask.GetRow(0))
      p.OpenToolStripMenuItem1.PerformClick()
      DoubleClick(p.grdTask)
      Assert.Equal("Send the budget draft", AddinSession.OpenForms(Of frmTask)().Single().txtTaskSubject.Text)

      ' The load dialog is accepted as soon as it opens, loading the only predefined set.
      s.Answer(Of frmLoadTasks)(Sub(f) f.btnOK.PerformClick())
      p.mnuLoadTasks.PerformClick()
      ' The loaded tasks are listed before the filed one. Each loaded task also becomes an Outlook
      ' task, bringing the folder to three items.
      Assert.Equal(3, p.grdTask.RowCount)
      Assert.Equal("Plan|Book room|Send the budget draft", String.Join("|", p.grdTask.GetRows().Select(Function(r) CStr(r.Cells("TaskSummary").Value))))
      Assert.Equal(CLng(s.Scalar("SELECT TaskID FROM tblTask WHERE TaskSummary = 'Plan'")), CLng(s.Scalar("SELECT ParentTaskID FROM tblTask WHERE TaskSummary = 'Book room'")))
      Assert.Equal(3, s.Folder(Outlook.OlDefaultFolders.olFolderTasks).Items.Count)

      ' The task chooser must ensure a DueDate column exists. Ticking 'Due Date' then makes that
      ' column visible.
      p.ShowTaskFieldChooser.PerformClick()
      Assert.True(p.grdTask.RootTable.Columns.Contains("DueDate"))
      Dim chooser = Application.OpenForms.Cast(Of Form)().Single(Function(f) f.Text = "Task Fields")
      Dim list = chooser.Controls.OfType(Of CheckedListBox)().Single()
      ' The entry is matched through ToString, and the index of the match is ticked.
      list.SetItemChecked(list.Items.IndexOf(list.Items.Cast(Of Object)().First(Function(i) i.ToString() = "Due Date")), True)
      Assert.True(p.grdTask.RootTable.Columns("DueDate").Visible)
      chooser.Close()

      Dim row = p.grdTask.GetRows().First(Function(r) CStr(r.Cells("TaskSummary").Value) = "Send the budget draft")
      ' Ticking HasBeenCompleted on a row that has an Outlook task id updates both the database
      ' row and the Outlook task.
      AddinSession.ClickCell(p.grdTask, row.Position, "HasBeenCompleted")
      Assert.True(CBool(s.Scalar("SELECT HasBeenCompleted FROM tblTask WHERE TaskSummary = 'Send the budget draft'")))
      Assert.True(budget.Complete)
      ' A task whose Outlook item id is not stored yet is ticked in the database alone.
      s.Scalar("UPDATE tblTask SET OutlookTaskID = NULL WHERE TaskSummary = 'Book room'")
      AddinSession.ClickCell(p.grdTask, p.grdTask.GetRows().First(Function(r) CStr(r.Cells("TaskSummary").Value) = "Book room").Position, "HasBeenCompleted")
      Assert.True(CBool(s.Scalar("SELECT HasBeenCompleted FROM tblTask WHERE TaskSummary = 'Book room'")))

      p.grdTask.MoveTo(p.grdTask.GetRows().First(Function(r) CStr(r.Cells("TaskSummary").Value) = "Book room"))
      AnswerMoveTo(s, other)
      p.MoveToProjectToolStripMenuItem1.PerformClick()
      Assert.Equal(CLng(other), s.Scalar("SELECT ProjectID FROM tblTask WHERE TaskSummary = 'Book room'"))
      p.grdTask.MoveTo(p.grdTask.GetRows().First(Function(r) CStr(r.Cells("TaskSummary").Value) = "Plan"))
      s.AnswerMessage("delete this task", DialogResult.Yes)
      p.DeleteToolStripMenuItem1.PerformClick()
      ' After one task is moved away and another deleted, only the filed task remains in the grid.
      Assert.Equal("Send the budget draft", String.Join("|", p.grdTask.GetRows().Select(Function(r) CStr(r.Cells("TaskSummary").Value))))
      Assert.Equal(0L, s.Scalar("SELECT COUNT(*) FROM tblTask WHERE TaskSummary = 'Plan'"))
      Assert.Empty(s.Messages.Where(Function(m) m.Contains("error")))
    End Using
  End Sub

  <Fact>
  Public Sub D8_AppointmentsPanelShowsTheDaysMovesChangesTimesDeletesAndKeepsViewAndDay()
    ' The stored day and view set where the schedule opens; view 0 is the daily view, as the menu
    ' checks below show. Both settings are reset in Finally.
    OutlookPCAddIn.My.Settings.AppointmentDate = "Mar 04, 2024"
    OutlookPCAddIn.My.Settings.AppointmentView = 0
    Try
      Using s As New AddinSession()
        Dim id = NewProject("Harbour")
        Dim other = NewProject("Lighthouse")
        Dim weekly = CType(OutlookItem(s, Outlook.OlDefaultFolders.olFolderCalendar, 1), Outlook.AppointmentItem)
        Dim review = CType(OutlookItem(s, Outlook.OlDefaultFolders.olFolderCalendar, 2), Outlook.AppointmentItem)
        s.FileItems(id, weekly, review)
        Dim p = s.OpenProject(id)
        p.TabControl1.SelectedIndex = 1
        Dim sch = p.schAppointment
        Assert.Equal(#3/4/2024#, sch.SelectedDays.Start)
        ' On the stored day only the weekly meeting is shown; the review falls on a later day.
        Assert.Equal({"Harbour weekly meeting"}, sch.Appointments.Where(Function(a) a.StartTime.Date = sch.SelectedDays.Start).Select(Function(a) a.Text))
        ' Toolbar button 1 steps one day forward and button 0 one day back, each written to
        ' AppointmentDate. Button 3 jumps to today.
        ClickToolBar(p, 1)
        Assert.Equal(#3/5/2024#, CDate(OutlookPCAddIn.My.Settings.AppointmentDate))
        ClickToolBar(p, 0)
        Assert.Equal(#3/4/2024#, CDate(OutlookPCAddIn.My.Settings.AppointmentDate))
        ' The view menu stores 3 for monthly and 0 for daily in AppointmentView, and switches the
        ' schedule's View to match.
        p.MonthlyToolStripMenuItem.PerformClick()
        Assert.Equal(3, OutlookPCAddIn.My.Settings.AppointmentView)
        Assert.Equal(Janus.Windows.Schedule.ScheduleView.Month, sch.View)
        p.DailyToolStripMenuItem.PerformClick()
        Assert.Equal(0, OutlookPCAddIn.My.Settings.AppointmentView)
        ClickToolBar(p, 3)
        Assert.Equal(Date.Today, CDate(OutlookPCAddIn.My.Settings.AppointmentDate))

        Dim reviewAppt = sch.Appointments.First(Function(a) a.Text = "Harbour review")
        ' Changing the times on the schedule writes them to tblAppointment in yyyy-MM-dd HH:mm:ss
        ' form and to the Outlook item, without any save click.
        reviewAppt.StartTime = #3/14/2024 3:00:00 PM#
        reviewAppt.EndTime = #3/14/2024 4:30:00 PM#
        Assert.Equal("2024-03-14 15:00:00|2024-03-14 16:30:00", s.Scalar("SELECT StartTime || '|' || EndTime FROM tblAppointment WHERE AppointmentSummary = 'Harbour review'"))
        Assert.Equal(#3/14/2024 3:00:00 PM#, review.Start)
        Assert.Equal(#3/14/2024 4:30:00 PM#, review.End)

        ' The selection is cleared so the move acts on the weekly meeting alone. Afterwards one
        ' appointment is left in this project's schedule.
        sch.SelectedAppointments.Clear()
        sch.SelectedAppointments.Add(sch.Appointments.First(Function(a) a.Text = "Harbour weekly meeting"))
        AnswerMoveTo(s, other)
        p.ToolStripMenuItem11.PerformClick()
        Assert.Equal(CLng(other), s.Scalar("SELECT ProjectID FROM tblAppointment WHERE AppointmentSummary = 'Harbour weekly meeting'"))
        Assert.Equal(1, sch.Appointments.Count)
        ' The remaining appointment is selected for the delete. The table still holds 1 row, the
        ' moved meeting.
        sch.SelectedAppointments.Add(sch.Appointments(0))
        s.AnswerMessage("delete this appointment", DialogResult.Yes)
        p.ToolStripMenuItem10.PerformClick()
        Assert.Equal(0, sch.Appointments.Count)
        Assert.Equal(1L, s.Scalar("SELECT COUNT(*) FROM tblAppointment"))
        Assert.Empty(s.Messages.Where(Function(m) m.Contains("error")))
      End Using
    Finally
      OutlookPCAddIn.My.Settings.AppointmentDate = ""
      OutlookPCAddIn.My.Settings.AppointmentView = 0
    End Try
  End Sub

  <Fact>
  Public Sub D8_AppointmentWindowShowsTheStoredAppointmentAndSavesNotesImportanceAndTags()
    ' The stored day is set to the review's day so the schedule opens showing it.
    OutlookPCAddIn.My.Settings.AppointmentDate = "Mar 14, 2024"
    Try
      Using s As New AddinSession()
        Dim id = NewProject("Harbour")
        s.FileItems(id, OutlookItem(s, Outlook.OlDefaultFolders.olFolderCalendar, 2))
        Dim p = s.OpenProject(id)
        p.TabControl1.SelectedIndex = 1
        p.uiPanelTop.SelectedPanel = p.uiPanelAppointments
        ' Scrolling the view to start at 13:00 puts the 14:00 appointment on screen for the
        ' probing double-click.
        p.schAppointment.FirstVisibleTime = New TimeSpan(13, 0, 0)
        DoubleClickAppointment(p.schAppointment, Function() AddinSession.OpenForms(Of frmAppointment)().Count > 0)
        Dim f = AddinSession.OpenForms(Of frmAppointment)().Single()
        ' Opening the same appointment through the menu must return the window already open, not a
        ' second one.
        p.ToolStripMenuItem9.PerformClick()
        Assert.Same(f, AddinSession.OpenForms(Of frmAppointment)().Single())
        Assert.Equal("Harbour review", f.txtSubject.Text)
        Assert.Equal("Harbour", f.txtProject.Text)
        Assert.Equal(#3/14/2024 2:00:00 PM#, CDate(f.txtStartTime.Text))
        ' The view button shows the Outlook appointment itself in an inspector.
        f.cmdViewAppointment.PerformClick()
        Assert.Equal("Harbour review", CType(s.Outlook.ActiveInspector().CurrentItem, Outlook.AppointmentItem).Subject)
        f.txtLongFileDesc.Text = "Bring the quay drawings"
        f.cmbImportance.SelectedValue = "High"
        f.lstAvailableTags.SelectedItem = "DoNotDelete"
        f.btnAddItem.PerformClick()
        f.OK_Button.PerformClick()
        Assert.True(f.IsDisposed)
        Assert.Empty(s.Messages)
        Assert.Equal("Bring the quay drawings|High", s.Scalar("SELECT AppointmentDesc || '|' || ImportanceID FROM tblAppointment"))
        Assert.Equal("DoNotDelete", s.Scalar("SELECT TagID FROM tblAppointmentTag"))
        ' The add-in's list of open appointment windows is empty once OK closes the window.
        Assert.Empty(s.Addin.AppointmentForms.Cast(Of Object)())
      End Using
    Finally
      OutlookPCAddIn.My.Settings.AppointmentDate = ""
    End Try
  End Sub

  <Fact>
  Public Sub D9_TheProjectWindowOpensOnTheLastTabWithThePanelSizesFromTheSettings()
    ' Panel heights are fractions of the main panel's height. With a main panel of 600 pixels, the
    ' top panel should be near 300 and the middle near 120; the middle's range accepts up to 12
    ' pixels less.
    OutlookPCAddIn.My.Settings.TopPanelHeight = 0.5
    OutlookPCAddIn.My.Settings.MiddlePanelheight = 0.2
    Try
      Using s As New AddinSession()
        Dim id = NewProject("Harbour")
        Dim p = s.OpenProject(id)
        Dim main = p.uiPanelMain.Height
        Assert.InRange(p.uiPanelTop.Height, main * 0.5 - 4, main * 0.5 + 4)
        Assert.InRange(p.uiPanelMiddle.Height, main * 0.2 - 12, main * 0.2 + 4)
        ' Changing tab stores its index in CurrentProjectTab, and the assertions below show a
        ' newly built project window opening on that tab.
        p.TabControl1.SelectedIndex = 2
        Assert.Equal(2, OutlookPCAddIn.My.Settings.CurrentProjectTab)
        Dim tree = Dashboard(p).tvwProject
        ' Selecting the root node, key "0" searched at the top level only, empties the panel
        ' container. Reselecting the project then builds a new window.
        tree.SelectedNode = tree.Nodes.Find("0", False)(0)
        Assert.Equal(0, Dashboard(p).uiPanel2Container.Controls.Count)
        tree.SelectedNode = tree.Nodes.Find(id.ToString, True)(0)
        Dim reopened = CType(Dashboard(p).uiPanel2Container.Controls(0), frmProject)
        Assert.NotSame(p, reopened)
        Assert.Equal(2, reopened.TabControl1.SelectedIndex)
        Assert.Empty(s.Messages)
      End Using
    Finally
      OutlookPCAddIn.My.Settings.TopPanelHeight = 0.4
      OutlookPCAddIn.My.Settings.MiddlePanelheight = 0.3
      OutlookPCAddIn.My.Settings.CurrentProjectTab = 0
    End Try
  End Sub

  <Fact>
  Public Sub E1_EmailWindowShowsTheStoredEmailAndSavesNotesImportanceAndTags()
    Using s As New AddinSession()
      Dim id = NewProject("Harbour")
      s.FileItems(id, OutlookItem(s, Outlook.OlDefaultFolders.olFolderInbox, 1))
      Dim p = s.OpenProject(id)
      ' Opening the filed email shows sender, recipients, body and project name in the email
      ' window.
      p.OpenToolStripMenuItem.PerformClick()
      Dim f = AddinSession.OpenForms(Of frmEmail)().Single()
      Assert.Equal("Anna Berg", f.txtFrom.Text)
      Assert.Contains("tom@example.com", f.txtTo.Text)
      Assert.Contains("the agenda is attached", f.rtbBody.Text)
      Assert.Equal("Harbour", f.txtProject.Text)
      f.txtLongFileDesc.Text = "Agenda for Monday"
      f.cmbImportance.SelectedValue = "High"
      f.lstAvailableTags.SelectedItem = "DoNotDelete"
      f.btnAddItem.PerformClick()
      ' View shows the Outlook item in an inspector before OK saves the description, importance
      ' and tag.
      f.cmdViewEmail.PerformClick()
      Assert.Equal("Kick-off for the Harbour project", CType(s.Outlook.ActiveInspector().CurrentItem, Outlook.MailItem).Subject)
      f.OK_Button.PerformClick()
      Assert.Empty(s.Messages)
      Assert.True(f.IsDisposed)
      Assert.Equal("Agenda for Monday|High", s.Scalar("SELECT EmailDesc || '|' || ImportanceID FROM tblEmail"))
      Assert.Equal("DoNotDelete", s.Scalar("SELECT TagID FROM tblEmailTag"))
      ' After OK, the project's email grid shows the new importance without the project being
      ' reopened.
      Assert.Equal("High", p.grdEmail.GetRow(0).Cells("ImportanceID").Value)
    End Using
  End Sub

  <Fact>
  Public Sub E2_ContactWindowShowsTheStoredContactAndSavesNotesImportanceAndTags()
    Using s As New AddinSession()
      Dim id = NewProject("Harbour")
      s.FileItems(id, OutlookItem(s, Outlook.OlDefaultFolders.olFolderContacts, 1))
      Dim p = s.OpenProject(id)
      p.OpenToolStripMenuItem3.PerformClick()
      Dim f = AddinSession.OpenForms(Of frmContact)().Single()
      Assert.Equal("Anna", f.txtFirstName.Text)
      Assert.Equal("Harbour", f.txtProject.Text)
      f.txtLongFileDesc.Text = "Harbour Ltd project lead"
      f.cmbImportance.SelectedValue = "Urgent"
      f.lstAvailableTags.SelectedItem = "DoNotDelete"
      ' Double-clicking an available tag moves it to the chosen list, just as the add button does
      ' in the other windows.
      DoubleClick(f.lstAvailableTags)
      f.cmdViewContact.PerformClick()
      Assert.Equal("Berg", CType(s.Outlook.ActiveInspector().CurrentItem, Outlook.ContactItem).LastName)
      f.OK_Button.PerformClick()
      Assert.Empty(s.Messages)
      Assert.True(f.IsDisposed)
      Assert.Equal("Harbour Ltd project lead|Urgent", s.Scalar("SELECT ContactDesc || '|' || ImportanceID FROM tblContact"))
      Assert.Equal("DoNotDelete", s.Scalar("SELECT TagID FROM tblContactTag"))
      Assert.Equal("Urgent", p.grdContacts.GetRow(0).Cells("ImportanceID").Value)
    End Using
  End Sub

  <Fact>
  Public Sub E3_FileWindowAddsGetsAndDeletesVersionsAndSaves()
    Dim folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "opc-file-" & Guid.NewGuid().ToString("N"))).FullName
    Dim plan = Path.Combine(folder, "plan.txt")
    File.WriteAllText(plan, "Quay wall plan")
    Using s As New AddinSession()
      Dim id = NewProject("Harbour")
      Dim p = s.OpenProject(id)
      p.NewStripMenuItem.PerformClick()
      Dim f = AddinSession.OpenForms(Of frmFile)().Single()
      s.Answer(Of frmSelectFileToAdd)(Sub(d)
                                        d.txtFileName.Text = WindowsPath(plan)
                                        d.txtShortFileDesc.Text = "First draft"
                                        ' BeginInvoke queues the OK press on the message loop, so
                                        ' it runs once the add dialog is up.
                                        d.BeginInvoke(New Action(AddressOf d.OK_Button.PerformClick))
                                      End Sub)
      f.cmdAddFile.PerformClick()
      Assert.Equal("plan.txt", f.txtFileName.Text)
      ' The same path is added again, this time as a link, giving two detail rows.
      s.Answer(Of frmSelectFileToAdd)(Sub(d)
                                        d.txtFileName.Text = WindowsPath(plan)
                                        d.radLinkFile.Checked = True
                                        d.BeginInvoke(New Action(AddressOf d.OK_Button.PerformClick))
                                      End Sub)
      f.cmdAddFile.PerformClick()
      Assert.Equal(2, f.grdDetails.RowCount)
      ' The linked detail in row 1 is deleted after confirmation, leaving the stored copy.
      f.grdDetails.MoveTo(f.grdDetails.GetRow(1))
      s.AnswerMessage("delete this file", DialogResult.Yes)
      f.cmdDelete.PerformClick()
      Assert.Equal(1, f.grdDetails.RowCount)
      f.grdDetails.MoveTo(f.grdDetails.GetRow(0))
      ' Get File writes the selected stored version to the path typed into the save dialog.
      AnswerFileDialog(s, Path.Combine(folder, "copy.txt"))
      f.cmdGetFile.PerformClick()
      Assert.Equal("Quay wall plan", File.ReadAllText(Path.Combine(folder, "copy.txt")))
      f.txtLongFileDesc.Text = "Drawings for the quay"
      f.cmbImportance.SelectedValue = "High"
      f.lstAvailableTags.SelectedItem = "DoNotDelete"
      f.btnAddItem.PerformClick()
      f.OK_Button.PerformClick()
      Assert.True(f.IsDisposed)
      ' Every message box is recorded in order: the two add notices, the delete question and the
      ' write notice.
      Assert.Equal({"The file has been successfully added", "The file has been successfully added", "Are you sure you want to delete this file?", "The file was written successfully!"}, s.Messages)
      Assert.Equal("plan.txt|Drawings for the quay|High|" & id, s.Scalar("SELECT FileName || '|' || LongDesc || '|' || ImportanceID || '|' || ProjectID FROM tblFile"))
      ' Only the first detail remains, with its short description and storage type 0.
      Assert.Equal("First draft|0", s.Scalar("SELECT group_concat(ShortDesc || '|' || FileStorageType) FROM tblFileDetail"))
      Assert.Equal("DoNotDelete", s.Scalar("SELECT TagID FROM tblFileTag"))
      Assert.Equal(1, p.grdFiles.RowCount)
    End Using
  End Sub

  <Fact>
  Public Sub E4_TaskWindowRefusesDueBeforeStartAndSavesToTheDatabaseAndOutlook()
    Using s As New AddinSession()
      Dim id = NewProject("Harbour")
      Dim budget = CType(OutlookItem(s, Outlook.OlDefaultFolders.olFolderTasks, 1), Outlook.TaskItem)
      s.FileItems(id, budget)
      Dim p = s.OpenProject(id)
      p.OpenToolStripMenuItem1.PerformClick()
      Dim f = AddinSession.OpenForms(Of frmTask)().Single()
      ' The due date comes from the Outlook task. It is then set before the start date to trigger
      ' the refusal.
      Assert.Equal(#3/12/2024#, f.dtpDueDate.Value.Date)
      f.txtLongFileDesc.Text = "Rough numbers first"
      f.cmbImportance.SelectedValue = "Urgent"
      f.chkCompleted.Checked = True
      f.lstAvailableTags.SelectedItem = "DoNotDelete"
      f.btnAddItem.PerformClick()
      f.dtpDueDate.Value = #3/1/2024#
      f.OK_Button.PerformClick()
      ' The refusal keeps the window open and writes nothing, not even the tag chosen before OK.
      Assert.Equal({"The Due Date cannot be before the Start Date!"}, s.Messages)
      Assert.False(f.IsDisposed)
      Assert.Equal(0L, s.Scalar("SELECT COUNT(*) FROM tblTaskTag"))
      f.dtpDueDate.Value = #3/20/2024#
      f.OK_Button.PerformClick()
      Assert.True(f.IsDisposed)
      ' The second OK writes description, importance, completion and due date to tblTask. The
      ' completion and the due date also reach the Outlook task.
      Assert.Equal("Rough numbers first|Urgent|1|2024-03-20", s.Scalar("SELECT TaskDesc || '|' || ImportanceID || '|' || HasBeenCompleted || '|' || substr(TaskDueDate, 1, 10) FROM tblTask"))
      Assert.Equal("DoNotDelete", s.Scalar("SELECT TagID FROM tblTaskTag"))
      Assert.True(budget.Complete)
      Assert.Equal(#3/20/2024#, budget.DueDate.Date)
      Assert.Equal("Urgent", p.grdTask.GetRow(0).Cells("ImportanceID").Value)
      p.OpenToolStripMenuItem1.PerformClick()
      f = AddinSession.OpenForms(Of frmTask)().Single()
      ' Closing after a change asks whether to save, and Yes writes HasBeenCompleted back to 0.
      f.chkCompleted.Checked = False
      s.AnswerMessage("save your changes", DialogResult.Yes)
      f.Close()
      Assert.Equal(0L, CLng(s.Scalar("SELECT HasBeenCompleted FROM tblTask")))
    End Using
  End Sub

  <Fact>
  Public Sub H1_FindSearchesTheProjectsItemsByTextTagAndImportanceAndOpensThem()
    Using s As New AddinSession()
      Dim id = NewProject("Harbour")
      s.FileItems(id, OutlookItem(s, Outlook.OlDefaultFolders.olFolderInbox, 1), OutlookItem(s, Outlook.OlDefaultFolders.olFolderContacts, 1),
                OutlookItem(s, Outlook.OlDefaultFolders.olFolderTasks, 1), OutlookItem(s, Outlook.OlDefaultFolders.olFolderCalendar, 2))
      ' Tagging the contact DoNotDelete gives the tag-only search below something to find.
      s.Scalar("INSERT INTO tblContactTag (ContactID, TagID) SELECT ContactID, 'DoNotDelete' FROM tblContact")
      s.Click("Find in MissingLink")
      ' The Find button is clicked twice; Single below shows only one Find window is open.
      s.Click("Find in MissingLink")
      Dim f = AddinSession.OpenForms(Of frmFind)().Single()
      ' Result types are sorted and joined with '|' so each result set compares as one string,
      ' whatever the grid order.
      Dim found = Function() String.Join("|", f.grdResults.GetRows().Select(Function(r) CStr(r.Cells("SearchType").Value)).OrderBy(Function(t) t))

      ' A search with empty text and no tag chosen is refused with a message.
      f.btnFind.PerformClick()
      Assert.Equal({"You must enter something to search for."}, s.Messages)
      f.txtSearch.Text = "Harbour"
      f.btnFind.PerformClick()
      ' With every type ticked, the text matches the appointment, email and files results.
      Assert.Equal("Appointment|Email|Files", found())
      f.chkEmail.Checked = False
      f.chkFiles.Checked = False
      f.btnFind.PerformClick()
      Assert.Equal("Appointment", found())
      ' Importance 'Urgent' filters the appointment result out, and 'ALL' removes the filter
      ' again.
      f.cmbImportance.SelectedValue = "Urgent"
      f.btnFind.PerformClick()
      Assert.Equal("", found())
      f.cmbImportance.SelectedValue = "ALL"
      f.txtSearch.Text = ""
      ' With empty text, the selected tag alone drives the search and finds only the tagged
      ' contact.
      f.lstAvailableTags.SelectedItem = "DoNotDelete"
      f.btnFind.PerformClick()
      Assert.Equal("Contact", found())
      f.btnView.PerformClick()
      Assert.Equal("Berg", AddinSession.OpenForms(Of frmContact)().Single().txtLastName.Text)
      f.Button1.PerformClick()
      f.chkEmail.Checked = True
      f.chkFiles.Checked = True
      f.txtSearch.Text = "budget"
      f.btnFind.PerformClick()
      Assert.Equal("Tasks", found())
      f.btnView.PerformClick()
      Assert.Equal("Send the budget draft", AddinSession.OpenForms(Of frmTask)().Single().txtTaskSubject.Text)

      f.txtSearch.Text = "Harbour"
      f.btnFind.PerformClick()
      f.grdResults.MoveTo(f.grdResults.GetRows().First(Function(r) CStr(r.Cells("SearchType").Value) = "Appointment"))
      f.btnView.PerformClick()
      Assert.Equal("Harbour review", AddinSession.OpenForms(Of frmAppointment)().Single().txtSubject.Text)
      f.grdResults.MoveTo(f.grdResults.GetRows().First(Function(r) CStr(r.Cells("SearchType").Value) = "Files"))
      f.btnView.PerformClick()
      Assert.Equal("agenda.txt", AddinSession.OpenForms(Of frmFile)().Single().txtFileName.Text)
      f.grdResults.MoveTo(f.grdResults.GetRows().First(Function(r) CStr(r.Cells("SearchType").Value) = "Email"))
      ' Double-clicking a result opens it just as View does. The only message recorded in the
      ' whole test is the empty-search refusal.
      DoubleClick(f.grdResults)
      Dim mail = AddinSession.OpenForms(Of frmEmail)().Single()
      Assert.Equal("Kick-off for the Harbour project", mail.txtSubject.Text)
      Assert.Equal("Harbour", mail.txtProject.Text)
      Assert.Equal(1, s.Messages.Count)
    End Using
  End Sub

  <Fact>
  Public Sub PanelsRefuseToDeleteDoNotDeleteItemsAndToMoveIntoTheRoot()
    Using s As New AddinSession()
      Dim id = NewProject("Harbour")
      s.FileItems(id, OutlookItem(s, Outlook.OlDefaultFolders.olFolderInbox, 1), OutlookItem(s, Outlook.OlDefaultFolders.olFolderContacts, 1),
                OutlookItem(s, Outlook.OlDefaultFolders.olFolderTasks, 1), OutlookItem(s, Outlook.OlDefaultFolders.olFolderCalendar, 2))
      For Each kind In {"Contact", "File", "Task", "Appointment"}
        ' Every row of the contact, file, task and appointment tables is tagged DoNotDelete by an
        ' INSERT ... SELECT built from the kind name; for "Task" the statement inserts TaskID rows
        ' from tblTask into tblTaskTag.
        s.Scalar("INSERT INTO tbl" & kind & "Tag (" & kind & "ID, TagID) SELECT " & kind & "ID, 'DoNotDelete' FROM tbl" & kind)
      Next
      Dim p = s.OpenProject(id)
      ' The delete items for contacts, files, tasks and appointments run in that order, each
      ' confirmed with Yes. The appointment must be selected before its delete.
      For Each item In {p.DeleteToolStripMenuItem3, p.DeleteToolStripMenuItem2, p.DeleteToolStripMenuItem1, p.ToolStripMenuItem10}
        s.AnswerMessage("Are you sure", DialogResult.Yes)
        If item Is p.ToolStripMenuItem10 Then p.schAppointment.SelectedAppointments.Add(p.schAppointment.Appointments(0))
        item.PerformClick()
      Next
      ' Moving the email to project 0, the root node, is refused with a message.
      AnswerMoveTo(s, 0)
      p.MoveToProjectToolStripMenuItem.PerformClick()
      Assert.Equal({"You cannot delete this Contact because it has a 'DoNotDelete' tag.",
                    "You cannot delete this File because it has a 'DoNotDelete' tag.",
                    "You cannot delete this Task because it has a 'DoNotDelete' tag.",
                    "You cannot delete this Appointment because it has a 'DoNotDelete' tag.",
                    "You cannot move this Email to the ""Current Projects"" project"}, s.Messages.Where(Function(m) Not m.StartsWith("Are you sure")))
      ' All five items survive: one of each tagged kind, plus the email still in this project.
      Assert.Equal(5L, s.Scalar("SELECT (SELECT COUNT(*) FROM tblContact) + (SELECT COUNT(*) FROM tblFile) + (SELECT COUNT(*) FROM tblTask) + (SELECT COUNT(*) FROM tblAppointment) + (SELECT COUNT(*) FROM tblEmail WHERE ProjectID = " & id & ")"))
    End Using
  End Sub

  <Fact>
  Public Sub SaveRollsBackTheWholeProjectWhenATimeEntryHasNoCategory()
    Using s As New AddinSession()
      Dim id = NewProject("Harbour")
      Dim p = s.OpenProject(id)
      p.txtProjectName.Text = "Harbour 2"
      p.lstAvailableTags.SelectedItem = "DoNotDelete"
      p.btnAddItem.PerformClick()
      ' A time row with a description but no category makes the save fail. The rename and the tag
      ' added before it must then be missing too, and Save stays enabled.
      AddinSession.TypeCell(p.grdTime, 0, "Description", "Site visit")
      p.grdTime.UpdateData()
      Dashboard(p).SaveToolStripButton.PerformClick()
      Assert.Contains("You must select a valid Category!", s.Messages.Single())
      Assert.True(Dashboard(p).SaveToolStripButton.Enabled)
      Assert.Equal("Harbour", s.Scalar("SELECT ProjectShortName FROM tblProject"))
      Assert.Equal(0L, s.Scalar("SELECT COUNT(*) FROM tblProjectTag"))
      Assert.Equal(0L, s.Scalar("SELECT COUNT(*) FROM tblProjectTime"))
    End Using
  End Sub

  <Fact>
  Public Sub DetailWindowsAskToSaveChangesWhenClosed()
    Using s As New AddinSession()
      Dim id = NewProject("Harbour")
      s.FileItems(id, OutlookItem(s, Outlook.OlDefaultFolders.olFolderSentMail, 1), OutlookItem(s, Outlook.OlDefaultFolders.olFolderContacts, 1),
                OutlookItem(s, Outlook.OlDefaultFolders.olFolderTasks, 1))
      Dim p = s.OpenProject(id)
      p.OpenToolStripMenuItem.PerformClick()
      p.OpenToolStripMenuItem3.PerformClick()
      p.OpenToolStripMenuItem1.PerformClick()
      Dim mail = AddinSession.OpenForms(Of frmEmail)().Single()
      Dim contact = AddinSession.OpenForms(Of frmContact)().Single()
      Dim task = AddinSession.OpenForms(Of frmTask)().Single()
      mail.txtLongFileDesc.Text = "Reply sent"
      ' One answer is queued per close. Yes saves and closes the email window; Cancel keeps the
      ' contact window open and in the add-in's contact list; No closes the task window without
      ' saving.
      s.AnswerMessage("save your changes", DialogResult.Yes)
      mail.Close()
      contact.txtLongFileDesc.Text = "Kept open"
      s.AnswerMessage("save your changes", DialogResult.Cancel)
      contact.Close()
      task.txtLongFileDesc.Text = "Not saved"
      s.AnswerMessage("save your changes", DialogResult.No)
      task.Close()
      Assert.Equal(3, s.Messages.Count)
      Assert.True(mail.IsDisposed)
      Assert.Equal("Reply sent", s.Scalar("SELECT EmailDesc FROM tblEmail"))
      Assert.False(contact.IsDisposed)
      Assert.Equal(1, s.Addin.ContactForms.Count)
      Assert.True(task.IsDisposed)
      Assert.Equal(0, s.Addin.TaskForms.Count)
      ' The task description keeps its earlier value because the No answer discarded the edit.
      Assert.Equal("Send the budget draft", s.Scalar("SELECT TaskDesc FROM tblTask"))
    End Using
  End Sub

End Class
