''' <summary>
''' A4, B and F: the add-in in the Outlook stand-in as the host starts it: its buttons and menus in
''' the explorer, the dashboard in place of a folder view, filing Outlook items into projects, the
''' project panel in item windows, the send check; and the Outlook side of C3, C12 and D4-D8.
''' </summary>
Public Class StartTests

  ''' <summary>
  ''' Files a new task through its item window and then calls Disconnect. After that, a save made
  ''' while the task is selected in the explorer must leave tblTask unchanged and show no message.
  ''' </summary>
  <Fact>
  Public Sub A4_TheItemSinkMadeAtStartupWatchesItemWindows_ShutdownDisposesIt()
    Using s As New AddinSession()
      Dim projectId = NewProject(s, "Harbour")
      ' The hand-over rows are written before Display so that the panel opening with the item
      ' picks up the project.
      HandOver(s, projectId, "Harbour")
      Dim task = CType(s.Outlook.CreateItem(Outlook.OlItemType.olTaskItem), Outlook.TaskItem)
      task.Display()
      task.Subject = "Book the room"
      ' The Save click in the item window is what files the task into the handed-over project. The
      ' assertion finds that row again by its summary.
      SaveInInspector(s)
      Assert.Equal(projectId, s.Scalar("SELECT ProjectID FROM tblTask WHERE TaskSummary = 'Book the room'"))

      ' Selected in the explorer, the sink follows the selection; at shutdown it is disposed, so a
      ' later save reaches neither the add-in nor the database.
      s.Outlook.ActiveInspector().Window.Close()
      ' The item window is closed first, so the only thing still watching the task is whatever
      ' follows the explorer selection.
      s.Explorer.SelectItems(task)
      ' Disconnect is the add-in's shutdown path. Anything it disposes must stop reacting to later
      ' item events.
      s.Addin.Disconnect()
      task.Subject = "Book the big room"
      task.Save()
      ' tblTask holds just this one row, so reading it without a WHERE is enough. The old summary
      ' proves the save after shutdown was not filed.
      Assert.Equal("Book the room", s.Scalar("SELECT TaskSummary FROM tblTask"))
      Assert.Empty(s.Messages)
    End Using
  End Sub

  ''' <summary>
  ''' Opening the dashboard must replace the explorer's view panel with the project overview, point
  ''' the folder at a web view, and flip the enabled state of the three buttons on both strips.
  ''' </summary>
  <Fact>
  Public Sub B1_DashboardTakesThePlaceOfTheFolderViewAndSwitchesTheButtons()
    Using s As New AddinSession()
      ' The dashboard loads only in a shown window, so the explorer is shown and the update check
      ' is put off first.
      ShowExplorer(s)
      s.Click("MissingLink Dashboard")
      ' Assert.IsType returns the control already cast, which lets the test read its tree and
      ' visibility.
      Dim d = Assert.IsType(Of OutlookPCAddIn.frmProjectOverview)(s.Explorer.ViewPanel.Controls(0))
      Assert.True(d.Visible)
      ' The tree must have exactly these two root nodes, in this order.
      Assert.Equal({"Current Projects", "Archived Projects"}, d.tvwProject.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
      ' A folder whose WebViewURL carries this prefix is how the dashboard takes the place of the
      ' folder's item list.
      Assert.StartsWith("adxwebview:", s.Explorer.CurrentFolder.WebViewURL)
      ' The same captions sit on the command bar and on the ribbon, and both copies must switch
      ' together.
      For Each strip In {s.Explorer.CommandBarStrip, s.Explorer.RibbonStrip}
        Assert.False(Shown(strip, "MissingLink Dashboard").Enabled)
        Assert.False(Shown(strip, "Add to MissingLink").Enabled)
        Assert.True(Shown(strip, "Hide Dashboard").Enabled)
      Next
    End Using
  End Sub

  ''' <summary>
  ''' Hiding the dashboard, or leaving its folder, must bring the item list back, clear the web
  ''' view, drop the form instance and re-enable the show buttons.
  ''' </summary>
  <Fact>
  Public Sub B2_HideDashboardAndSwitchingFolderBringTheItemListBack()
    Using s As New AddinSession()
      ShowExplorer(s)
      s.Click("MissingLink Dashboard")
      ' The count is taken after the dashboard opened, since opening may show its own messages.
      ' Hiding must add none.
      Dim shownMessages = s.Messages.Count
      s.Click("Hide Dashboard")
      Assert.IsType(Of ListView)(s.Explorer.ViewPanel.Controls(0))
      Assert.Equal("", s.Explorer.CurrentFolder.WebViewURL)
      ' The first forms-manager item must hold no form instance once the dashboard is hidden.
      Assert.Equal(0, s.Addin.AdxOlFormsManager1.Items(0).FormInstanceCount)
      Assert.True(Shown(s.Explorer.RibbonStrip, "MissingLink Dashboard").Enabled)
      Assert.False(Shown(s.Explorer.CommandBarStrip, "Hide Dashboard").Enabled)
      Assert.Equal(shownMessages, s.Messages.Count)

      ' Shown again from the ribbon, then the user switches to another folder.
      ClickIn(s.Explorer.RibbonStrip, "MissingLink Dashboard")
      ' The folder is kept so the test can come back to it later.
      Dim inbox = s.Explorer.CurrentFolder
      ' Switching folders is the second way out. It must clear the URL on the folder just left,
      ' not only on the new one.
      s.Explorer.CurrentFolder = s.Outlook.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
      Assert.IsType(Of ListView)(s.Explorer.ViewPanel.Controls(0))
      Assert.Equal("", inbox.WebViewURL)
      ' An empty FolderName means the dashboard is no longer tied to any folder.
      Assert.Equal("", s.Addin.AdxOlFormsCollectionItem1.FolderName)
      Assert.True(Shown(s.Explorer.CommandBarStrip, "MissingLink Dashboard").Enabled)
      Assert.True(Shown(s.Explorer.CommandBarStrip, "Add to MissingLink").Enabled)
      ' Coming back to the inbox must not bring the dashboard back on its own; only the button
      ' does.
      s.Explorer.CurrentFolder = inbox
      Assert.IsType(Of ListView)(s.Explorer.ViewPanel.Controls(0))
    End Using
  End Sub

  ''' <summary>
  ''' Leaving the dashboard's folder and returning, then clicking the button again, must reuse the
  ''' same overview form. The licence form must appear only once in total.
  ''' </summary>
  <Fact>
  Public Sub B2_TheDashboardShownAgainAfterAFolderSwitchAndBackLoadsOnce()
    Using s As New AddinSession()
      ' OpenDashboard returns the overview form that the later Assert.Same compares against.
      Dim d = s.OpenDashboard()
      Dim inbox = s.Explorer.CurrentFolder
      s.Explorer.CurrentFolder = s.Folder(Outlook.OlDefaultFolders.olFolderContacts)
      s.Explorer.CurrentFolder = inbox
      s.Click("MissingLink Dashboard")
      ' Assert.Same checks the very same instance, so a second load would fail here even with an
      ' identical-looking form.
      Assert.Same(d, s.Explorer.ViewPanel.Controls(0))
      ' The window title is set by the first load and must still be there after the switch.
      Assert.Equal("SyreZa Project Management (Personal Edition)", d.Text)
      ' Assert.Single with a value counts matches in s.Shown. Exactly one frmLicense means the
      ' second showing did not run the load again.
      Assert.Single(s.Shown, "frmLicense")
    End Using
  End Sub

  ''' <summary>
  ''' Four items from four folders are filed in one click. The test then checks each table, the
  ''' attachment filter and the delete-after-transfer option, and that a repeat of the same mail is
  ''' skipped.
  ''' </summary>
  <Fact>
  Public Sub B3_AddToMissingLinkFilesTheSelectedItemsIntoTheChosenProject()
    Using s As New AddinSession()
      Dim projectId = NewProject(s, "Harbour")
      Dim mail = FirstItem(s, Outlook.OlDefaultFolders.olFolderInbox)
      ' One mail, one contact, one task and one appointment are selected, which is where the count
      ' of 4 in the success message comes from.
      s.Explorer.SelectItems(mail, FirstItem(s, Outlook.OlDefaultFolders.olFolderContacts),
                             FirstItem(s, Outlook.OlDefaultFolders.olFolderTasks), FirstItem(s, Outlook.OlDefaultFolders.olFolderCalendar))
      ' The handler waits for the next project dialog. It picks the project, ticks the delete box
      ' and presses OK.
      s.Answer(Of OutlookPCAddIn.frmSelectProject)(Sub(f) ChooseProject(f.tvwProject, projectId, f.OK_Button, f.chkDelete))
      s.Click("Add to MissingLink")

      ' The message counts every filed item, whatever its kind.
      Assert.Contains("You have successfully added 4 items.", s.Messages)
      ' ActualEmail not null means the message itself was stored, not just its row.
      Assert.Equal(1L, s.Scalar("SELECT COUNT(*) FROM tblEmail WHERE ProjectID = " & projectId & " AND OutlookEmailID = '" & mail.EntryID & "' AND ActualEmail IS NOT NULL"))
      ' The attachment with a content-id (an inline picture) is not filed.
      Assert.Equal("agenda.txt", s.Scalar("SELECT f.FileName FROM tblFile f JOIN tblFileDetail d ON d.FileID = f.FileID WHERE f.ProjectID = " & projectId))
      ' One file detail row in the whole table confirms the inline picture got no row of its own.
      Assert.Equal(1L, s.Scalar("SELECT COUNT(*) FROM tblFileDetail"))
      Assert.Equal("Anna", s.Scalar("SELECT FirstName FROM tblContact WHERE ProjectID = " & projectId))
      ' A filed task needs a matching tblTaskProfessional row as well as its tblTask row, so the
      ' join must find exactly one.
      Assert.Equal(1L, s.Scalar("SELECT COUNT(*) FROM tblTask t JOIN tblTaskProfessional p ON p.TaskID = t.TaskID WHERE t.TaskSummary = 'Send the budget draft' AND t.ProjectID = " & projectId))
      Assert.Equal("Harbour weekly meeting", s.Scalar("SELECT AppointmentSummary FROM tblAppointment WHERE ProjectID = " & projectId))
      ' "Delete items once they are transferred" moves the mail to Deleted Items.
      Assert.Same(mail, FirstItem(s, Outlook.OlDefaultFolders.olFolderDeletedItems))

      ' The same mail again, from the item context menu: skipped.
      s.Explorer.SelectItems(mail)
      ' This time the delete box is left alone, so the mail is not moved again.
      s.Answer(Of OutlookPCAddIn.frmSelectProject)(Sub(f) ChooseProject(f.tvwProject, projectId, f.OK_Button))
      ClickIn(s.Explorer.ItemContextMenu, "Add to MissingLink")
      ' Skipped items are reported in their own message instead of being stored twice.
      Assert.Contains("There were 1 items skipped because they already exist in the database.", s.Messages)
      ' The table still holds just the one mail row.
      Assert.Equal(1L, s.Scalar("SELECT COUNT(*) FROM tblEmail"))
      ' The ticked box left this setting on, and My.Settings lives on past the session, so it is
      ' turned off for the tests that follow.
      OutlookPCAddIn.My.Settings.SelectProjectDeleteItem = False
    End Using
  End Sub

  ''' <summary>
  ''' Covers an empty selection, a cancelled project dialog, and a note in the selection, which is
  ''' not counted as filed.
  ''' </summary>
  <Fact>
  Public Sub B3_NothingSelectedOrCancelledStoresNothing_NotesAreNotFiled()
    Using s As New AddinSession()
      Dim projectId = NewProject(s, "Harbour")
      ' With nothing selected, the click ends in this single message and no dialog opens.
      s.Click("Add to MissingLink")
      Assert.Equal({"You must select an item to add."}, s.Messages)

      ' A note and a task are selected, so a successful run can store at most the task.
      s.Explorer.SelectItems(FirstItem(s, Outlook.OlDefaultFolders.olFolderNotes), FirstItem(s, Outlook.OlDefaultFolders.olFolderTasks))
      ' Cancel must store nothing, which the count on tblTask checks.
      s.Answer(Of OutlookPCAddIn.frmSelectProject)(Sub(f) f.Cancel_Button.PerformClick())
      ClickIn(s.Explorer.RibbonStrip, "Add to MissingLink")
      Assert.Equal(0L, s.Scalar("SELECT COUNT(*) FROM tblTask"))

      s.Answer(Of OutlookPCAddIn.frmSelectProject)(Sub(f) ChooseProject(f.tvwProject, projectId, f.OK_Button))
      ClickIn(s.Explorer.RibbonStrip, "Add to MissingLink")
      ' "1 items" shows the note was passed over and only the task was filed.
      Assert.Equal("You have successfully added 1 items.", s.Messages.Last())
      Assert.Equal(1L, s.Scalar("SELECT COUNT(*) FROM tblTask"))
    End Using
  End Sub

  ''' <summary>
  ''' Each caption is clicked on the toolbar and then on the ribbon. The second click must bring
  ''' back the same window, so exactly one visible form of that type may exist.
  ''' </summary>
  <Fact>
  Public Sub B4_B5_B10_B11_B12_B13_B15_ToolbarMenuAndRibbonOpenTheirWindowOnce()
    Using s As New AddinSession()
      For Each c In {("Find in MissingLink", GetType(OutlookPCAddIn.frmFind)), ("MissingLink Reports", GetType(OutlookPCAddIn.frmReports)),
                     ("Tags", GetType(OutlookPCAddIn.frmTag)), ("Predefined Tasks", GetType(OutlookPCAddIn.frmPredefinedTasks)),
                     ("Time Entry Categories", GetType(OutlookPCAddIn.frmTimeCategories)),
                     ("Project Status", GetType(OutlookPCAddIn.frmProjectStatusMaintenance)),
                     ("Database Users", GetType(OutlookPCAddIn.frmUserMaintenance))}
        s.Click(c.Item1)
        ClickIn(s.Explorer.RibbonStrip, c.Item1)
        ' Application.OpenForms is filtered by exact type and visibility, so a hidden leftover
        ' does not count.
        Assert.Equal(1, Application.OpenForms.Cast(Of Form)().Count(Function(f) f.GetType() Is c.Item2 AndAlso f.Visible))
      Next
      Assert.Empty(s.Messages)
    End Using
  End Sub

  ''' <summary>
  ''' Each of the four captions must open its dialog from the main menu and again from the ribbon,
  ''' with no message along the way.
  ''' </summary>
  <Fact>
  Public Sub B8_B9_B16_B17_MenuAndRibbonOpenTheirDialog()
    Using s As New AddinSession()
      ' MainMenuStrip is cast to ToolStrip so both strips fit in one array for the loop.
      For Each strip In {CType(s.Explorer.MainMenuStrip, ToolStrip), s.Explorer.RibbonStrip}
        Assert.True(OpensDialog(Of OutlookPCAddIn.frmConfigureUpdates)(s, strip, "Configure Updates"))
        Assert.True(OpensDialog(Of OutlookPCAddIn.frmLicenseInformation)(s, strip, "Registration Dialog"))
        Assert.True(OpensDialog(Of OutlookPCAddIn.frmReleaseNotes)(s, strip, "Release Notes"))
        Assert.True(OpensDialog(Of OutlookPCAddIn.frmAbout)(s, strip, "About"))
      Next
      Assert.Empty(s.Messages)
    End Using
  End Sub

  ''' <summary>As the host runs it: in the host's Outlook domain, with no .NET entry program.</summary>
  <Fact>
  Public Sub B17_AboutShowsTheAddinsVersionAndCopyright()
    ' The callback runs in another AppDomain, so its result comes back through the domain's data
    ' slot, not through a local.
    Dim domain = OutlookHost.Program.InOutlookDomain(AddressOf AboutInOutlook)
    Assert.Equal("Version 3.0.0.0 Copyright © MissingLink", domain.GetData("about"))
  End Sub

  ''' <summary>
  ''' Runs inside the host's domain. It stores the two label texts and closes the dialog so the
  ''' click can return.
  ''' </summary>
  Private Shared Sub AboutInOutlook()
    Using s As New AddinSession()
      s.Answer(Of OutlookPCAddIn.frmAbout)(Sub(f)
                                             AppDomain.CurrentDomain.SetData("about", f.LabelVersion.Text & " " & f.LabelCopyright.Text)
                                             f.Close()
                                           End Sub)
      s.Click("About")
    End Using
  End Sub

  ''' <summary>As the host runs it: Buy Now in the licence dialog that opens with the dashboard (Mono
  ''' cannot hand the web address to a browser) shows .NET's exception dialog; after Continue the
  ''' licence dialog is still there, and its OK goes on to the dashboard.</summary>
  <Fact>
  Public Sub AnExceptionFromAClickInAModalDialogShowsTheExceptionDialog_ContinueGoesOn()
    ' The other domain reports the order of shown forms, the exception text and two flags, all
    ' through its data slots.
    Dim domain = OutlookHost.Program.InOutlookDomain(AddressOf ThrowingClickInOutlook)
    ' The exception dialog appears while the licence dialog is still open. The message box comes
    ' after Continue.
    Assert.Equal({"frmChooseLicense", "frmReleaseNotes", "frmLicense", "ThreadExceptionDialog", "MessageBoxForm"}, domain.GetData("shown"))
    Assert.Equal("Cannot find the specified file", domain.GetData("exception"))
    Assert.Equal(True, domain.GetData("licence after Continue"))
    Assert.Equal(True, domain.GetData("dashboard"))
  End Sub

  ''' <summary>
  ''' Buy Now is pressed through real mouse messages so its exception reaches the exception dialog.
  ''' Continue is chosen there, and then the licence dialog's OK lets the dashboard finish opening.
  ''' </summary>
  Private Shared Sub ThrowingClickInOutlook()
    Using s As New AddinSession()
      ' Kept so the exception dialog's handler can still reach the licence form after Buy Now has
      ' thrown.
      Dim licence As OutlookPCAddIn.frmLicense = Nothing
      s.AnswerLater(Of OutlookPCAddIn.frmLicense)(Sub(f)
                                                    licence = f
                                                    ClickAsTheMouseDoes(f.btnBuyNow)
                                                  End Sub)
      ' The exception text is read from the dialog's label, found by control name.
      ' DialogResult.Ignore is the result of the dialog's Continue button.
      s.Answer(Of ThreadExceptionDialog)(Sub(f)
                                           AppDomain.CurrentDomain.SetData("exception", f.Controls.Cast(Of Control)().Single(Function(c) c.Name = "labelException").Text)
                                           f.DialogResult = DialogResult.Ignore
                                           ' BeginInvoke queues the work on the licence form's
                                           ' message loop. It therefore runs after the exception
                                           ' dialog has closed, when the modal licence dialog is
                                           ' active again.
                                           licence.BeginInvoke(New Action(Sub()
                                                                            AppDomain.CurrentDomain.SetData("licence after Continue", licence.Visible)
                                                                            licence.btnOK.PerformClick()
                                                                          End Sub))
                                         End Sub)
      ' OpenDashboard returns only after the licence dialog's OK, so this checks that the
      ' dashboard really ended up in the view panel.
      AppDomain.CurrentDomain.SetData("dashboard", s.OpenDashboard() Is s.Explorer.ViewPanel.Controls(0))
      AppDomain.CurrentDomain.SetData("shown", s.Shown.ToArray())
    End Using
  End Sub

  ''' <summary>
  ''' Help is reached three ways: the toolbar button, the main menu and the ribbon. Pack Database is
  ''' reached from the ribbon, with its confirmation answered No.
  ''' </summary>
  <Fact>
  Public Sub B6_B14_HelpAsksForTheHelpFile_PackDatabaseIsReachedFromTheRibbon()
    Using s As New AddinSession()
      ' Each of the three clicks must name the same help file in its message, giving the count of
      ' 3 below.
      s.Click("Help for MissingLink")
      ClickIn(s.Explorer.MainMenuStrip, "Help")
      ClickIn(s.Explorer.RibbonStrip, "MissingLink Help")
      ' Mono has no .chm viewer: its Help.ShowHelp says so in a message box naming the file.
      Assert.Equal(3, s.Messages.Where(Function(m) m.Contains("MissingLinkProjectCenter.chm")).Count())

      ' Cleared so the assertion on Pack Database sees only its own question.
      s.Messages.Clear()
      ' Answering No stops the pack, so the question is the only message.
      s.AnswerMessage("Are you sure you want to pack the database?", DialogResult.No)
      ClickIn(s.Explorer.RibbonStrip, "Pack Database")
      Assert.Equal({"Are you sure you want to pack the database?"}, s.Messages)
    End Using
  End Sub

  ''' <summary>
  ''' New mail, contact, task and appointment windows must show the handed-over project in the
  ''' panel. An existing contact without a hand-over must let the user pick one.
  ''' </summary>
  <Fact>
  Public Sub F1_ItemWindowsShowTheProjectPanelWithTheProjectHandedOver()
    Using s As New AddinSession()
      Dim projectId = NewProject(s, "Harbour")
      For Each kind In {Outlook.OlItemType.olMailItem, Outlook.OlItemType.olContactItem, Outlook.OlItemType.olTaskItem, Outlook.OlItemType.olAppointmentItem}
        ' The hand-over is written again on every pass because the panel consumes the rows. The
        ' tblCode count of 0 below checks that.
        HandOver(s, projectId, "Harbour")
        s.Outlook.CreateItem(kind).Display()
        Dim panel = ProjectPanel(s)
        Assert.Equal(projectId, panel.iProjectID)
        Assert.Equal("Harbour", panel.txtProject.Text)
        Assert.True(panel.chkAdd.Checked)
        ' With a project handed over, the select button is hidden.
        Assert.False(panel.btnSelectProject.Visible)
        Assert.Equal(0L, s.Scalar("SELECT COUNT(*) FROM tblCode WHERE CodeID = 'Project'"))
        s.Outlook.ActiveInspector().Window.Close()
      Next

      ' Without a hand-over the user picks the project in the panel.
      CType(FirstItem(s, Outlook.OlDefaultFolders.olFolderContacts), Outlook.ContactItem).Display()
      ' Without hand-over rows the panel starts with project 0 and the box unticked.
      Dim contactPanel = ProjectPanel(s)
      Assert.Equal(0, contactPanel.iProjectID)
      Assert.False(contactPanel.chkAdd.Checked)
      ' The project dialog opened by the panel's select button is answered with the same project.
      s.Answer(Of OutlookPCAddIn.frmSelectProjectToMove)(Sub(f) ChooseProject(f.tvwProject, projectId, f.OK_Button))
      contactPanel.btnSelectProject.PerformClick()
      ' Pump lets the panel take in the dialog's result before its fields are read.
      AddinSession.Pump()
      Assert.Equal(projectId, contactPanel.iProjectID)
      Assert.Equal("Harbour", contactPanel.txtProject.Text)
      Assert.True(contactPanel.chkAdd.Checked)
      Assert.Empty(s.Messages)
    End Using
  End Sub

  ''' <summary>
  ''' Each new item is filed on save together with the panel's description, and a recurrence
  ''' interval survives. Reopening shows the project, and saving a filed contact from the explorer
  ''' updates its row.
  ''' </summary>
  <Fact>
  Public Sub F2_SavingAnItemFilesItIntoThePanelsProject_SavingFromTheExplorerRefreshesIt()
    Using s As New AddinSession()
      Dim projectId = NewProject(s, "Harbour")
      Dim items As New List(Of Object)
      For Each kind In {Outlook.OlItemType.olMailItem, Outlook.OlItemType.olContactItem, Outlook.OlItemType.olTaskItem, Outlook.OlItemType.olAppointmentItem}
        ' Written on each pass, since opening an item window consumes the rows.
        HandOver(s, projectId, "Harbour")
        Dim item = s.Outlook.CreateItem(kind)
        item.Display()
        ' Contacts have no subject to match on, so the first name is set instead. The item is
        ' late-bound because it is typed Object.
        If kind = Outlook.OlItemType.olContactItem Then item.FirstName = "Ben" Else item.Subject = "Harbour " & kind.ToString()
        ' An interval of 2 means every second period. It is later looked for in the stored
        ' RecurrencePatternInfo.
        If kind = Outlook.OlItemType.olAppointmentItem Then item.GetRecurrencePattern().Interval = 2
        ' The panel's description ends up in EmailDesc or ContactDesc.
        ProjectPanel(s).txtLongFileDesc.Text = "noted"
        SaveInInspector(s)
        s.Outlook.ActiveInspector().Window.Close()
        ' Items are kept in loop order, so items(0) is the mail, items(1) the contact and items(2)
        ' the task.
        items.Add(item)
      Next
      ' The mail row must carry the mail's EntryID so it can be found again in Outlook.
      Assert.Equal(projectId, s.Scalar("SELECT ProjectID FROM tblEmail WHERE Subject = 'Harbour olMailItem' AND EmailDesc = 'noted' AND OutlookEmailID = '" & items(0).EntryID & "'"))
      Assert.Equal(projectId, s.Scalar("SELECT ProjectID FROM tblContact WHERE FirstName = 'Ben' AND ContactDesc = 'noted'"))
      ' The new task is stored with TaskOrder 1.
      Assert.Equal(projectId, s.Scalar("SELECT ProjectID FROM tblTask WHERE TaskSummary = 'Harbour olTaskItem' AND TaskOrder = 1"))
      Assert.Equal(projectId, s.Scalar("SELECT ProjectID FROM tblAppointment WHERE AppointmentSummary = 'Harbour olAppointmentItem'"))
      ' Every second week stays every second week.
      Assert.Contains("Interval=2;", CStr(s.Scalar("SELECT RecurrencePatternInfo FROM tblAppointment")))

      ' Opened again, the item's window shows the project it is filed in.
      items(2).Display()
      ' ProjectPanel pumps first, so the panel has loaded the stored project and description.
      Assert.Equal("Harbour", ProjectPanel(s).txtProject.Text)
      Assert.Equal("noted", ProjectPanel(s).txtLongFileDesc.Text)
      s.Outlook.ActiveInspector().Window.Close()

      ' Saved from the explorer (no item window open): the stored row is refreshed.
      s.Explorer.SelectItems(items(1))
      ' items(1) is the filed contact. It is changed and saved with no item window open.
      items(1).CompanyName = "Harbour Ltd"
      items(1).Save()
      ' Company shows the stored row was updated from the explorer save, not only at the first
      ' filing.
      Assert.Equal("Harbour Ltd", s.Scalar("SELECT Company FROM tblContact WHERE FirstName = 'Ben'"))
      Assert.Empty(s.Messages)
    End Using
  End Sub

  ''' <summary>
  ''' An unfiled contact is saved from the explorer while a project window is open. Renaming and
  ''' saving the project afterwards must still succeed with no message.
  ''' </summary>
  <Fact>
  Public Sub F2_SavingAnUnfiledItemFromTheExplorerLeavesTheDatabaseFreeForTheDashboardsSave()
    Using s As New AddinSession()
      Dim projectId = NewProject(s, "Harbour")
      ' OpenProject opens the project window, whose parent form has the save button used below.
      Dim p = s.OpenProject(projectId)
      Dim contact = FirstItem(s, Outlook.OlDefaultFolders.olFolderContacts)
      s.Explorer.SelectItems(contact)
      contact.CompanyName = "Harbour Ltd"
      ' This contact was never filed, so its save has no row to update.
      contact.Save()
      p.txtProjectName.Text = "Harbour 2"
      ' The save button belongs to the project window's parent form.
      p.MyParentForm.SaveToolStripButton.PerformClick()
      Assert.Empty(s.Messages)
      ' The new name reaching tblProject shows the earlier contact save left nothing in the way of
      ' this save.
      Assert.Equal("Harbour 2", s.Scalar("SELECT ProjectShortName FROM tblProject WHERE ProjectID = " & projectId))
    End Using
  End Sub

  ''' <summary>
  ''' A mail marked for filing but without a project triggers a question on Send. No keeps it unsent
  ''' and open; Yes sends it. A mail with a handed-over project goes without a question.
  ''' </summary>
  <Fact>
  Public Sub F3_SendingAMailMarkedForFilingWithoutAProjectAsks_NoKeepsItUnsent_WithAProjectItGoes()
    Using s As New AddinSession()
      Dim mail = CType(s.Outlook.CreateItem(Outlook.OlItemType.olMailItem), Outlook.MailItem)
      mail.Display()
      mail.To = "anna@example.com"
      mail.Subject = "Dates"
      ' Ticking the box with no project is what makes Send ask.
      ProjectPanel(s).chkAdd.Checked = True
      s.AnswerMessage("you have not selected a project", DialogResult.No)
      ClickInspector(s, "Send")
      ' After No the mail is unsent and its item window is still open.
      Assert.False(mail.Sent)
      Assert.NotNull(s.Outlook.ActiveInspector())

      s.AnswerMessage("you have not selected a project", DialogResult.Yes)
      ClickInspector(s, "Send")
      Assert.True(mail.Sent)
      ' Sending after Yes puts the mail in the Sent Items folder.
      Assert.Contains(CObj(mail), s.Outlook.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail).Items.Cast(Of Object)())

      ' With a project chosen it is sent without a question.
      HandOver(s, NewProject(s, "Harbour"), "Harbour")
      Dim second = CType(s.Outlook.CreateItem(Outlook.OlItemType.olMailItem), Outlook.MailItem)
      second.Display()
      second.To = "anna@example.com"
      second.Subject = "Minutes"
      ClickInspector(s, "Send")
      Assert.True(second.Sent)
      ' The sent subject is the typed text followed by one space.
      Assert.Equal("Minutes ", second.Subject)
      ' Two messages in all: the same question asked once for each of the first two sends. The
      ' third send asked nothing.
      Assert.Equal(2, s.Messages.Count)
      ' None of the three sends stored a row in tblEmail.
      Assert.Equal(0L, s.Scalar("SELECT COUNT(*) FROM tblEmail"))
    End Using
  End Sub

  ''' <summary>
  ''' A project made from the select dialog's Add New must create Outlook tasks from the chosen
  ''' template, with parent links remapped to the new task IDs. It must also add the Outlook
  ''' category.
  ''' </summary>
  <Fact>
  Public Sub C3_C12_NewProjectFromTheAddDialogMakesTheTemplatesOutlookTasksAndCategory()
    Using s As New AddinSession()
      ' last_insert_rowid in the same batch returns the template's new ID.
      Dim template = CInt(s.Scalar("INSERT INTO tblPredefinedTasks (PredefinedDescription) VALUES ('Kick-off'); SELECT last_insert_rowid()"))
      ' The three detail rows form a chain. Agenda (order 0) has no parent, Invite hangs under
      ' Agenda, and Book room hangs under Invite.
      Dim first = CInt(s.Scalar("INSERT INTO tblPredefinedTasksDetail (PredefinedTaskID, TaskSubject, TaskDetails, TaskOrder) VALUES (" & template & ", 'Agenda', 'Draft it', 0); SELECT last_insert_rowid()"))
      Dim second = CInt(s.Scalar("INSERT INTO tblPredefinedTasksDetail (PredefinedTaskID, TaskSubject, TaskDetails, TaskOrder, ParentTaskID) VALUES (" & template & ", 'Invite', 'Send it', 1, " & first & "); SELECT last_insert_rowid()"))
      s.Scalar("INSERT INTO tblPredefinedTasksDetail (PredefinedTaskID, TaskSubject, TaskDetails, TaskOrder, ParentTaskID) VALUES (" & template & ", 'Book room', 'Room 2', 2, " & second & ")")
      ' A task already stored makes the new tasks' ids differ from the template's.
      s.Scalar("INSERT INTO tblTask (ProjectID, TaskSummary) VALUES (0, 'Earlier')")
      ' A selected inbox mail lets the add click open the select dialog.
      s.Explorer.SelectItems(FirstItem(s, Outlook.OlDefaultFolders.olFolderInbox))
      ' Add New opens the new-project dialog. After it returns, Cancel closes the select dialog,
      ' so the mail itself is not filed.
      s.AnswerLater(Of OutlookPCAddIn.frmSelectProject)(Sub(f)
                                                          f.btnAddNew.PerformClick()
                                                          f.Cancel_Button.PerformClick()
                                                        End Sub)
      s.Answer(Of OutlookPCAddIn.frmNewProject)(Sub(f)
                                                  f.txtProjectName.Text = "Harbour"
                                                  f.chkAddtoCategory.Checked = True
                                                  f.txtCategoryName.Text = "P: Harbour"
                                                  ' The template is chosen by its ID, and the first
                                                  ' root node of the tree is selected.
                                                  f.cmbPredefinedTasks.SelectedValue = template
                                                  f.tvwProject.SelectedNode = f.tvwProject.Nodes(0)
                                                  f.OK_Button.PerformClick()
                                                End Sub)
      s.Click("Add to MissingLink")

      Dim projectId = CInt(s.Scalar("SELECT ProjectID FROM tblProject WHERE ProjectShortName = 'Harbour'"))
      ' The template's tasks are looked for among the Outlook tasks in the default Tasks folder.
      Dim tasks = s.Outlook.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderTasks).Items.Cast(Of Outlook.TaskItem)().ToList()
      Dim agenda = tasks.Single(Function(t) t.Subject = "Agenda")
      Dim invite = tasks.Single(Function(t) t.Subject = "Invite")
      Assert.Equal("Send it", invite.Body)
      ' The Agenda row is found by project and EntryID. Its TaskID must then be Invite's parent.
      Dim agendaId = CLng(s.Scalar("SELECT TaskID FROM tblTask WHERE ProjectID = " & projectId & " AND OutlookTaskID = '" & agenda.EntryID & "'"))
      ' Because of the earlier row, these TaskIDs differ from the template detail IDs, so a copied
      ' template ID would fail here.
      Assert.Equal(agendaId, CLng(s.Scalar("SELECT ParentTaskID FROM tblTask WHERE OutlookTaskID = '" & invite.EntryID & "'")))
      Dim bookRoom = tasks.Single(Function(t) t.Subject = "Book room")
      ' The same check one level down: Book room's parent must be Invite's new TaskID.
      Assert.Equal(CLng(s.Scalar("SELECT TaskID FROM tblTask WHERE OutlookTaskID = '" & invite.EntryID & "'")), CLng(s.Scalar("SELECT ParentTaskID FROM tblTask WHERE OutlookTaskID = '" & bookRoom.EntryID & "'")))
      Assert.Contains("P: Harbour", s.Outlook.Session.Categories.Cast(Of Outlook.Category)().Select(Function(c) c.Name))
      Assert.Empty(s.Messages)
    End Using
  End Sub

  ''' <summary>
  ''' Each new-item menu of the project window opens an item window tied to the project. Once saved,
  ''' each item must appear in the window's grids or schedule and in its table.
  ''' </summary>
  <Fact>
  Public Sub D4_D5_D7_D8_NewItemsFromTheProjectsPanelsAreFiledIntoItWhenSaved()
    Using s As New AddinSession()
      Dim projectId = NewProject(s, "Harbour")
      Dim p = s.OpenProject(projectId)
      s.Messages.Clear()
      ' Mail, contact and task, then ToolStripMenuItem8, whose saved item is the one appointment
      ' counted in schAppointment.
      For Each menuItem In {p.NewEmailToolStripMenuItem, p.NewContactMenuItem, p.NewToolStripTaskMenu, p.ToolStripMenuItem8}
        menuItem.PerformClick()
        ' The panel already has the project here without any hand-over rows written by the test.
        Assert.Equal(projectId, ProjectPanel(s).iProjectID)
        Dim item = s.Outlook.ActiveInspector().CurrentItem
        If TypeOf item Is Outlook.ContactItem Then item.FirstName = "Ben" Else item.Subject = "Harbour " & menuItem.Name
        SaveInInspector(s)
        s.Outlook.ActiveInspector().Window.Close()
      Next
      ' The project window must have refreshed its grids and schedule after the saves, with one
      ' entry each.
      Assert.Equal(1, p.grdEmail.RowCount)
      Assert.Equal(1, p.grdContacts.RowCount)
      Assert.Equal(1, p.grdTask.RowCount)
      Assert.Equal(1, p.schAppointment.Appointments.Count)
      ' This builds "SELECT (SELECT COUNT(*) FROM tblEmail WHERE ProjectID = n) + (… tblContact …)
      ' + (… tblTask …) + (… tblAppointment …)". Insert(0, "SELECT ") puts the keyword in front of
      ' the joined sum, and the four rows must add up to 4.
      Assert.Equal(4L, s.Scalar(String.Join(" + ", {"tblEmail", "tblContact", "tblTask", "tblAppointment"}.Select(
        Function(t) "(SELECT COUNT(*) FROM " & t & " WHERE ProjectID = " & projectId & ")")).Insert(0, "SELECT ")))
      Assert.Empty(s.Messages)
    End Using
  End Sub

  ''' <summary>
  ''' Opening a filed task from the project window shows the same Outlook item. Once that item is
  ''' deleted for good, it is rebuilt, and saving maps the rebuilt item to the existing TaskID
  ''' instead of a new row.
  ''' </summary>
  <Fact>
  Public Sub D7_OpenTaskInOutlookShowsTheStoredTask_AMissingOneIsRebuiltAndFiledBackOnSave()
    Using s As New AddinSession()
      Dim projectId = NewProject(s, "Harbour")
      Dim task = CType(FirstItem(s, Outlook.OlDefaultFolders.olFolderTasks), Outlook.TaskItem)
      ' FileItems files the task directly, so tblTask holds just this row.
      s.FileItems(projectId, task)
      Dim taskId = CLng(s.Scalar("SELECT TaskID FROM tblTask"))
      Dim p = s.OpenProject(projectId)
      s.Messages.Clear()
      ' The first grid row is made current before Open Task is used.
      p.grdTask.MoveTo(p.grdTask.GetRow(0))
      p.OpenTaskToolStripMenuItem.PerformClick()
      ' Assert.Same checks the Outlook object itself, not a copy with equal fields.
      Assert.Same(task, s.Outlook.ActiveInspector().CurrentItem)
      s.Outlook.ActiveInspector().Window.Close()

      ' Deleted for good in Outlook: rebuilt from the stored copy; saved, it maps to the stored task.
      task.Delete()
      ' The first Delete moves the task to Deleted Items. The second removes it from there.
      task.Delete()
      ' This global flag is shared by every test, so it is restored in Finally even when an
      ' assertion fails.
      OutlookPCAddIn.ModHelper.gbIsProfessionalVersion = True
      Try
        s.AnswerMessage("does not exist on this machine, do you want to create it?", DialogResult.Yes)
        p.OpenTaskToolStripMenuItem.PerformClick()
        Dim rebuilt = CType(s.Outlook.ActiveInspector().CurrentItem, Outlook.TaskItem)
        Assert.Equal("Send the budget draft", rebuilt.Subject)
        Assert.Equal("Harbour", ProjectPanel(s).txtProject.Text)
        SaveInInspector(s)
        ' The rebuilt item's EntryID must point to the original TaskID in tblTaskProfessional.
        Assert.Equal(taskId, CLng(s.Scalar("SELECT TaskID FROM tblTaskProfessional WHERE OutlookTaskID = '" & rebuilt.EntryID & "'")))
        ' Saving the rebuilt task added no row.
        Assert.Equal(1L, s.Scalar("SELECT COUNT(*) FROM tblTask"))
        ' No Task hand-over rows remain in tblCode after the save.
        Assert.Equal(0L, s.Scalar("SELECT COUNT(*) FROM tblCode WHERE CodeID = 'Task'"))
      Finally
        OutlookPCAddIn.ModHelper.gbIsProfessionalVersion = False
      End Try
      ' The only message is the question about recreating the task.
      Assert.Equal(1, s.Messages.Count)
    End Using
  End Sub

  ''' <summary>
  ''' Moving a filed appointment in the project window's schedule must move the Outlook appointment
  ''' and update the stored start time.
  ''' </summary>
  <Fact>
  Public Sub D8_MovingAnAppointmentInTheScheduleMovesTheOutlookAppointment()
    Using s As New AddinSession()
      Dim projectId = NewProject(s, "Harbour")
      Dim appt = CType(s.Outlook.CreateItem(Outlook.OlItemType.olAppointmentItem), Outlook.AppointmentItem)
      appt.Subject = "Site visit"
      appt.Start = Today.AddHours(9)
      appt.End = Today.AddHours(10)
      appt.Save()
      ' The appointment is saved in Outlook first, so it exists there before it is filed.
      s.FileItems(projectId, appt)
      Dim p = s.OpenProject(projectId)
      s.Messages.Clear()
      Dim shown = p.schAppointment.Appointments(0)
      ' The appointment is selected in the schedule before its times change, as a drag would do.
      p.schAppointment.SelectedAppointments.Add(shown)
      shown.StartTime = Today.AddHours(14)
      shown.EndTime = Today.AddHours(15)
      ' Pump lets the schedule's change reach Outlook and the database before the asserts.
      AddinSession.Pump()
      Assert.Equal(Today.AddHours(14), appt.Start)
      Assert.Equal(Today.AddHours(15), appt.End)
      Assert.Equal(Today.AddHours(14), s.Scalar("SELECT StartTime FROM tblAppointment"))
      Assert.Empty(s.Messages)
    End Using
  End Sub

  ''' <summary>Writes the tblCode hand-over rows Project/ID and Project/Description as the project
  ''' window does before it opens a new Outlook item.</summary>
  Private Shared Sub HandOver(s As AddinSession, projectId As Integer, description As String)
    ' One INSERT writes both rows. The ID and the description are pasted in as quoted text.
    s.Scalar("INSERT INTO tblCode (CodeID, SystemID, strValue) VALUES ('Project', 'ID', '" & projectId & "'), ('Project', 'Description', '" & description & "')")
  End Sub

  ''' <summary>The project panel (frmProjectDetail) in the active item window.</summary>
  Private Shared Function ProjectPanel(s As AddinSession) As OutlookPCAddIn.frmProjectDetail
    ' Pump first, so the item window's region has been filled with the panel.
    AddinSession.Pump()
    ' The panel is taken as the first control of the region and cast to frmProjectDetail.
    Return CType(CType(s.Outlook.ActiveInspector(), Outlook.Inspector).RegionPanel.Controls(0), OutlookPCAddIn.frmProjectDetail)
  End Function

  ''' <summary>Clicks a button (Save, Send, Delete) of the active item window.</summary>
  Private Shared Sub ClickInspector(s As AddinSession, caption As String)
    ' The first ToolStrip in the item window holds Save, Send and Delete.
    Dim window = CType(s.Outlook.ActiveInspector(), Outlook.Inspector).Window
    ClickIn(window.Controls.OfType(Of ToolStrip)().First(), caption)
  End Sub

  Private Shared Sub SaveInInspector(s As AddinSession)
    ClickInspector(s, "Save")
  End Sub

  ''' <summary>Clicks the item and tells whether a dialog of type T opened (it is closed again).</summary>
  Private Shared Function OpensDialog(Of T As Form)(s As AddinSession, strip As ToolStrip, caption As String) As Boolean
    ' The handler sets the flag and closes the dialog. If no dialog of type T opens, the flag
    ' stays False.
    Dim opened = False
    s.Answer(Of T)(Sub(f)
                     opened = True
                     f.Close()
                   End Sub)
    ClickIn(strip, caption)
    Return opened
  End Function

  ''' <summary>Shows the explorer window (the dashboard loads only in a shown window); the daily
  ''' update check is skipped.</summary>
  Private Shared Sub ShowExplorer(s As AddinSession)
    ' Storing today's date in this format marks the update check as already done today.
    OutlookPCAddIn.My.Settings.CheckForUpdatesDate = Format(Now, "MM/dd/yyyy")
    OutlookPCAddIn.My.Settings.SelectedProjectID = ""
    ' The window is shown and the queue pumped so its load work has run.
    s.Explorer.Window.Show()
    AddinSession.Pump()
  End Sub

  ''' <summary>The item with this caption in a strip or one of its drop-downs.</summary>
  Private Shared Function Shown(strip As ToolStrip, caption As String) As ToolStripItem
    ' Ampersands are stripped so mnemonic captions such as "&Help" match "Help". First throws when
    ' no item has the caption.
    Return AddinSession.Items(strip.Items).First(Function(i) i.Text.Replace("&", "") = caption)
  End Function

  ''' <summary>A top-level project, stored as the dashboard's New Project does; returns its ID.</summary>
  Private Shared Function NewProject(s As AddinSession, name As String) As Integer
    ' ParentProjectID 0 makes the project top-level and IsActive 1 makes it current.
    ' last_insert_rowid in the same batch returns its ID.
    Return CInt(s.Scalar("INSERT INTO tblProject (ProjectShortName, ProjectLongName, IsActive, ParentProjectID, DateCreated, ImportanceID) " &
                         "VALUES ('" & name & "', '', 1, 0, '2024-03-01 00:00:00', 'Normal'); SELECT last_insert_rowid()"))
  End Function

  Private Shared Function FirstItem(s As AddinSession, folder As Outlook.OlDefaultFolders) As Object
    ' Outlook item collections are 1-based, so Item(1) is the first item.
    Return s.Outlook.Session.GetDefaultFolder(folder).Items.Item(1)
  End Function

  ''' <summary>Selects the project's node in a project dialog's tree (ticking the checkbox when one is
  ''' given) and clicks OK.</summary>
  Private Shared Sub ChooseProject(tree As TreeView, projectId As Integer, ok As Button, Optional tick As CheckBox = Nothing)
    ' Tree nodes are keyed by project ID, and the search includes children. Indexing (0) throws
    ' when no node has the key.
    tree.SelectedNode = tree.Nodes.Find(CStr(projectId), True)(0)
    If tick IsNot Nothing Then tick.Checked = True
    ok.PerformClick()
  End Sub

  ''' <summary>Clicks a button as the mouse does: press and release reach it through the message loop
  ''' (posted with Mono's XplatUI.PostMessage), where an exception from its Click goes to
  ''' Application.ThreadException.</summary>
  Private Shared Sub ClickAsTheMouseDoes(button As Button)
    ' XplatUI and Msg are not public, so both are fetched by name from the Windows Forms assembly.
    Dim xplat = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUI")
    Dim msg = GetType(Control).Assembly.GetType("System.Windows.Forms.Msg")
    ' The PostMessage overload is picked by its exact parameter types: handle, message, wParam and
    ' lParam.
    Dim post = xplat.GetMethod("PostMessage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static, Nothing, {GetType(IntPtr), msg, GetType(IntPtr), GetType(IntPtr)}, Nothing)
    For Each m In {&H201, &H202} ' WM_LBUTTONDOWN (left button held), WM_LBUTTONUP, at (5, 5)
      ' wParam is 1 on press, meaning the left button is held, and 0 on release. lParam packs x in
      ' the low word and y in the high word: 5 + 5 × 65536 = 327685.
      post.Invoke(Nothing, {button.Handle, [Enum].ToObject(msg, m), New IntPtr(If(m = &H201, 1, 0)), New IntPtr(5 + 5 * &H10000)})
    Next
  End Sub

  ''' <summary>Clicks the item with this caption in a strip or one of its drop-downs.</summary>
  Private Shared Sub ClickIn(strip As ToolStrip, caption As String)
    ' Pump after the click so any window or dialog it opens has run before the caller checks.
    Shown(strip, caption).PerformClick()
    AddinSession.Pump()
  End Sub
End Class
