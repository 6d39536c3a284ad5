Imports OutlookPCAddIn
Imports VistaDB.Provider

''' <summary>D: the project window in the dashboard, E: the item detail windows, H1: Find.</summary>
Public Class ProjectWindowTests

  ''' <summary>Makes a project through CProject (as frmNewProject does) and returns its id.</summary>
  Private Shared Function NewProject(name As String) As Integer
    Using cn As New VistaDBConnection(OutlookPCAddIn.My.Settings.DefaultConnectionString)
      cn.Open()
      Dim p As New CProject With {.sShortProjectName = name, .sLongProjectName = name & " notes", .bIsActive = True,
        .iParentProjectID = 0, .dDateCreated = Now, .sImportanceID = "Normal", .sProjectCreatorUserID = ""}
      p.AddNew(cn)
      Return p.iProjectID
    End Using
  End Function

  ''' <summary>Files the given Outlook items into the project as the user does: select them in the
  ''' explorer, "Add to MissingLink", pick the project in frmSelectProject.</summary>
  Private Shared Sub FileItems(s As AddinSession, projectID As Integer, ParamArray items() As Object)
    s.Explorer.SelectItems(items)
    s.Answer(Of frmSelectProject)(Sub(f)
                                    f.tvwProject.SelectedNode = f.tvwProject.Nodes.Find(projectID.ToString, True)(0)
                                    f.OK_Button.PerformClick()
                                  End Sub)
    s.Click("Add to MissingLink")
    Assert.Equal("You have successfully added " & items.Length & " items.", s.Messages.Last())
    s.Messages.Clear()
  End Sub

  Private Shared Function Folder(s As AddinSession, kind As Outlook.OlDefaultFolders) As Outlook.MAPIFolder
    Return s.Outlook.GetNamespace("MAPI").GetDefaultFolder(kind)
  End Function

  ''' <summary>Opens the dashboard as the program does, begins behind the refused licence (tree and
  ''' toolbar enabled as a valid key leaves them) and selects the project; returns its window.</summary>
  Private Shared Function OpenProject(s As AddinSession, projectID As Integer) As frmProject
    OutlookPCAddIn.My.Settings.CheckForUpdatesDate = Format(Now, "MM/dd/yyyy")
    s.Explorer.Window.Show()
    AddinSession.Pump()
    s.Click("MissingLink Dashboard")
    Dim d = CType(s.Addin.AdxOlFormsManager1.Items(0).FormInstances(0), frmProjectOverview)
    d.tvwProject.Enabled = True
    d.ToolStrip1.Enabled = True
    d.tvwProject.SelectedNode = d.tvwProject.Nodes.Find(projectID.ToString, True)(0)
    AddinSession.Pump()
    Return CType(d.uiPanel2Container.Controls(0), frmProject)
  End Function

  ''' <summary>Types a value into a cell of the grid as the user does (a drop-down: picks the item);
  ''' row = RowCount is the new-record line.</summary>
  Private Shared Sub TypeCell(grid As Janus.Windows.GridEX.GridEX, row As Integer, key As String, text As String)
    Dim dgv = CType(grid.Controls(0), DataGridView)
    Dim col = dgv.Columns.Cast(Of DataGridViewColumn)().First(Function(c) String.Equals(CType(c.Tag, Janus.Windows.GridEX.GridEXColumn).Key, key, StringComparison.OrdinalIgnoreCase))
    dgv.CurrentCell = dgv.Rows(row).Cells(col.Index)
    dgv.BeginEdit(True)
    If TypeOf dgv.EditingControl Is ComboBox Then
      CType(dgv.EditingControl, ComboBox).SelectedItem = text
    Else
      dgv.EditingControl.Text = text
    End If
    dgv.EndEdit()
    AddinSession.Pump(1)
  End Sub

  Private Shared Function Dashboard(p As frmProject) As frmProjectOverview
    Return p.MyParentForm
  End Function

  <Fact>
  Public Sub D1_ProjectInformationIsSavedWithTheDashboardsSave()
    Using s As New AddinSession()
      Dim id = NewProject("Harbour")
      s.Scalar("INSERT INTO tblTag (TagID, SystemID, CanDelete) VALUES ('Customer', 'EMAIL', 1)")
      Dim p = OpenProject(s, id)
      Assert.Equal("Harbour", p.txtProjectName.Text)
      Assert.False(Dashboard(p).SaveToolStripButton.Enabled)
      p.txtProjectName.Text = "Harbour 2"
      p.txtLongDesc.Text = "Quay walls"
      p.chkIsActive.Checked = False
      p.dtpStartDate.Value = #3/1/2024#
      p.dtpStartDate.Checked = True
      p.dtpEndDate.Checked = False
      p.cmbStatus.SelectedItem = "IN PROGRESS"
      Assert.True(Dashboard(p).SaveToolStripButton.Enabled)
      p.lstAvailableTags.SelectedItems.Add("Customer")
      p.lstAvailableTags.SelectedItems.Add("DoNotDelete")
      p.btnAddItem.PerformClick()
      p.lstSelectedTags.SelectedItem = "DoNotDelete"
      p.btnRemoveitem.PerformClick()
      Assert.Equal({"Customer"}, p.lstSelectedTags.Items.Cast(Of String)())
      p.picGreen.GetType().GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(p.picGreen, {EventArgs.Empty})
      Assert.True(p.picYellow.Visible)
      Dashboard(p).SaveToolStripButton.PerformClick()
      Assert.Empty(s.Messages)
      Assert.False(Dashboard(p).SaveToolStripButton.Enabled)
      Assert.Equal("Harbour 2|Quay walls|0|2024-03-01|IN PROGRESS|1|", CStr(s.Scalar("SELECT ProjectShortName || '|' || ProjectLongName || '|' || IsActive || '|' || substr(StartDate, 1, 10) || '|' || ProjectStatusID || '|' || ProjectState || '|' || IFNULL(EndDate, '') FROM tblProject WHERE ProjectID = " & id)))
      Assert.Equal("Customer", s.Scalar("SELECT group_concat(TagID) FROM tblProjectTag WHERE ProjectID = " & id))
      Assert.Equal(1, Dashboard(p).tvwProject.Nodes.Find(id.ToString, True)(0).ImageIndex)
    End Using
  End Sub

  <Fact>
  Public Sub D2_TimeEntriesAreAddedEditedAndDeletedInTheGridAndSavedWithTheProject()
    Using s As New AddinSession()
      Dim id = NewProject("Harbour")
      Dim p = OpenProject(s, id)
      p.TabControl1.SelectedIndex = 2
      Dim cats = p.grdTime.RootTable.Columns("CategoryID").ValueList
      Assert.Equal(4, cats.Count)
      TypeCell(p.grdTime, 0, "Description", "Site visit")
      TypeCell(p.grdTime, 0, "CategoryID", "TRAVEL")
      TypeCell(p.grdTime, 0, "Duration", "2.5")
      TypeCell(p.grdTime, 0, "ActionDate", "3/4/2024")
      p.grdTime.UpdateData()
      TypeCell(p.grdTime, 1, "Description", "Planning")
      TypeCell(p.grdTime, 1, "CategoryID", "WORK")
      p.grdTime.UpdateData()
      Assert.True(Dashboard(p).SaveToolStripButton.Enabled)
      Dashboard(p).SaveToolStripButton.PerformClick()
      Assert.Empty(s.Messages)
      Assert.Equal(2L, s.Scalar("SELECT COUNT(*) FROM tblProjectTime WHERE ProjectID = " & id & " AND DateEntered IS NOT NULL AND UserID IS NULL"))
      Assert.Equal("TRAVEL|2.5", s.Scalar("SELECT CategoryID || '|' || Duration FROM tblProjectTime WHERE Description = 'Site visit'"))
      TypeCell(p.grdTime, 0, "Duration", "3")
      p.grdTime.MoveTo(p.grdTime.GetRow(1))
      p.grdTime.GetRow(1).Delete()
      Dashboard(p).SaveToolStripButton.PerformClick()
      Assert.Equal("Site visit|3.0", s.Scalar("SELECT group_concat(Description || '|' || Duration) FROM tblProjectTime"))
    End Using
  End Sub

  ''' <summary>Double-clicks a control (raises its DoubleClick as the mouse would).</summary>
  Private Shared Sub DoubleClick(c As Control)
    GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    AddinSession.Pump(1)
  End Sub

  ''' <summary>Queues the choice of the target project in frmSelectProjectToMove.</summary>
  Private Shared Sub AnswerMoveTo(s As AddinSession, projectID As Integer)
    s.Answer(Of frmSelectProjectToMove)(Sub(f)
                                          f.tvwProject.SelectedNode = f.tvwProject.Nodes.Find(projectID.ToString, True)(0)
                                          f.OK_Button.PerformClick()
                                        End Sub)
  End Sub

  Private Shared Function OutlookItem(s As AddinSession, folderKind As Outlook.OlDefaultFolders, index As Integer) As Object
    Return Folder(s, folderKind).Items.Item(index)
  End Function

  <Fact>
  Public Sub D3_ProjectUserAccessIsSavedWithTheProject()
    Using s As New AddinSession()
      ModHelper.gbIsProfessionalVersion = True
      ModHelper.gbIsDBOwner = True
      OutlookPCAddIn.My.Settings.ProUserID = "sam"
      Try
        s.Scalar("INSERT INTO tblUsers (UserID, UserName, IsDBOwner) VALUES ('sam', 'Sam Carter', 1), ('tom', 'Tom Hill', 0)")
        Dim id = NewProject("Harbour")
        Dim p = OpenProject(s, id)
        Assert.Equal(4, p.TabControl1.TabPages.Count)
        p.TabControl1.SelectedIndex = 3
        Assert.Equal(2, p.grdUsers.RowCount)
        Dim tom = Enumerable.Range(0, 2).First(Function(i) CStr(p.grdUsers.GetRow(i).Cells("UserID").Value) = "tom")
        Dim dgv = CType(p.grdUsers.Controls(0), DataGridView)
        dgv.CurrentCell = dgv.Rows(tom).Cells(1)
        dgv.CurrentCell.Value = True
        p.txtLongDesc.Text = "Quay walls"
        Dashboard(p).SaveToolStripButton.PerformClick()
        Assert.Empty(s.Messages)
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
      FileItems(s, id, OutlookItem(s, Outlook.OlDefaultFolders.olFolderInbox, 1), OutlookItem(s, Outlook.OlDefaultFolders.olFolderSentMail, 1))
      Dim p = OpenProject(s, id)
      Assert.Equal(2, p.grdEmail.RowCount)
      Dim kickOff = Enumerable.Range(0, 2).First(Function(i) CStr(p.grdEmail.GetRow(i).Cells("Subject").Value).StartsWith("Kick-off"))
      p.grdEmail.MoveTo(p.grdEmail.GetRow(kickOff))
      p.OpenToolStripMenuItem.PerformClick()
      DoubleClick(p.grdEmail)
      Dim opened = AddinSession.OpenForms(Of frmEmail)()
      Assert.Equal(1, opened.Count)
      Assert.Equal("Kick-off for the Harbour project", opened(0).txtSubject.Text)
      opened(0).Close()

      Dim kickOffID = p.grdEmail.GetRow(kickOff).Cells("EmailID").Value
      s.Scalar("INSERT INTO tblEmailTag (EmailID, TagID) VALUES (" & kickOffID & ", 'DoNotDelete')")
      s.AnswerMessage("delete this email", DialogResult.Yes)
      p.DeleteToolStripMenuItem.PerformClick()
      Assert.Contains(s.Messages, Function(m) m.Contains("'DoNotDelete' tag"))
      Assert.Equal(2L, s.Scalar("SELECT COUNT(*) FROM tblEmail"))

      p.grdEmail.MoveTo(p.grdEmail.GetRow(1 - kickOff))
      AnswerMoveTo(s, other)
      p.MoveToProjectToolStripMenuItem.PerformClick()
      Assert.Equal(1, p.grdEmail.RowCount)
      Assert.Equal(CLng(other), s.Scalar("SELECT ProjectID FROM tblEmail WHERE Subject LIKE 'Re:%'"))

      s.Scalar("DELETE FROM tblEmailTag")
      p.grdEmail.MoveTo(p.grdEmail.GetRow(0))
      s.AnswerMessage("delete this email", DialogResult.Yes)
      p.DeleteToolStripMenuItem.PerformClick()
      Assert.Equal(0, p.grdEmail.RowCount)
      Assert.Equal(1L, s.Scalar("SELECT COUNT(*) FROM tblEmail"))
    End Using
  End Sub

  <Fact>
  Public Sub E1_EmailWindowShowsTheStoredEmailAndSavesNotesImportanceAndTags()
    Using s As New AddinSession()
      Dim id = NewProject("Harbour")
      FileItems(s, id, OutlookItem(s, Outlook.OlDefaultFolders.olFolderInbox, 1))
      Dim p = OpenProject(s, id)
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
      f.cmdViewEmail.PerformClick()
      Assert.Equal("Kick-off for the Harbour project", CType(s.Outlook.ActiveInspector().CurrentItem, Outlook.MailItem).Subject)
      f.OK_Button.PerformClick()
      Assert.Empty(s.Messages)
      Assert.True(f.IsDisposed)
      Assert.Equal("Agenda for Monday|High", s.Scalar("SELECT EmailDesc || '|' || ImportanceID FROM tblEmail"))
      Assert.Equal("DoNotDelete", s.Scalar("SELECT TagID FROM tblEmailTag"))
      Assert.Equal("High", p.grdEmail.GetRow(0).Cells("ImportanceID").Value)
    End Using
  End Sub

  <Fact>
  Public Sub D5_ContactsPanelOpensSendsEmailMovesAndDeletesContacts()
    Using s As New AddinSession()
      Dim id = NewProject("Harbour")
      Dim other = NewProject("Lighthouse")
      FileItems(s, id, OutlookItem(s, Outlook.OlDefaultFolders.olFolderContacts, 1))
      Dim p = OpenProject(s, id)
      Assert.Equal(1, p.grdContacts.RowCount)
      p.grdContacts.MoveTo(p.grdContacts.GetRow(0))
      p.OpenToolStripMenuItem3.PerformClick()
      DoubleClick(p.grdContacts)
      Assert.Equal("Berg", AddinSession.OpenForms(Of frmContact)().Single().txtLastName.Text)

      p.SendEmailToolStripItem.PerformClick()
      Dim mail = CType(s.Outlook.ActiveInspector().CurrentItem, Outlook.MailItem)
      Assert.Equal("anna@example.com", mail.Recipients.Item(1).Name)
      Dim region = CType(s.Outlook.ActiveInspector(), Outlook.InspectorClass).RegionPanel.Controls.OfType(Of frmProjectDetail)().Single()
      Assert.Equal(id, region.iProjectID)

      AnswerMoveTo(s, other)
      p.MoveToProjectToolStripMenuItem3.PerformClick()
      Assert.Equal(0, p.grdContacts.RowCount)
      Assert.Equal(CLng(other), s.Scalar("SELECT ProjectID FROM tblContact"))

      Dashboard(p).tvwProject.SelectedNode = Dashboard(p).tvwProject.Nodes.Find(other.ToString, True)(0)
      Assert.Equal(1, p.grdContacts.RowCount)
      s.AnswerMessage("delete this contact", DialogResult.Yes)
      p.DeleteToolStripMenuItem3.PerformClick()
      Assert.Equal(0, p.grdContacts.RowCount)
      Assert.Equal(0L, s.Scalar("SELECT COUNT(*) FROM tblContact"))
      Assert.Empty(s.Messages.Where(Function(m) m.Contains("error")))
    End Using
  End Sub

  <Fact>
  Public Sub E2_ContactWindowShowsTheStoredContactAndSavesNotesImportanceAndTags()
    Using s As New AddinSession()
      Dim id = NewProject("Harbour")
      FileItems(s, id, OutlookItem(s, Outlook.OlDefaultFolders.olFolderContacts, 1))
      Dim p = OpenProject(s, id)
      p.OpenToolStripMenuItem3.PerformClick()
      Dim f = AddinSession.OpenForms(Of frmContact)().Single()
      Assert.Equal("Anna", f.txtFirstName.Text)
      Assert.Equal("Harbour", f.txtProject.Text)
      f.txtLongFileDesc.Text = "Harbour Ltd project lead"
      f.cmbImportance.SelectedValue = "Urgent"
      f.lstAvailableTags.SelectedItem = "DoNotDelete"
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
  Public Sub Explore()
    Using s As New AddinSession()
      Dim id = NewProject("Harbour")
      Dim ns = s.Outlook.GetNamespace("MAPI")
      FileItems(s, id, Folder(s, Outlook.OlDefaultFolders.olFolderSentMail).Items.Item(1))
      FileItems(s, id, Folder(s, Outlook.OlDefaultFolders.olFolderContacts).Items.Item(1))
      FileItems(s, id, Folder(s, Outlook.OlDefaultFolders.olFolderTasks).Items.Item(1))
      FileItems(s, id, Folder(s, Outlook.OlDefaultFolders.olFolderCalendar).Items.Item(2))
      Dim p = OpenProject(s, id)
      Console.WriteLine(String.Join("|", s.Messages))
      Console.WriteLine(p.grdEmail.RowCount & " " & p.grdContacts.RowCount & " " & p.grdTask.RowCount & " " & p.schAppointment.Appointments.Count & " " & p.txtProjectName.Text)
    End Using
  End Sub
End Class
