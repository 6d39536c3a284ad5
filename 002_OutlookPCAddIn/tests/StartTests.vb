''' <summary>
''' A4, B and F: the add-in in the Outlook stand-in as the host starts it: its buttons and menus in
''' the explorer, the dashboard in place of a folder view, filing Outlook items into projects, the
''' project panel in item windows, the send check; and the Outlook side of C3, C12 and D4-D8.
''' </summary>
Public Class StartTests

  <Fact>
  Public Sub B1_DashboardTakesThePlaceOfTheFolderViewAndSwitchesTheButtons()
    Using s As New AddinSession()
      ShowExplorer(s)
      s.Click("MissingLink Dashboard")
      Dim d = Assert.IsType(Of OutlookPCAddIn.frmProjectOverview)(s.Explorer.ViewPanel.Controls(0))
      Assert.True(d.Visible)
      Assert.Equal({"Current Projects", "Archived Projects"}, d.tvwProject.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
      Assert.StartsWith("adxwebview:", s.Explorer.CurrentFolder.WebViewURL)
      For Each strip In {s.Explorer.CommandBarStrip, s.Explorer.RibbonStrip}
        Assert.False(Shown(strip, "MissingLink Dashboard").Enabled)
        Assert.False(Shown(strip, "Add to MissingLink").Enabled)
        Assert.True(Shown(strip, "Hide Dashboard").Enabled)
      Next
    End Using
  End Sub

  <Fact>
  Public Sub B2_HideDashboardAndSwitchingFolderBringTheItemListBack()
    Using s As New AddinSession()
      ShowExplorer(s)
      s.Click("MissingLink Dashboard")
      Dim shownMessages = s.Messages.Count
      s.Click("Hide Dashboard")
      Assert.IsType(Of ListView)(s.Explorer.ViewPanel.Controls(0))
      Assert.Equal("", s.Explorer.CurrentFolder.WebViewURL)
      Assert.Equal(0, s.Addin.AdxOlFormsManager1.Items(0).FormInstanceCount)
      Assert.True(Shown(s.Explorer.RibbonStrip, "MissingLink Dashboard").Enabled)
      Assert.False(Shown(s.Explorer.CommandBarStrip, "Hide Dashboard").Enabled)
      Assert.Equal(shownMessages, s.Messages.Count)

      ' Shown again from the ribbon, then the user switches to another folder.
      ClickIn(s.Explorer.RibbonStrip, "MissingLink Dashboard")
      Dim inbox = s.Explorer.CurrentFolder
      s.Explorer.CurrentFolder = s.Outlook.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
      Assert.IsType(Of ListView)(s.Explorer.ViewPanel.Controls(0))
      Assert.Equal("", inbox.WebViewURL)
      Assert.Equal("", s.Addin.AdxOlFormsCollectionItem1.FolderName)
      Assert.True(Shown(s.Explorer.CommandBarStrip, "MissingLink Dashboard").Enabled)
      Assert.True(Shown(s.Explorer.CommandBarStrip, "Add to MissingLink").Enabled)
      s.Explorer.CurrentFolder = inbox
      Assert.IsType(Of ListView)(s.Explorer.ViewPanel.Controls(0))
    End Using
  End Sub

  <Fact>
  Public Sub B3_AddToMissingLinkFilesTheSelectedItemsIntoTheChosenProject()
    Using s As New AddinSession()
      Dim projectId = NewProject(s, "Harbour")
      Dim mail = FirstItem(s, Outlook.OlDefaultFolders.olFolderInbox)
      s.Explorer.SelectItems(mail, FirstItem(s, Outlook.OlDefaultFolders.olFolderContacts),
                             FirstItem(s, Outlook.OlDefaultFolders.olFolderTasks), FirstItem(s, Outlook.OlDefaultFolders.olFolderCalendar))
      s.Answer(Of OutlookPCAddIn.frmSelectProject)(Sub(f) ChooseProject(f.tvwProject, projectId, f.OK_Button, f.chkDelete))
      s.Click("Add to MissingLink")

      Assert.Contains("You have successfully added 4 items.", s.Messages)
      Assert.Equal(1L, s.Scalar("SELECT COUNT(*) FROM tblEmail WHERE ProjectID = " & projectId & " AND OutlookEmailID = '" & mail.EntryID & "' AND ActualEmail IS NOT NULL"))
      ' The attachment with a content-id (an inline picture) is not filed.
      Assert.Equal("agenda.txt", s.Scalar("SELECT f.FileName FROM tblFile f JOIN tblFileDetail d ON d.FileID = f.FileID WHERE f.ProjectID = " & projectId))
      Assert.Equal(1L, s.Scalar("SELECT COUNT(*) FROM tblFileDetail"))
      Assert.Equal("Anna", s.Scalar("SELECT FirstName FROM tblContact WHERE ProjectID = " & projectId))
      Assert.Equal(1L, s.Scalar("SELECT COUNT(*) FROM tblTask t JOIN tblTaskProfessional p ON p.TaskID = t.TaskID WHERE t.TaskSummary = 'Send the budget draft' AND t.ProjectID = " & projectId))
      Assert.Equal("Harbour weekly meeting", s.Scalar("SELECT AppointmentSummary FROM tblAppointment WHERE ProjectID = " & projectId))
      ' "Delete items once they are transferred" moves the mail to Deleted Items.
      Assert.Same(mail, FirstItem(s, Outlook.OlDefaultFolders.olFolderDeletedItems))

      ' The same mail again, from the item context menu: skipped.
      s.Explorer.SelectItems(mail)
      s.Answer(Of OutlookPCAddIn.frmSelectProject)(Sub(f) ChooseProject(f.tvwProject, projectId, f.OK_Button))
      ClickIn(s.Explorer.ItemContextMenu, "Add to MissingLink")
      Assert.Contains("There were 1 items skipped because they already exist in the database.", s.Messages)
      Assert.Equal(1L, s.Scalar("SELECT COUNT(*) FROM tblEmail"))
      OutlookPCAddIn.My.Settings.SelectProjectDeleteItem = False
    End Using
  End Sub

  ''' <summary>Shows the explorer window (the dashboard loads only in a shown window); the daily
  ''' update check is skipped.</summary>
  Private Shared Sub ShowExplorer(s As AddinSession)
    OutlookPCAddIn.My.Settings.CheckForUpdatesDate = Format(Now, "MM/dd/yyyy")
    OutlookPCAddIn.My.Settings.SelectedProjectID = ""
    s.Explorer.Window.Show()
    AddinSession.Pump()
  End Sub

  ''' <summary>The item with this caption in a strip or one of its drop-downs.</summary>
  Private Shared Function Shown(strip As ToolStrip, caption As String) As ToolStripItem
    Return Flatten(strip.Items).First(Function(i) i.Text.Replace("&", "") = caption)
  End Function

  ''' <summary>A top-level project, stored as the dashboard's New Project does; returns its ID.</summary>
  Private Shared Function NewProject(s As AddinSession, name As String) As Integer
    Return CInt(s.Scalar("INSERT INTO tblProject (ProjectShortName, ProjectLongName, IsActive, ParentProjectID, DateCreated, ImportanceID) " &
                         "VALUES ('" & name & "', '', 1, 0, '2024-03-01 00:00:00', 'Normal'); SELECT last_insert_rowid()"))
  End Function

  Private Shared Function FirstItem(s As AddinSession, folder As Outlook.OlDefaultFolders) As Object
    Return s.Outlook.Session.GetDefaultFolder(folder).Items.Item(1)
  End Function

  ''' <summary>Selects the project's node in a project dialog's tree (ticking the checkbox when one is
  ''' given) and clicks OK.</summary>
  Private Shared Sub ChooseProject(tree As TreeView, projectId As Integer, ok As Button, Optional tick As CheckBox = Nothing)
    tree.SelectedNode = tree.Nodes.Find(CStr(projectId), True)(0)
    If tick IsNot Nothing Then tick.Checked = True
    ok.PerformClick()
  End Sub

  ''' <summary>Clicks the item with this caption in a strip or one of its drop-downs.</summary>
  Private Shared Sub ClickIn(strip As ToolStrip, caption As String)
    Shown(strip, caption).PerformClick()
    AddinSession.Pump()
  End Sub

  Private Shared Iterator Function Flatten(items As ToolStripItemCollection) As IEnumerable(Of ToolStripItem)
    For Each i As ToolStripItem In items
      Yield i
      If TypeOf i Is ToolStripDropDownItem Then
        For Each c In Flatten(CType(i, ToolStripDropDownItem).DropDownItems)
          Yield c
        Next
      End If
    Next
  End Function
End Class
