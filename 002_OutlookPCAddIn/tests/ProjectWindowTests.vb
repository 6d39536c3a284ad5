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
    s.AnswerMessage("successfully added", DialogResult.OK)
    s.Click("Add to MissingLink")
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
