Imports OutlookPCAddIn

''' <summary>C: the dashboard (frmProjectOverview) and B10-B13: the list-maintenance forms.</summary>
Public Class DashboardTests

  ''' <summary>Opens the dashboard as the program does and returns the forms manager's instance.</summary>
  Private Shared Function OpenDashboard(s As AddinSession) As frmProjectOverview
    OutlookPCAddIn.My.Settings.CheckForUpdatesDate = Format(Now, "MM/dd/yyyy")
    OutlookPCAddIn.My.Settings.SelectedProjectID = ""
    s.Explorer.Window.Show()
    AddinSession.Pump()
    s.Click("MissingLink Dashboard")
    Return CType(s.Addin.AdxOlFormsManager1.Items(0).FormInstances(0), frmProjectOverview)
  End Function

  ''' <summary>Opens the dashboard and begins behind the licence check: enables the tree and the
  ''' toolbar as a valid key would.</summary>
  Private Shared Function OpenBehindCheck(s As AddinSession) As frmProjectOverview
    Dim d = OpenDashboard(s)
    d.tvwProject.Enabled = True
    d.ToolStrip1.Enabled = True
    Return d
  End Function

  ''' <summary>Stores a project row and returns its id.</summary>
  Private Shared Function AddProject(s As AddinSession, name As String, Optional parent As Integer = 0, Optional index As Integer = 0) As Integer
    Return CInt(s.Scalar("INSERT INTO tblProject (ProjectShortName, ProjectLongName, ParentProjectID, NodeIndex, DateCreated) VALUES ('" & name & "', '', " & parent & ", " & index & ", datetime('now', 'localtime')); SELECT last_insert_rowid()"))
  End Function

  Private Shared Function Node(d As frmProjectOverview, id As Integer) As TreeNode
    Return d.tvwProject.Nodes.Find(CStr(id), True)(0)
  End Function

  ''' <summary>Selects a project node as a click does and returns the embedded project window.</summary>
  Private Shared Function SelectProject(d As frmProjectOverview, id As Integer) As frmProject
    d.tvwProject.SelectedNode = Node(d, id)
    AddinSession.Pump()
    Return CType(d.uiPanel2Container.Controls(0), frmProject)
  End Function

  ''' <summary>The first control of type T inside a window.</summary>
  Private Shared Function Find(Of T As Control)(c As Control) As T
    If TypeOf c Is T Then Return CType(c, T)
    For Each child As Control In c.Controls
      Dim found = Find(Of T)(child)
      If found IsNot Nothing Then Return found
    Next
    Return Nothing
  End Function

  <Fact>
  Public Sub C0_RefusedLicenceOpensTheDashboardWithTreeAndToolbarDisabled()
    Using s As New AddinSession()
      Dim licence As String = Nothing
      s.Answer(Of frmLicense)(Sub(f)
                                licence = f.lblLicense.Text
                                f.Close()
                              End Sub)
      Dim d = OpenDashboard(s)
      Assert.Contains("expired", licence)
      Assert.False(d.tvwProject.Enabled)
      Assert.False(d.ToolStrip1.Enabled)
      Assert.Equal({"Current Projects", "Archived Projects"}, d.tvwProject.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
    End Using
  End Sub

  <Fact>
  Public Sub C1_SelectingAProjectOpensItInThePanel_ARootClearsIt()
    Using s As New AddinSession()
      Dim a = AddProject(s, "Alpha")
      Dim b = AddProject(s, "Beta", a)
      Dim d = OpenBehindCheck(s)
      Assert.Equal("Beta", Node(d, b).Text)
      Assert.Same(Node(d, a), Node(d, b).Parent)
      Dim p = SelectProject(d, b)
      Assert.Equal(b, p.iProjectID)
      Assert.Equal("Beta", p.txtProjectName.Text)
      Assert.True(d.EmailToolStripButton.Enabled)
      p = SelectProject(d, a)
      Assert.Equal("Alpha", p.txtProjectName.Text)
      d.tvwProject.SelectedNode = d.tvwProject.Nodes(1)
      Assert.Equal(0, d.uiPanel2Container.Controls.Count)
      Assert.False(d.EmailToolStripButton.Enabled)
    End Using
  End Sub

  <Fact>
  Public Sub C2_ExpandingAndCollapsingANodeIsStored()
    Using s As New AddinSession()
      Dim a = AddProject(s, "Alpha")
      AddProject(s, "Beta", a)
      Dim d = OpenBehindCheck(s)
      Node(d, a).Expand()
      Assert.True(CBool(s.Scalar("SELECT IsNodeExpanded FROM tblProject WHERE ProjectID = " & a)))
      Node(d, a).Collapse()
      Assert.False(CBool(s.Scalar("SELECT IsNodeExpanded FROM tblProject WHERE ProjectID = " & a)))
    End Using
  End Sub

  <Fact>
  Public Sub C3_NewProjectIsStoredUnderTheSelectedProject()
    Using s As New AddinSession()
      Dim a = AddProject(s, "Alpha")
      Dim d = OpenBehindCheck(s)
      SelectProject(d, a)
      s.Answer(Of frmNewProject)(Sub(f)
                                   f.txtProjectName.Text = "Gamma"
                                   f.txtLongDesc.Text = "the third"
                                   f.OK_Button.PerformClick()
                                 End Sub)
      d.NewToolStripButton.PerformClick()
      Dim id = CInt(s.Scalar("SELECT ProjectID FROM tblProject WHERE ProjectShortName = 'Gamma' AND ParentProjectID = " & a & " AND ProjectLongName = 'the third'"))
      Assert.Equal("Gamma", Node(d, id).Text)
      Assert.Same(Node(d, a), Node(d, id).Parent)
    End Using
  End Sub

  <Fact>
  Public Sub C4_RefreshRebuildsTheTreeFromTheDatabase()
    Using s As New AddinSession()
      Dim d = OpenBehindCheck(s)
      Dim a = AddProject(s, "Alpha", -1)
      d.RefreshProjectToolStripButton.PerformClick()
      Assert.Same(d.tvwProject.Nodes(1), Node(d, a).Parent)
    End Using
  End Sub

  <Fact>
  Public Sub C5_SaveAndDiscardTheProjectEdits()
    Using s As New AddinSession()
      Dim a = AddProject(s, "Alpha")
      Dim d = OpenBehindCheck(s)
      Dim p = SelectProject(d, a)
      Assert.False(d.SaveToolStripButton.Enabled)
      p.txtProjectName.Text = "Alpha 2"
      Assert.True(d.SaveToolStripButton.Enabled)
      d.SaveToolStripButton.PerformClick()
      Assert.Equal("Alpha 2", s.Scalar("SELECT ProjectShortName FROM tblProject WHERE ProjectID = " & a))
      Assert.False(d.SaveToolStripButton.Enabled)
      p.txtProjectName.Text = "Alpha 3"
      s.AnswerMessage("discard", DialogResult.Yes)
      d.DiscardToolStripButton.PerformClick()
      Assert.Equal("Alpha 2", p.txtProjectName.Text)
      Assert.False(d.DiscardToolStripButton.Enabled)
    End Using
  End Sub

  <Fact>
  Public Sub C6_NewItemButtonsOpenNewItemsForTheShownProject()
    Using s As New AddinSession()
      Dim a = AddProject(s, "Alpha")
      Dim d = OpenBehindCheck(s)
      SelectProject(d, a)
      For Each button In {d.EmailToolStripButton, d.ContactToolStripButton, d.TaskToolStripButton, d.AppointmentToolStrip}
        button.PerformClick()
        AddinSession.Pump()
        Dim w = CType(s.Outlook.ActiveInspector(), Outlook.InspectorClass).Window
        Assert.Equal("Alpha", Find(Of frmProjectDetail)(w).txtProject.Text)
        w.Close()
      Next
      d.FileToolStripButton.PerformClick()
      Assert.Equal(a, AddinSession.OpenForms(Of frmFile)().Single().iProjectID)
      Console.WriteLine(String.Join("|", s.Messages)) : Assert.Empty(s.Messages)
    End Using
  End Sub
End Class
