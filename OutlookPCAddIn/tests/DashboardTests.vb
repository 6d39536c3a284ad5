' Tests the dashboard and the list-maintenance forms end to end through AddinSession. Each test
' starts a fresh add-in on its own copy of the database, seeds rows with raw SQL through Scalar,
' drives the forms by clicking buttons or raising events, and then checks both the stored rows and
' what the tree or grid shows. Dialogs that the code under test opens are answered by handlers
' queued before the click that opens them, so each Answer or AnswerMessage must come before its
' triggering action. Tests that switch to the Professional edition change shared globals and
' settings, and reset them in a Finally through LogOut.
Imports OutlookPCAddIn

''' <summary>C: the dashboard (frmProjectOverview) and B10-B13: the list-maintenance forms.</summary>
Public Class DashboardTests

  ''' <summary>Stores a project row and returns its id.</summary>
  Private Shared Function AddProject(s As AddinSession, name As String, Optional parent As Integer = 0, Optional index As Integer = 0) As Integer
    ' Runs the INSERT and the SELECT as one batch on one connection, so last_insert_rowid is the
    ' row just inserted; the SELECT is the only statement that yields a row. Parent 0 puts the
    ' project at the top of the current projects, and parent -1 puts it under the archived root
    ' (see C4). Index sets NodeIndex, which orders siblings.
    Return CInt(s.Scalar("INSERT INTO tblProject (ProjectShortName, ProjectLongName, ParentProjectID, NodeIndex, DateCreated) VALUES ('" & name & "', '', " & parent & ", " & index & ", datetime('now', 'localtime')); SELECT last_insert_rowid()"))
  End Function

  ''' <summary>The tree node of a project.</summary>
  Private Shared Function Node(d As frmProjectOverview, id As Integer) As TreeNode
    ' Nodes are keyed by the project id as text, and Find with True searches the whole tree;
    ' indexing (0) throws when no node has that key, so use it only for projects expected to be
    ' shown.
    Return d.tvwProject.Nodes.Find(CStr(id), True)(0)
  End Function

  ''' <summary>The first control of type T inside a window.</summary>
  Private Shared Function Find(Of T As Control)(c As Control) As T
    ' Depth-first search: the window itself is tested before its children, and the first match in
    ' control order wins; the result is Nothing when nothing matches.
    If TypeOf c Is T Then Return CType(c, T)
    For Each child As Control In c.Controls
      ' A child's whole subtree is searched before its next sibling.
      Dim found = Find(Of T)(child)
      If found IsNot Nothing Then Return found
    Next
    Return Nothing
  End Function

  ''' <summary>Raises a drag event of the tree as WinForms does, with the mouse over the given node.</summary>
  Private Shared Sub RaiseDrag(tree As TreeView, handler As String, dragged As TreeNode, over As TreeNode)
    ' Bounds are in the tree's client coordinates; the centre point is converted to screen
    ' coordinates because drag event arguments carry the mouse position on screen.
    Dim b = over.Bounds
    Dim p = tree.PointToScreen(New Drawing.Point(b.Left + b.Width \ 2, b.Top + b.Height \ 2))
    ' The data object holds the dragged TreeNode itself; Copy or Move is allowed, and the effect
    ' starts as None for the handler to choose.
    Dim e As New DragEventArgs(New DataObject(dragged), 1, p.X, p.Y, DragDropEffects.Copy Or DragDropEffects.Move, DragDropEffects.None)
    ' OnDragEnter, OnDragOver and OnDragDrop are protected members of Control, so they are invoked
    ' through reflection; each raises the matching tree event without a real mouse drag loop.
    GetType(Control).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tree, {e})
  End Sub

  ''' <summary>Queues the answer for the next file or folder dialog: it picks the given path (a file
  ''' dialog: typed into its file name box, then Open).</summary>
  Private Shared Sub AnswerPath(s As AddinSession, path As String)
    ' The handler matches any modal Form, so it answers whichever dialog opens first after it is
    ' queued. Queue it just before the action that opens the file or folder dialog.
    s.Answer(Of Form)(Sub(g)
                        ' The dialog window keeps its dialog component in a private field named
                        ' owner; the component's type tells a folder browser from a file dialog.
                        Dim dialog = g.GetType().GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(g)
                        If TypeOf dialog Is FolderBrowserDialog Then
                          ' A folder browser has no box to type into, so the path is set on the
                          ' component and OK is given as the result.
                          CType(dialog, FolderBrowserDialog).SelectedPath = path
                          g.DialogResult = DialogResult.OK
                        Else
                          ' The file name box is taken to be the only empty ComboBox; Single
                          ' throws when there are none or several, failing the test.
                          g.Controls.OfType(Of ComboBox)().Single(Function(c) c.Text = "").Text = path
                          g.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Open").PerformClick()
                        End If
                      End Sub)
  End Sub

  ''' <summary>Begins behind the check in the Professional edition, logged in as the given user.</summary>
  Private Shared Sub LogInProfessional(userID As String, owner As Boolean)
    ' These are the add-in's shared globals and settings, so they outlive the session; every test
    ' that calls this resets them with LogOut in a Finally.
    gbIsProfessionalVersion = True
    ' frmUserMaintenance.SetButtons reads gbIsDBOwner to decide whether users may be edited.
    gbIsDBOwner = owner
    ' ProUserID is the logged-in user; frmUserMaintenance compares it with the user being saved,
    ' and C1 shows that the project tree is filtered by it.
    OutlookPCAddIn.My.Settings.ProUserID = userID
  End Sub

  ''' <summary>Resets the globals and settings the Professional login sets.</summary>
  Private Shared Sub LogOut()
    ' Also clears gsUserName and the stored password, which a login through the program (as in
    ' C15) may set. This leaves the next test out of the Professional state.
    gbIsProfessionalVersion = False
    gbIsDBOwner = False
    gsUserName = ""
    OutlookPCAddIn.My.Settings.ProUserID = ""
    OutlookPCAddIn.My.Settings.ProUserPwd = ""
  End Sub

  ''' <summary>Clicks a button as the mouse does: the focus moves to it first.</summary>
  Private Shared Sub Click(button As Button)
    ' Selecting the button first moves the focus to it, so the Leave and Validating handlers of
    ' the previously focused control run, as under a real mouse click. PerformClick alone does not
    ' move the focus.
    button.Select()
    AddinSession.Pump()
    button.PerformClick()
  End Sub

  <Fact>
  Public Sub C0_RefusedLicenceOpensTheDashboardWithTreeAndToolbarDisabled()
    ' The session's default startup answers choose the Personal licence, so the dashboard's
    ' licence check refuses it.
    Using s As New AddinSession()
      Dim licence As String = Nothing
      ' The label text is copied inside the handler because the form is closed right after; the
      ' assertion reads the copy.
      s.Answer(Of frmLicense)(Sub(f)
                                licence = f.lblLicense.Text
                                f.Close()
                              End Sub)
      ' OpenDashboard, unlike OpenDashboardBehindCheck, leaves the tree and toolbar as the licence
      ' check set them.
      Dim d = s.OpenDashboard()
      Assert.Contains("expired", licence)
      Assert.False(d.tvwProject.Enabled)
      Assert.False(d.ToolStrip1.Enabled)
      ' The two fixed roots exist even with the tree disabled: index 0 holds current projects and
      ' index 1 archived ones, which the other tests rely on.
      Assert.Equal({"Current Projects", "Archived Projects"}, d.tvwProject.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
    End Using
  End Sub

  <Fact>
  Public Sub C1_SelectingAProjectOpensItInThePanel_ARootClearsIt()
    Using s As New AddinSession()
      Dim a = AddProject(s, "Alpha")
      ' Beta's parent is Alpha's id, so Beta's node must be a child of Alpha's node.
      Dim b = AddProject(s, "Beta", a)
      Dim d = s.OpenDashboardBehindCheck()
      Assert.Equal("Beta", Node(d, b).Text)
      Assert.Same(Node(d, a), Node(d, b).Parent)
      Dim p = AddinSession.SelectProject(d, b)
      Assert.Equal(b, p.iProjectID)
      Assert.Equal("Beta", p.txtProjectName.Text)
      Assert.True(d.EmailToolStripButton.Enabled)
      p = AddinSession.SelectProject(d, a)
      Assert.Equal("Alpha", p.txtProjectName.Text)
      ' Nodes(1) is the archived root; selecting a root empties the panel and disables the
      ' new-item buttons.
      d.tvwProject.SelectedNode = d.tvwProject.Nodes(1)
      Assert.Equal(0, d.uiPanel2Container.Controls.Count)
      Assert.False(d.EmailToolStripButton.Enabled)
    End Using
  End Sub

  <Fact>
  Public Sub C1_ProfessionalNonOwnerSeesOnlyProjectsHeCreatedOrMayAccess()
    Using s As New AddinSession()
      Try
        LogInProfessional("ann", False)
        Dim own = AddProject(s, "Own")
        Dim access = AddProject(s, "Shared")
        Dim hidden = AddProject(s, "Hidden")
        ' Both UPDATEs run in one batch: only the own project keeps the logged-in user as creator.
        s.Scalar("UPDATE tblProject SET ProjectCreatorUserID = 'ann' WHERE ProjectID = " & own & "; UPDATE tblProject SET ProjectCreatorUserID = 'boss' WHERE ProjectID <> " & own)
        ' The third column decides access: 1 on the shared project shows it, 0 on the hidden one
        ' hides it, and another user's 1 on the hidden project must not show it to this user.
        s.Scalar("INSERT INTO tblProjectUsers VALUES (" & access & ", 'ann', 1), (" & hidden & ", 'ann', 0), (" & hidden & ", 'bob', 1)")
        Dim d = s.OpenDashboardBehindCheck()
        ' OrderBy makes the check independent of sibling order, since the seeded projects all have
        ' NodeIndex 0.
        Assert.Equal({"Own", "Shared"}, d.tvwProject.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).OrderBy(Function(t) t))
      Finally
        LogOut()
      End Try
    End Using
  End Sub

  <Fact>
  Public Sub C2_ExpandingAndCollapsingANodeIsStored()
    Using s As New AddinSession()
      Dim a = AddProject(s, "Alpha")
      ' The child gives Alpha's node something to expand.
      AddProject(s, "Beta", a)
      Dim d = s.OpenDashboardBehindCheck()
      ' Expanding or collapsing writes IsNodeExpanded at once, with no save step, so the database
      ' is read right after each call.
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
      Dim d = s.OpenDashboardBehindCheck()
      AddinSession.SelectProject(d, a)
      ' The answer is queued before the toolbar click that opens frmNewProject.
      s.Answer(Of frmNewProject)(Sub(f)
                                   f.txtProjectName.Text = "Gamma"
                                   f.txtLongDesc.Text = "the third"
                                   f.OK_Button.PerformClick()
                                 End Sub)
      d.NewToolStripButton.PerformClick()
      ' The query also matches on parent and description, so a row stored under the wrong parent
      ' or without the description yields no id.
      Dim id = CInt(s.Scalar("SELECT ProjectID FROM tblProject WHERE ProjectShortName = 'Gamma' AND ParentProjectID = " & a & " AND ProjectLongName = 'the third'"))
      Assert.Equal("Gamma", Node(d, id).Text)
      Assert.Same(Node(d, a), Node(d, id).Parent)
    End Using
  End Sub

  <Fact>
  Public Sub C4_RefreshRebuildsTheTreeFromTheDatabase()
    Using s As New AddinSession()
      Dim d = s.OpenDashboardBehindCheck()
      ' The row is inserted after the dashboard has loaded, so only a rebuild from the database
      ' can show it; with parent -1 it belongs under the archived root.
      Dim a = AddProject(s, "Alpha", -1)
      d.RefreshProjectToolStripButton.PerformClick()
      Assert.Same(d.tvwProject.Nodes(1), Node(d, a).Parent)
    End Using
  End Sub

  <Fact>
  Public Sub C5_SaveAndDiscardTheProjectEdits()
    Using s As New AddinSession()
      Dim a = AddProject(s, "Alpha")
      Dim d = s.OpenDashboardBehindCheck()
      Dim p = AddinSession.SelectProject(d, a)
      ' Save starts disabled, is enabled by a change in the project form, and is disabled again
      ' after a successful save.
      Assert.False(d.SaveToolStripButton.Enabled)
      p.txtProjectName.Text = "Alpha 2"
      Assert.True(d.SaveToolStripButton.Enabled)
      d.SaveToolStripButton.PerformClick()
      Assert.Equal("Alpha 2", s.Scalar("SELECT ProjectShortName FROM tblProject WHERE ProjectID = " & a))
      Assert.False(d.SaveToolStripButton.Enabled)
      p.txtProjectName.Text = "Alpha 3"
      ' The discard question is answered Yes by matching part of its text.
      s.AnswerMessage("discard", DialogResult.Yes)
      d.DiscardToolStripButton.PerformClick()
      ' Discard restores the last saved value, Alpha 2, not the value the test began with.
      Assert.Equal("Alpha 2", p.txtProjectName.Text)
      Assert.False(d.DiscardToolStripButton.Enabled)
    End Using
  End Sub

  <Fact>
  Public Sub C6_NewItemButtonsOpenNewItemsForTheShownProject()
    Using s As New AddinSession()
      Dim a = AddProject(s, "Alpha")
      Dim d = s.OpenDashboardBehindCheck()
      AddinSession.SelectProject(d, a)
      ' Each button opens a new Outlook item in an inspector, and the project control embedded in
      ' it must name the shown project.
      For Each button In {d.EmailToolStripButton, d.ContactToolStripButton, d.TaskToolStripButton, d.AppointmentToolStrip}
        button.PerformClick()
        AddinSession.Pump()
        Dim w = CType(s.Outlook.ActiveInspector(), Outlook.InspectorClass).Window
        Assert.Equal("Alpha", Find(Of frmProjectDetail)(w).txtProject.Text)
        ' The window is closed before the next button, so each check sees the item just opened.
        w.Close()
      Next
      d.FileToolStripButton.PerformClick()
      Assert.Equal(a, AddinSession.OpenForms(Of frmFile)().Single().iProjectID)
      ' No message box may have appeared during the steps above.
      Console.WriteLine(String.Join("|", s.Messages)) : Assert.Empty(s.Messages)
      Dim p = CType(d.uiPanel2Container.Controls(0), frmProject)
      p.txtProjectName.Text = "Alpha 2"
      s.AnswerMessage("discard", DialogResult.Yes)
      d.DiscardToolStripButton.PerformClick()
      ' Only the discard question appeared, which shows the earlier steps raised no message.
      Assert.Equal({"Do you want to discard your changes?"}, s.Messages)
      Assert.Equal("Alpha", p.txtProjectName.Text)
    End Using
  End Sub

  <Fact>
  Public Sub C7_DeleteProjectRemovesItsRowsInOneTransaction()
    Using s As New AddinSession()
      Dim a = AddProject(s, "Alpha")
      Dim keep = AddProject(s, "Keep")
      ' Both projects share one tag, so the kept project's email tag and project tag rows must
      ' survive the delete.
      s.Scalar("INSERT INTO tblTag (TagID, SystemID) VALUES ('Urgent', 'System')")
      For Each p In {a, keep}
        ' last_insert_rowid in the same batch ties the tag row to the email just inserted; the
        ' next line does the same for a file and its detail row.
        s.Scalar("INSERT INTO tblEmail (ProjectID, Subject) VALUES (" & p & ", 'mail'); INSERT INTO tblEmailTag VALUES (last_insert_rowid(), 'Urgent')")
        s.Scalar("INSERT INTO tblFile (ProjectID, ShortDesc) VALUES (" & p & ", 'file'); INSERT INTO tblFileDetail (FileID) VALUES (last_insert_rowid())")
        s.Scalar("INSERT INTO tblContact (ProjectID) VALUES (" & p & "); INSERT INTO tblTask (ProjectID) VALUES (" & p & "); INSERT INTO tblAppointment (ProjectID) VALUES (" & p & ")")
        s.Scalar("INSERT INTO tblProjectTag VALUES (" & p & ", 'Urgent'); INSERT INTO tblProjectTime (ProjectID, CategoryID) VALUES (" & p & ", 'WORK')")
      Next
      Dim d = s.OpenDashboardBehindCheck()
      AddinSession.SelectProject(d, a)
      s.AnswerMessage("Are you sure you want to delete this project?", DialogResult.Yes)
      d.DeleteStripMenuItem.PerformClick()
      ' Each table got one row per project, so a count of 1 means only the kept project's rows
      ' remain.
      For Each table In {"tblEmail", "tblFile", "tblContact", "tblTask", "tblAppointment", "tblProjectTag", "tblProjectTime", "tblProject"}
        Assert.Equal(1L, s.Scalar("SELECT COUNT(*) FROM " & table))
      Next
      ' Rows reached through emails and files also keep only the kept project's row.
      Assert.Equal(1L, s.Scalar("SELECT COUNT(*) FROM tblEmailTag"))
      Assert.Equal(1L, s.Scalar("SELECT COUNT(*) FROM tblFileDetail"))
      Assert.Empty(d.tvwProject.Nodes.Find(CStr(a), True))
    End Using
  End Sub

  <Fact>
  Public Sub C7_DeleteIsRefusedForSubProjectsAndDoNotDeleteTags()
    Using s As New AddinSession()
      Dim a = AddProject(s, "Alpha")
      AddProject(s, "Child", a)
      Dim b = AddProject(s, "Beta")
      ' Beta has no sub-project but owns a file tagged DoNotDelete, the second reason a delete is
      ' refused.
      s.Scalar("INSERT INTO tblFile (ProjectID) VALUES (" & b & "); INSERT INTO tblFileTag VALUES (last_insert_rowid(), 'DoNotDelete')")
      Dim d = s.OpenDashboardBehindCheck()
      AddinSession.SelectProject(d, a)
      ' No confirmation is queued: each refusal is a message box, which the session's timer closes
      ' with OK and records in Messages.
      d.DeleteStripMenuItem.PerformClick()
      AddinSession.SelectProject(d, b)
      d.DeleteStripMenuItem.PerformClick()
      Assert.Equal({"You must delete the sub-projects for this project before you delete the project.",
                    "This project cannot be deleted because  a file has been marked with a tag as 'DoNotDelete'."}, s.Messages)
      Assert.Equal(3L, s.Scalar("SELECT COUNT(*) FROM tblProject"))
    End Using
  End Sub

  <Fact>
  Public Sub C8_ArchiveAndUnarchiveAProject()
    Using s As New AddinSession()
      Dim a = AddProject(s, "Alpha")
      Dim d = s.OpenDashboardBehindCheck()
      AddinSession.SelectProject(d, a)
      s.Answer(Of frmArchiveProject)(Sub(f)
                                       ' Choosing Nodes(0) in the archive dialog archives the
                                       ' project; the assertions show parent -1, IsActive cleared
                                       ' and the node under the archived root.
                                       f.tvwProject.SelectedNode = f.tvwProject.Nodes(0)
                                       f.OK_Button.PerformClick()
                                     End Sub)
      d.mnuArchiveProjects.PerformClick()
      Assert.Equal(-1, CInt(s.Scalar("SELECT ParentProjectID FROM tblProject WHERE ProjectID = " & a)))
      Assert.False(CBool(s.Scalar("SELECT IsActive FROM tblProject WHERE ProjectID = " & a)))
      Assert.Same(d.tvwProject.Nodes(1), Node(d, a).Parent)
      ' Beta is added after loading, so Refresh is needed before it can be chosen in the unarchive
      ' dialog.
      Dim b = AddProject(s, "Beta")
      d.RefreshProjectToolStripButton.PerformClick()
      AddinSession.SelectProject(d, a)
      ' The same menu item changes its caption once an archived project is selected.
      Assert.Equal("&UnArchive Projects", d.mnuArchiveProjects.Text)
      s.Answer(Of frmArchiveProject)(Sub(f)
                                       f.tvwProject.SelectedNode = f.tvwProject.Nodes.Find(CStr(b), True)(0)
                                       f.OK_Button.PerformClick()
                                     End Sub)
      d.mnuArchiveProjects.PerformClick()
      ' Unarchiving puts the project under the chosen project and marks it active again.
      Assert.Equal(b, CInt(s.Scalar("SELECT ParentProjectID FROM tblProject WHERE ProjectID = " & a)))
      Assert.True(CBool(s.Scalar("SELECT IsActive FROM tblProject WHERE ProjectID = " & a)))
      Assert.Same(Node(d, b), Node(d, a).Parent)
    End Using
  End Sub

  <Fact>
  Public Sub C9_MoveProjectUnderAnother_NotUnderItsOwnSubProject()
    Using s As New AddinSession()
      Dim a = AddProject(s, "Alpha")
      Dim child = AddProject(s, "Child", a)
      Dim b = AddProject(s, "Beta")
      Dim d = s.OpenDashboardBehindCheck()
      AddinSession.SelectProject(d, b)
      ' Moving Beta under Child is allowed because Child is not inside Beta.
      s.Answer(Of frmSelectProjectToMove)(Sub(f)
                                            f.tvwProject.SelectedNode = f.tvwProject.Nodes.Find(CStr(child), True)(0)
                                            f.OK_Button.PerformClick()
                                          End Sub)
      d.MoveStripMenuItem.PerformClick()
      Assert.Equal(child, CInt(s.Scalar("SELECT ParentProjectID FROM tblProject WHERE ProjectID = " & b)))
      Assert.Same(Node(d, child), Node(d, b).Parent)
      ' Alpha is then moved onto its own child, which must be refused with its parent left at 0.
      AddinSession.SelectProject(d, a)
      s.Answer(Of frmSelectProjectToMove)(Sub(f)
                                            f.tvwProject.SelectedNode = f.tvwProject.Nodes.Find(CStr(child), True)(0)
                                            f.OK_Button.PerformClick()
                                          End Sub)
      d.MoveStripMenuItem.PerformClick()
      Assert.Equal("You cannot move the selected project to a sub project of itself.", s.Messages.Last())
      Assert.Equal(0, CInt(s.Scalar("SELECT ParentProjectID FROM tblProject WHERE ProjectID = " & a)))
      ' Beta, now under Child, is a grandchild of Alpha.
      s.Messages.Clear()
      ' The refusal must also hold for descendants more than one level down.
      s.Answer(Of frmSelectProjectToMove)(Sub(f)
                                            f.tvwProject.SelectedNode = f.tvwProject.Nodes.Find(CStr(b), True)(0)
                                            f.OK_Button.PerformClick()
                                          End Sub)
      d.MoveStripMenuItem.PerformClick()
      ' Messages was cleared first, so this proves exactly one message was shown.
      Assert.Equal({"You cannot move the selected project to a sub project of itself."}, s.Messages)
      Assert.Equal(0, CInt(s.Scalar("SELECT ParentProjectID FROM tblProject WHERE ProjectID = " & a)))
    End Using
  End Sub

  <Fact>
  Public Sub C10_DraggingAProjectOntoAnotherPutsItBeforeThatOne()
    Using s As New AddinSession()
      Dim a = AddProject(s, "Alpha", 0, 0)
      Dim b = AddProject(s, "Beta", 0, 1)
      Dim c = AddProject(s, "Child", b)
      Dim d = s.OpenDashboardBehindCheck()
      ' Expanding Beta makes Child's node visible, so it has bounds to aim the drag at.
      Node(d, b).Expand()
      AddinSession.SelectProject(d, c)
      ' Enter, over and drop are raised in the order a real drag raises them; the drag starts over
      ' the dragged node itself.
      RaiseDrag(d.tvwProject, "OnDragEnter", Node(d, c), Node(d, c))
      RaiseDrag(d.tvwProject, "OnDragOver", Node(d, c), Node(d, a))
      RaiseDrag(d.tvwProject, "OnDragDrop", Node(d, c), Node(d, a))
      ' Dropping onto Alpha moves Child to Alpha's level, the top level with parent 0.
      Assert.Equal(0, CInt(s.Scalar("SELECT ParentProjectID FROM tblProject WHERE ProjectID = " & c)))
      ' NodeIndex order shows Child placed before Alpha, with the former siblings after it.
      Assert.Equal("Child,Alpha,Beta", s.Scalar("SELECT group_concat(ProjectShortName) FROM (SELECT ProjectShortName FROM tblProject WHERE ParentProjectID = 0 ORDER BY NodeIndex)"))
      ' The moved project stays shown in the panel.
      Assert.Equal(c, CType(d.uiPanel2Container.Controls(0), frmProject).iProjectID)
    End Using
  End Sub

  <Fact>
  Public Sub C11_MoveUpMoveDownAndResortAlphabetically()
    Using s As New AddinSession()
      Dim z = AddProject(s, "Zulu", 0, 0)
      Dim m = AddProject(s, "Mike", 0, 1)
      AddProject(s, "Alpha", 0, 2)
      Dim d = s.OpenDashboardBehindCheck()
      ' Gives the tree's top-level names, then, after the bar, every project ordered by NodeIndex,
      ' so each check compares the screen and the stored order at once.
      Dim order = Function() String.Join(",", d.tvwProject.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text)) & "|" &
                    s.Scalar("SELECT group_concat(ProjectShortName) FROM (SELECT ProjectShortName FROM tblProject ORDER BY NodeIndex)")
      AddinSession.SelectProject(d, z)
      ' Zulu is first, so moving it down swaps it with Mike: Mike,Zulu,Alpha.
      d.MoveProjectDownToolStripMenuItem.PerformClick()
      Assert.Equal("Mike,Zulu,Alpha|Mike,Zulu,Alpha", order())
      AddinSession.SelectProject(d, m)
      ' Mike down gives Zulu,Mike,Alpha; the first up restores Mike,Zulu,Alpha, and the second up,
      ' with Mike already at the top, changes nothing.
      d.MoveProjectDownToolStripMenuItem.PerformClick()
      d.MoveProjectUpToolStripMenuItem.PerformClick()
      d.MoveProjectUpToolStripMenuItem.PerformClick()
      Assert.Equal("Mike,Zulu,Alpha|Mike,Zulu,Alpha", order())
      ' The resort asks for confirmation, answered Yes.
      s.AnswerMessage("resort", DialogResult.Yes)
      d.ResortProjectAlphabeticallyToolStripMenuItem.PerformClick()
      Assert.Equal("Alpha,Mike,Zulu|Alpha,Mike,Zulu", order())
    End Using
  End Sub

  <Fact>
  Public Sub C12_AddProjectToOutlookCategories()
    Using s As New AddinSession()
      Dim a = AddProject(s, "Alpha")
      Dim d = s.OpenDashboardBehindCheck()
      AddinSession.SelectProject(d, a)
      ' The categories dialog is accepted as offered.
      s.Answer(Of frmOutlookCategories)(Sub(f) f.OK_Button.PerformClick())
      d.AddToCategoriesToolStripItem.PerformClick()
      Dim categories = s.Outlook.GetNamespace("MAPI").Categories
      ' Categories are numbered from 1 to Count; the new one is the project name after the prefix
      ' P and a colon.
      Assert.Contains("P: Alpha", Enumerable.Range(1, categories.Count).Select(Function(i) categories.Item(i).Name))
    End Using
  End Sub

  <Fact>
  Public Sub C13_DatabasePropertiesSetTheFileFolderAndTheOwner()
    Using s As New AddinSession()
      ' The first seeded user owns the database and is the one logged in below; the second is the
      ' new owner's target.
      s.Scalar("INSERT INTO tblUsers (UserID, UserName, IsDBOwner) VALUES ('boss', 'The Boss', 1), ('ann', 'Ann', 0)")
      Dim d = s.OpenDashboardBehindCheck()
      Try
        LogInProfessional("boss", True)
        ' The trailing slash is removed so the expected setting has one separator, the backslash
        ' the program appends.
        Dim folder = Path.GetTempPath().TrimEnd("/"c)
        Dim location As String = Nothing
        ' The dialog's steps run through BeginInvoke from its own message loop, because the
        ' storage button opens a folder dialog that the timer must still be free to answer.
        s.Answer(Of frmDatabaseProperties)(Sub(f) f.BeginInvoke(New Action(Sub()
                                                                            location = f.txtLocation.Text
                                                                            ' AnswerPath is queued only once the properties
                                                                            ' dialog is open, so it answers the folder dialog
                                                                            ' and not the properties dialog itself.
                                                                            AnswerPath(s, folder)
                                                                            f.btnFileStorage.PerformClick()
                                                                            Assert.True(f.cmbDBOwner.Enabled)
                                                                            f.cmbDBOwner.SelectedValue = "ann"
                                                                            f.Button1.PerformClick()
                                                                          End Sub)))
        d.PropertiesToolStripMenuItem1.PerformClick()
        ' location was read before any change, so it is the database path the dialog opened with.
        Assert.Equal(s.DatabaseFile, location)
        Assert.Equal(folder & "\", OutlookPCAddIn.My.Settings.FileStorageFolder)
        Assert.Equal("ann", s.Scalar("SELECT UserID FROM tblUsers WHERE IsDBOwner = 1"))
        ' The status bar still names the logged-in user, now without the owner mark shown in C15.
        Assert.Equal("Connected as: The Boss", d.ToolStripStatusLabel1.Text)
        ' Having given ownership away, the user loses the Users menu.
        Assert.False(d.UsersToolStripMenuItem.Enabled)
      Finally
        LogOut()
        ' FileStorageFolder is a setting that outlives the session, so it is cleared here.
        OutlookPCAddIn.My.Settings.FileStorageFolder = ""
      End Try
    End Using
  End Sub

  <Fact>
  Public Sub C14_MoveTheDatabaseFile()
    Using s As New AddinSession()
      Dim d = s.OpenDashboardBehindCheck()
      Dim name = Path.GetFileName(s.DatabaseFile)
      ' The program's own connection string names the file with backslashes (CHelper.ConfirmUserDB).
      OutlookPCAddIn.My.Settings.DefaultConnectionString = "Data Source=" & Path.GetDirectoryName(s.DatabaseFile) & "\" & name
      ' A fresh, empty folder receives the moved file.
      Dim folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
      Directory.CreateDirectory(folder)
      AnswerPath(s, folder)
      ' The folder answer was queued just before this click.
      d.MoveDatabaseLocationToolStripMenuItem.PerformClick()
      Try
        Assert.Equal("The database has been successfully moved", s.Messages.Last())
        Assert.True(File.Exists(Path.Combine(folder, name)))
        Assert.False(File.Exists(s.DatabaseFile))
        ' The new connection string joins folder and file name with a backslash, as the program
        ' builds it.
        Assert.Equal("Data Source=" & folder & "\" & name, OutlookPCAddIn.My.Settings.DefaultConnectionString)
      Finally
        ' The file is moved back so the session's own path stays valid for Dispose; the folder is
        ' then empty and can be deleted without recursion.
        File.Move(Path.Combine(folder, name), s.DatabaseFile)
        Directory.Delete(folder)
      End Try
    End Using
  End Sub

  <Fact>
  Public Sub C15_ConnectToAnotherDatabase()
    ' A second database is copied from the shipped empty one, separate from the session's
    ' DatabaseFile.
    Dim other = Path.Combine(Path.GetTempPath(), "opc-other-" & Guid.NewGuid().ToString("N") & ".vdb4")
    File.Copy(Path.Combine(AddinSession.DataFolder, "Default.vdb4"), other)
    Using s As New AddinSession()
      Try
        LogInProfessional("boss", True)
        ' Seeds the logged-in owner's row in the session's database.
        s.Scalar("INSERT INTO tblUsers (UserID, UserName, IsDBOwner) VALUES ('boss', 'The Boss', 1)")
        Dim d = s.OpenDashboardBehindCheck()
        Assert.True(d.ConnectToolStripMenuItem.Available)
        ' The other database is written through its own connection, because the session's Scalar
        ' always targets DatabaseFile; it gets an owner with a password and one project.
        Using conn As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & other)
          conn.Open()
          Using cmd As New Mono.Data.Sqlite.SqliteCommand("INSERT INTO tblUsers (UserID, UserName, UserPWD, IsDBOwner) VALUES ('bob', 'Bob', 'pw', 1); INSERT INTO tblProject (ProjectShortName, ParentProjectID) VALUES ('Other', 0)", conn)
            cmd.ExecuteNonQuery()
          End Using
        End Using
        ' AnswerPath matches any form and is found first, so it must be consumed by the file
        ' dialog, which opens before the login form; the login answer then serves frmLogin.
        AnswerPath(s, other)
        s.Answer(Of frmLogin)(Sub(f)
                                f.txtUserID.Text = "bob"
                                f.txtPWD.Text = "pw"
                                f.OK_Button.PerformClick()
                              End Sub)
        d.ConnectToolStripMenuItem.PerformClick()
        Assert.Equal("Data Source=" & other, OutlookPCAddIn.My.Settings.DefaultConnectionString)
        Assert.Equal("bob", OutlookPCAddIn.My.Settings.ProUserID)
        ' The new user owns the other database, so the status bar adds the owner mark.
        Assert.Equal("Connected as: Bob (DB Owner)", d.ToolStripStatusLabel1.Text)
        ' Only the other database's project is shown after the switch.
        Assert.Equal({"Other"}, d.tvwProject.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
      Finally
        LogOut()
      End Try
    End Using
    ' The copy is deleted only after the session is disposed and the add-in disconnected.
    File.Delete(other)
  End Sub

  <Fact>
  Public Sub C16_UsersOpensTheUserMaintenanceForTheOwner()
    Using s As New AddinSession()
      Try
        LogInProfessional("boss", True)
        s.Scalar("INSERT INTO tblUsers (UserID, UserName, IsDBOwner) VALUES ('boss', 'The Boss', 1), ('ann', 'Ann', 0)")
        Dim d = s.OpenDashboardBehindCheck()
        Assert.True(d.UsersToolStripMenuItem.Available AndAlso d.UsersToolStripMenuItem.Enabled)
        d.UsersToolStripMenuItem.PerformClick()
        Dim users = AddinSession.OpenForms(Of frmUserMaintenance)().Single()
        ' The add-in keeps the open form in UsersForm.
        Assert.Same(users, s.Addin.UsersForm)
        ' Both seeded users are listed.
        Assert.Equal(2, users.grdUsers.RowCount)
        users.Close()
        d.UsersToolStripMenuItem.PerformClick()
        ' Closing cleared UsersForm, so the menu opens a new form rather than the closed one.
        Assert.NotSame(users, AddinSession.OpenForms(Of frmUserMaintenance)().Single())
      Finally
        LogOut()
      End Try
    End Using
  End Sub

  <Fact>
  Public Sub C17_HelpWithoutTheHelpFileSaysTheViewerCouldNotLoadIt()
    Using s As New AddinSession()
      Dim d = s.OpenDashboardBehindCheck()
      d.HelpToolStripButton.PerformClick()
      ' The help file is looked for in the shared data folder; when it is absent, the message
      ' names its full path.
      Assert.Contains(Path.Combine(AddinSession.DataFolder, "SyreZaProjectCenter.chm"), s.Messages.Last())
      Assert.Contains("help viewer could not load", s.Messages.Last())
    End Using
  End Sub

  <Fact>
  Public Sub C18_TheDashboardReopensOnTheLastSelectedProject()
    Using s As New AddinSession()
      Dim a = AddProject(s, "Alpha")
      Dim d = s.OpenDashboardBehindCheck()
      AddinSession.SelectProject(d, a)
      ' Hiding and reopening the dashboard leaves d stale, so the instance is fetched from the
      ' forms manager again.
      s.Click("Hide Dashboard")
      s.Click("MissingLink Dashboard")
      d = CType(s.Addin.AdxOlFormsManager1.Items(0).FormInstances(0), frmProjectOverview)
      ' Node names hold the project id as text.
      Assert.Equal(CStr(a), d.tvwProject.SelectedNode.Name)
      Assert.Equal(a, CType(d.uiPanel2Container.Controls(0), frmProject).iProjectID)
    End Using
  End Sub

  <Fact>
  Public Sub B10_TagsAreAddedAndDeletedInTheGrid()
    Using s As New AddinSession()
      ' A tag stored before the form opens must appear in the grid so it can be deleted.
      s.Scalar("INSERT INTO tblTag (TagID, SystemID) VALUES ('Old', 'File')")
      s.Click("Tags")
      Dim f = AddinSession.OpenForms(Of frmTag)().Single()
      Dim rows = f.grdDetails.RowCount
      f.grdDetails.MoveTo(f.grdDetails.GetRows().First(Function(r) r.Cells("TagID").Value = "Old"))
      f.grdDetails.GetRow().Delete()
      ' rows was counted before the delete; with one row fewer, index rows - 1 is the new-record
      ' line (for example 3 rows, Old removed, new line at index 2).
      AddinSession.ClickCell(f.grdDetails, rows - 1, "TagID")
      ' Client is typed into the first cell, Tab moves to the next column, File goes there, and
      ' Return commits the row.
      AddinSession.PressKeys(f, "Client" & vbTab & "File" & vbCr)
      Click(f.OK_Button)
      Assert.Equal("File", s.Scalar("SELECT SystemID FROM tblTag WHERE TagID = 'Client'"))
      Assert.Equal(0L, s.Scalar("SELECT COUNT(*) FROM tblTag WHERE TagID = 'Old'"))
      ' OK saves and closes, disposing the form.
      Assert.True(f.IsDisposed)
    End Using
  End Sub

  <Fact>
  Public Sub B11_PredefinedTaskTemplateIsSavedWithItsOrderAndParents()
    Using s As New AddinSession()
      s.Click("Predefined Tasks")
      Dim list = AddinSession.OpenForms(Of frmPredefinedTasks)().Single()
      ' One answer is queued per task dialog that Add New opens. Check picks Build in the task
      ' list, which makes Build its parent.
      For Each t In {"Plan", "Build", "Check"}
        ' Declared inside the loop, so each lambda captures its own subject.
        Dim subject = t
        s.Answer(Of frmPredefinedTask)(Sub(f)
                                          f.txtTaskSubject.Text = subject
                                          f.txtTaskDetail.Text = subject & " it"
                                          If subject = "Check" Then f.cmbTaskList.Text = "Build"
                                          f.btnSave.PerformClick()
                                        End Sub)
      Next
      ' The detail form is driven from its own message loop because its Add New button opens
      ' further dialogs, answered in turn by the three queued above.
      s.Answer(Of frmPredefinedTasksDetail)(Sub(f) f.BeginInvoke(New Action(Sub()
                                                                              f.txtDesc.Text = "Launch"
                                                                              For i = 1 To 3 : f.btnAddNew.PerformClick() : Next
                                                                              f.grdTasks.MoveTo(f.grdTasks.GetRows().First(Function(r) r.Cells("TaskSubject").Value = "Build"))
                                                                              ' Build, second of Plan,Build,Check, moves up to
                                                                              ' give Build,Plan,Check.
                                                                              f.MoveUpToolStripMenuItem.PerformClick()
                                                                              f.btnSave.PerformClick()
                                                                            End Sub)))
      list.btnAddNew.PerformClick()
      Dim id = s.Scalar("SELECT PredefinedTaskID FROM tblPredefinedTasks WHERE PredefinedDescription = 'Launch'")
      Assert.Equal("Build,Plan,Check", s.Scalar("SELECT group_concat(TaskSubject) FROM (SELECT TaskSubject FROM tblPredefinedTasksDetail WHERE PredefinedTaskID = " & id & " ORDER BY TaskOrder)"))
      ' Check's ParentTaskID must be Build's DetailID.
      Assert.Equal(CInt(s.Scalar("SELECT DetailID FROM tblPredefinedTasksDetail WHERE TaskSubject = 'Build'")), CInt(s.Scalar("SELECT ParentTaskID FROM tblPredefinedTasksDetail WHERE TaskSubject = 'Check'")))
      Assert.Equal(1, list.grdTasks.RowCount)
      s.AnswerMessage("delete this predefined task", DialogResult.Yes)
      list.btnDelete.PerformClick()
      ' The two counts are added, so 0 means the template and all its detail rows are gone.
      Assert.Equal(0L, s.Scalar("SELECT COUNT(*) FROM tblPredefinedTasks") + s.Scalar("SELECT COUNT(*) FROM tblPredefinedTasksDetail"))
    End Using
  End Sub

  <Fact>
  Public Sub B12_TimeEntryCategoriesAreEditedInTheGrid()
    Using s As New AddinSession()
      s.Click("Time Entry Categories")
      Dim f = AddinSession.OpenForms(Of frmTimeCategories)().Single()
      ' Index rows, one past the stored categories, is the new-record line.
      Dim rows = f.grdDetails.RowCount
      ' The assertions show that the first row is the ADMIN category.
      AddinSession.TypeCell(f.grdDetails, 0, "Description", "Admin work")
      AddinSession.TypeCell(f.grdDetails, rows, "CategoryID", "SUPPORT")
      ' The same index edits the row that the previous call started on the new-record line.
      AddinSession.TypeCell(f.grdDetails, rows, "Description", "Support")
      Click(f.OK_Button)
      Assert.Equal("Admin work", s.Scalar("SELECT Description FROM tblCategory WHERE CategoryID = 'ADMIN'"))
      Assert.Equal("Support", s.Scalar("SELECT Description FROM tblCategory WHERE CategoryID = 'SUPPORT'"))
    End Using
  End Sub

  <Fact>
  Public Sub B13_ProjectStatusesAreAddedUpdatedAndDeleted()
    Using s As New AddinSession()
      s.Click("Project Status")
      Dim f = AddinSession.OpenForms(Of frmProjectStatusMaintenance)().Single()
      ' Add New, the two boxes and Save insert REVIEW.
      f.btnAdd.PerformClick()
      f.txtStatusID.Text = "REVIEW"
      f.txtDesc.Text = "In review"
      f.btnSave.PerformClick()
      ' Selecting ON HOLD loads it into the boxes, and Save writes the new description.
      f.grdStatus.MoveTo(f.grdStatus.GetRows().First(Function(r) r.Cells("ProjectStatusID").Value = "ON HOLD"))
      f.txtDesc.Text = "Waiting"
      f.btnSave.PerformClick()
      f.grdStatus.MoveTo(f.grdStatus.GetRows().First(Function(r) r.Cells("ProjectStatusID").Value = "CLOSED"))
      s.AnswerMessage("delete this status", DialogResult.Yes)
      f.btnDelete.PerformClick()
      f.btnOK.PerformClick()
      ' CLOSED is gone and REVIEW is added; the descriptions follow ID order, so ON HOLD's comes
      ' before REVIEW's.
      Assert.Equal("IN PROGRESS,ON HOLD,OPEN,REVIEW|Waiting,In review", s.Scalar("SELECT group_concat(ProjectStatusID) FROM (SELECT * FROM tblProjectStatus ORDER BY ProjectStatusID)") & "|" &
                   s.Scalar("SELECT group_concat(Description) FROM (SELECT * FROM tblProjectStatus WHERE ProjectStatusID IN ('REVIEW', 'ON HOLD') ORDER BY ProjectStatusID)"))
      s.Click("Project Status")
      f = AddinSession.OpenForms(Of frmProjectStatusMaintenance)().Single()
      f.grdStatus.MoveTo(f.grdStatus.GetRows().First(Function(r) r.Cells("ProjectStatusID").Value = "OPEN"))
      f.txtDesc.Text = "Started"
      f.btnSave.PerformClick()
      ' Closing asks whether to save changes, and Yes must leave Started stored.
      s.AnswerMessage("save your changes", DialogResult.Yes)
      f.btnClose.PerformClick()
      Assert.Equal("Started", s.Scalar("SELECT Description FROM tblProjectStatus WHERE ProjectStatusID = 'OPEN'"))
    End Using
  End Sub
End Class
