' Drives the project window's menu items and grids, and the mail-folder pane in the Outlook
' explorer, then checks the database rows, Outlook items, settings and open forms each action
' leaves behind. Every test holds an AddinSession in a Using block, so the session ends with the
' test. Most tests go through OpenProject, which stores project 1, runs the caller's extra
' inserts, and returns the selected project window. Tests that change shared settings or the
' edition flag put them back in Finally blocks, because later tests in the same process read the
' same values.
Imports OutlookPCAddIn

''' <summary>D, G: the project window's menu items, grid edits and panel sizes, and the mail-folder
''' pane, as the program joins them.</summary>
Public Class JoinTests

  <Fact>
  Public Sub D4_D5_ShowFieldChooserOpensTheEmailAndContactGridsChoosers()
    Using s As New AddinSession()
      Dim p = OpenProject(s)
      ' Both chooser items are clicked. The first is expected to open the email grid's chooser and
      ' the second the contact grid's, which is why exactly one "Contact Fields" form is asserted
      ' at the end.
      p.ShowFieldChooserToolStripMenuItem.PerformClick()
      p.ShowFieldChooserToolStripMenuItem1.PerformClick()
      Dim chooser = AddinSession.OpenForms(Of Form)().Single(Function(f) f.Text = "Email Fields")
      Dim list = CType(chooser.Controls(0), CheckedListBox)
      ' Ticking the entry in the chooser's checked list is what the assertion ties to the
      ' visibility of the grid's EmailID column.
      list.SetItemChecked(list.FindStringExact("E-mail ID"), True)
      Assert.True(p.grdEmail.RootTable.Columns("EmailID").Visible)
      Assert.Single(AddinSession.OpenForms(Of Form)(), Function(f) f.Text = "Contact Fields")
    End Using
  End Sub

  <Fact>
  Public Sub D6_OpenFileWritesTheLatestVersionIntoTheStorageFolder()
    ' A fresh folder per run, with a dash-free GUID in its name, keeps the written file apart from
    ' other runs. The folder is deleted recursively in Finally.
    Dim folder = Path.Combine(Path.GetTempPath(), "opc-files-" & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(folder)
    Dim oldFolder = OutlookPCAddIn.My.Settings.FileStorageFolder
    Try
      Using s As New AddinSession()
        Dim p = OpenProject(s, Sub()
                                 s.Scalar("INSERT INTO tblFile (ShortDesc, ProjectID, FileName) VALUES ('Plan', 1, 'plan.txt')")
                                 ' Two stored versions (storage type 0) of FileID 1 are inserted.
                                 ' The second has the later DateAdded, and it is the one whose
                                 ' content the menu item is expected to write out.
                                 s.Scalar("INSERT INTO tblFileDetail (FileID, FileName, DateAdded, FileStorageType) VALUES (1, X'6F6C64', '2024-01-01', 0)")
                                 s.Scalar("INSERT INTO tblFileDetail (FileID, FileName, DateAdded, FileStorageType) VALUES (1, X'6E6577', '2024-02-01', 0)")
                               End Sub)
        ' The folder is set only after the project window is open. The assertion therefore also
        ' shows that the setting is read when the item is clicked.
        OutlookPCAddIn.My.Settings.FileStorageFolder = folder
        p.OpenLatestFileToolStripMenuItem.PerformClick()
        Assert.Equal("new", File.ReadAllText(Path.Combine(folder, "plan.txt")))
      End Using
    Finally
      OutlookPCAddIn.My.Settings.FileStorageFolder = oldFolder
      Directory.Delete(folder, True)
    End Try
  End Sub

  <Fact>
  Public Sub D7_TaskOrderMovesTheCurrentTaskAndShowsTheOrder()
    Using s As New AddinSession()
      Dim p = OpenProject(s, Sub()
                               s.Scalar("INSERT INTO tblTask (ProjectID, TaskSummary, TaskOrder) VALUES (1, 'First', 1)")
                               s.Scalar("INSERT INTO tblTask (ProjectID, TaskSummary, TaskOrder) VALUES (1, 'Second', 2)")
                             End Sub)
      ' Row 1 holds the task with TaskOrder 2. Moving it up swaps the orders (2 becomes 1, 1
      ' becomes 2) in the database and reorders the grid, with the moved task current at position
      ' 0.
      p.grdTask.MoveTo(p.grdTask.GetRow(1))
      p.MoveTaskUpToolStripMenuItem.PerformClick()
      Assert.Equal(1L, s.Scalar("SELECT TaskOrder FROM tblTask WHERE TaskSummary = 'Second'"))
      Assert.Equal(2L, s.Scalar("SELECT TaskOrder FROM tblTask WHERE TaskSummary = 'First'"))
      Assert.Equal("Second", p.grdTask.GetRow(0).Cells("TaskSummary").Value)
      Assert.Equal(0, p.grdTask.CurrentRow.Position)
      ' Moving down from position 0 swaps back, so 'Second' returns to order 2.
      p.MoveTaskDownToolStripMenuItem.PerformClick()
      Assert.Equal(2L, s.Scalar("SELECT TaskOrder FROM tblTask WHERE TaskSummary = 'Second'"))
      ' The column is hidden first so that the menu item's effect of showing TaskOrder can be
      ' observed.
      p.grdTask.RootTable.Columns("TaskOrder").Visible = False
      p.ShowTaskOrderToolStripMenuItem.PerformClick()
      Assert.True(p.grdTask.RootTable.Columns("TaskOrder").Visible)
    End Using
  End Sub

  <Fact>
  Public Sub D7_D8_TheOnlyTaskStaysInPlaceAndNoAppointmentIsRefused()
    Using s As New AddinSession()
      ' A lone task with order 5 has no neighbour to swap with. Moving it up and then down must
      ' leave 5 unchanged rather than renumbering it.
      Dim p = OpenProject(s, Sub() s.Scalar("INSERT INTO tblTask (ProjectID, TaskSummary, TaskOrder) VALUES (1, 'First', 5)"))
      p.grdTask.MoveTo(p.grdTask.GetRow(0))
      p.MoveTaskUpToolStripMenuItem.PerformClick()
      p.MoveTaskDownToolStripMenuItem.PerformClick()
      Assert.Equal(5L, s.Scalar("SELECT TaskOrder FROM tblTask"))
      ' No appointment exists or is selected, so the click only records the refusal message.
      p.OpenApptInOutlookItem.PerformClick()
      Assert.Equal({"You must add an Appointment before you select Open"}, s.Messages)
    End Using
  End Sub

  <Fact>
  Public Sub D7_AssignTasksSendsTheOutlookTaskToTheChosenUsers()
    Using s As New AddinSession()
      ' The Outlook task's EntryID is stored in OutlookTaskID so the project's task row points at
      ' an existing Outlook item.
      Dim task = s.Folder(Outlook.OlDefaultFolders.olFolderTasks).Items.Cast(Of Outlook.TaskItem)().First()
      Dim p = OpenProject(s, Sub()
                               s.Scalar("INSERT INTO tblUsers (UserID, UserName, UserEmail) VALUES ('tom', 'Tom', 'tom@example.com')")
                               s.Scalar("INSERT INTO tblTask (ProjectID, TaskSummary, OutlookTaskID) VALUES (1, 'Budget', '" & task.EntryID & "')")
                             End Sub, pro:=True)
      ' The answer for the assign dialog is queued before the menu click. It moves the first
      ' available user into the chosen list and presses OK, so the request goes to that user's
      ' address.
      s.Answer(Of frmAssign)(Sub(f)
                               f.lstAvailableUsers.SelectedIndex = 0
                               f.btnAddItem.PerformClick()
                               f.OK_Button.PerformClick()
                             End Sub)
      p.mnuAssignTasks.PerformClick()
      ' The sent request is located in Sent Items by the 'Task Request: ' prefix placed before the
      ' task's subject.
      Dim request = s.Folder(Outlook.OlDefaultFolders.olFolderSentMail).Items.Cast(Of Outlook.MailItem)().Single(Function(m) m.Subject = "Task Request: " & task.Subject)
      Assert.Equal("tom@example.com", request.To)
    End Using
  End Sub

  <Fact>
  Public Sub D8_OpenApptInOutlookShowsTheOutlookAppointment()
    Using s As New AddinSession()
      Dim appt = s.Folder(Outlook.OlDefaultFolders.olFolderCalendar).Items.Cast(Of Outlook.AppointmentItem)().First()
      ' Start and end are written as yyyy-MM-dd HH:mm:ss text, together with the calendar item's
      ' EntryID that links the row to Outlook.
      Dim p = OpenProject(s, Sub() s.Scalar("INSERT INTO tblAppointment (ProjectID, AppointmentSummary, StartTime, EndTime, OutlookAppointmentID) VALUES (1, 'Meeting', '" &
                                            Format(appt.Start, "yyyy-MM-dd HH:mm:ss") & "', '" & Format(appt.End, "yyyy-MM-dd HH:mm:ss") & "', '" & appt.EntryID & "')"))
      ' The menu item acts on the schedule's selected appointment. Without this selection the
      ' refusal seen in the previous test would appear instead.
      p.schAppointment.SelectedAppointments.Add(p.schAppointment.Appointments(0))
      p.OpenApptInOutlookItem.PerformClick()
      ' Assert.Same requires the inspector's current item to be the very object fetched from the
      ' calendar folder.
      Assert.Same(appt, s.Outlook.ActiveInspector().CurrentItem)
    End Using
  End Sub

  <Fact>
  Public Sub G1_TheMailFolderPaneLinksShowsAndSavesTheFoldersProject()
    Using s As New AddinSession()
      ' The long name 'Notes' is stored here so the later check can show that saving the pane
      ' keeps it.
      s.Scalar("INSERT INTO tblProject (ProjectShortName, ProjectLongName, IsActive, ParentProjectID, DateCreated) VALUES ('Alpha', 'Notes', 1, 0, '2024-01-01')")
      ' Showing the explorer and pumping messages lets the forms manager create the pane instance
      ' read on the next line.
      s.Explorer.Window.Show()
      AddinSession.Pump()
      ' Entry 2 of the forms manager is expected to be the email-project pane; its first instance
      ' belongs to this explorer.
      Dim pane = CType(s.Addin.AdxOlFormsManager1.Items(2).FormInstances(0), frmEmailProjectView)
      s.Answer(Of frmSelectProjectToMove)(Sub(f)
                                            f.tvwProject.SelectedNode = f.tvwProject.Nodes.Find("1", True)(0)
                                            f.OK_Button.PerformClick()
                                          End Sub)
      ' Choosing project 1 and saving links the explorer's current folder, the Inbox, to that
      ' project through OutlookEmailFolderID.
      pane.btnSelectProject.PerformClick()
      pane.btnSaveChanges.PerformClick()
      Dim inbox = s.Folder(Outlook.OlDefaultFolders.olFolderInbox)
      Assert.Equal(inbox.EntryID, s.Scalar("SELECT OutlookEmailFolderID FROM tblProject WHERE ProjectID = 1"))
      Assert.Equal("Notes", s.Scalar("SELECT ProjectLongName FROM tblProject WHERE ProjectID = 1"))
      ' Switching to an unlinked folder clears the name box, and switching back to the Inbox shows
      ' the project again. Each switch is pumped so the folder-change handling runs before the
      ' assertion.
      s.Explorer.CurrentFolder = s.Folder(Outlook.OlDefaultFolders.olFolderSentMail)
      AddinSession.Pump()
      Assert.Equal("", pane.txtProjectName.Text)
      s.Explorer.CurrentFolder = inbox
      AddinSession.Pump()
      Assert.Equal("Alpha", pane.txtProjectName.Text)
      Assert.Empty(s.Messages)
    End Using
  End Sub

  ''' <summary>Stores project 1 (and what setup adds), opens the dashboard as the explorer shows it
  ''' (the refused licence's tree and toolbar enabled as a valid key would) and selects the project,
  ''' in the Professional edition when pro; returns the project window.</summary>
  Private Shared Function OpenProject(s As AddinSession, Optional setup As Action = Nothing, Optional pro As Boolean = False) As frmProject
    s.Scalar("INSERT INTO tblProject (ProjectShortName, ProjectLongName, IsActive, ParentProjectID, DateCreated) VALUES ('Alpha', '', 1, 0, '2024-01-01')")
    If setup IsNot Nothing Then setup()
    Dim overview = s.OpenDashboardBehindCheck()
    ' The edition flag is set only around SelectProject, so the project window is built under it.
    ' The Finally puts it back to False even if selecting throws, and later code and tests see
    ' False again.
    ModHelper.gbIsProfessionalVersion = pro
    Try
      Return AddinSession.SelectProject(overview, 1)
    Finally
      ModHelper.gbIsProfessionalVersion = False
    End Try
  End Function
End Class
