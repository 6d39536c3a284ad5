' Tests that run each report from the report tree opened by the toolbar's "MissingLink Reports"
' button. Each test first seeds projects, tasks, appointments or time entries through the add-in's
' own data classes over the default VistaDB connection. Every test runs inside an AddinSession,
' which is used to list the open forms, collect the messages shown and pump pending UI work.
' RunFromTree picks a tree node and either clicks Run or raises a double-click, then hands back
' the options form or the viewer's document. Body reduces the first page to plain lines, so the
' expected report rows can be compared directly.
Imports OutlookPCAddIn
Imports DataDynamics.ActiveReports.Document

''' <summary>I: the reports, each run from the report tree that the toolbar's "MissingLink Reports"
''' opens (B5), on projects, tasks, appointments and time entries stored through the add-in's own
''' classes.</summary>
Public Class ReportTests

  <Fact>
  Public Sub I1_ProjectSummaryListsTheActiveProjectsUnderTheirParents()
    ' The inactive project "Old" must not appear, and the child row carries its parent's name
    ' where a top-level project shows "Current Projects".
    Using s As New AddinSession()
      Dim alpha = AddProject("Alpha")
      AddProject("Alpha child", parentID:=alpha)
      AddProject("Old", active:=False)
      Dim options = RunFromTree(Of frmProjectListingReport)(s, "node_ProjectSummary")
      options.Print_Button.PerformClick()
      Assert.Equal({"Alpha Current Projects [x]", "Alpha child Alpha [x]"}, Body(ShownDocument()))
    End Using
  End Sub

  <Fact>
  Public Sub I2_TaskListingShowsCompletedTasksWithOrWithoutTheirDetails()
    Using s As New AddinSession()
      Dim alpha = AddProject("Alpha")
      ' Only the completed task of the active project is expected; "Review plan" is incomplete and
      ' "Old task" belongs to an inactive project.
      AddTask(alpha, "Write plan", "Plan details", True)
      AddTask(alpha, "Review plan", "Review details", False)
      AddTask(AddProject("Old", active:=False), "Old task", "Old details", True)
      Dim options = RunFromTree(Of frmRptProjectTaskListing)(s, "node_ProjectTaskList")
      options.Print_Button.PerformClick()
      ' AddTask sets start to today and due to today plus seven days, so both dates appear in the
      ' row.
      Dim plan = "Write plan " & Today.ToString("d") & " " & Today.AddDays(7).ToString("d") & " [x]"
      Assert.Equal({"Project: Alpha", plan, "Plan details"}, Body(ShownDocument()))
      ' Index 1 on the details combo drops the details line; the same options form prints again
      ' and ShownDocument reads the newest viewer.
      options.cmbShowDetails.SelectedIndex = 1
      options.Print_Button.PerformClick()
      Assert.Equal({"Project: Alpha", plan}, Body(ShownDocument()))
    End Using
  End Sub

  <Fact>
  Public Sub I3_AppointmentListingTakesTodaysAppointmentsOnTheDefaultOptions()
    Using s As New AddinSession()
      Dim alpha = AddProject("Alpha")
      ' The 23:30 appointment lasts 30 minutes and so ends tomorrow, which is why its row shows
      ' tomorrow's date as the end.
      AddAppointment(alpha, "Kick-off", Today.AddHours(9))
      AddAppointment(alpha, "Late call", Today.AddHours(23.5))
      ' "Yesterday" and "Tomorrow" fall outside today's default range, while the inactive
      ' project's appointment is still listed.
      AddAppointment(alpha, "Yesterday", Today.AddHours(-1))
      AddAppointment(alpha, "Tomorrow", Today.AddDays(1))
      AddAppointment(AddProject("Old", active:=False), "Old review", Today.AddHours(12))
      Dim options = RunFromTree(Of frmRptProjectApptListing)(s, "node_ApptListing")
      options.Print_Button.PerformClick()
      Dim d = Today.ToString("d")
      Assert.Empty(s.Messages)
      Assert.Equal({"Project: Alpha", "Kick-off " & d & " " & d, "Late call " & d & " " & Today.AddDays(1).ToString("d"),
                    "Project: Old", "Old review " & d & " " & d}, Body(ShownDocument()))
    End Using
  End Sub

  <Fact>
  Public Sub I4_TimeSummaryTotalsTodaysEntriesByProjectAndCategory()
    Using s As New AddinSession()
      Dim alpha = AddProject("Alpha"), beta = AddProject("Beta")
      ' WORK sums 1.5 + 2 = 3.5, including the 23:30 entry; Alpha totals 3.5 + 0.5 = 4.00. Beta's
      ' 8 hours from yesterday are left out, so Beta totals 3.00 and the report totals 7.00.
      AddTime(alpha, "WORK", 1.5, Today.AddHours(9))
      AddTime(alpha, "WORK", 2, Today.AddHours(23.5))
      AddTime(alpha, "MEETING", 0.5, Today)
      AddTime(beta, "TRAVEL", 3, Today.AddHours(12))
      AddTime(beta, "TRAVEL", 8, Today.AddHours(-1))
      Dim options = RunFromTree(Of frmRptTimeSummary)(s, "node_TimeSummary")
      options.Print_Button.PerformClick()
      Assert.Empty(s.Messages)
      Assert.Equal({"Project: Alpha", "MEETING meeting hours 0.50", "WORK work hours 3.50", "Total Hours: 4.00",
                    "Project: Beta", "TRAVEL travel hours 3.00", "Total Hours: 3.00", "Report Total: 7.00"}, Body(ShownDocument()))
    End Using
  End Sub

  <Fact>
  Public Sub I5_TimeDetailListsTheEntriesRecordedInTheRangeByDay()
    Using s As New AddinSession()
      Dim alpha = AddProject("Alpha")
      ' All entries are entered now but recorded 3, 1 and 10 days ago, so only the date-recorded
      ' option separates them.
      AddTime(alpha, "WORK", 1, Now, Today.AddDays(-3))
      AddTime(alpha, "WORK", 2, Now, Today.AddDays(-1))
      AddTime(alpha, "WORK", 4, Now, Today.AddDays(-10))
      Dim options = RunFromTree(Of frmRptTimeDetail)(s, "node_TimeDetail")
      options.radDateRecorded.Checked = True
      ' The range from three days ago to one day ago includes both ends: 1 + 2 = 3.00, and the
      ' 10-day-old entry drops out.
      options.dtpFromDate.Value = Today.AddDays(-3)
      options.dtpEndDate.Value = Today.AddDays(-1)
      options.Print_Button.PerformClick()
      Assert.Empty(s.Messages)
      Assert.Equal({"Project: Alpha", "WORK " & Today.AddDays(-3).ToString("d") & " work hours 1.00",
                    "WORK " & Today.AddDays(-1).ToString("d") & " work hours 2.00", "Total Hours: 3.00", "Report Total: 3.00"}, Body(ShownDocument()))
    End Using
  End Sub

  <Fact>
  Public Sub I6_CategoryListingRunsStraightFromTheTreeOnADoubleClick()
    Using s As New AddinSession()
      ' A double-click runs the category listing at once without an options form. The rows are
      ' sorted here so the assertion does not depend on report order.
      Dim doc = RunFromTree(Of Document)(s, "node_CatListing", doubleClick:=True)
      Assert.Equal({"ADMIN Administration [x]", "MEETING Meetings [x]", "TRAVEL Travel [x]", "WORK Project work [x]"}, Body(doc).OrderBy(Function(c) c))
      Assert.Equal("Time Category Listing Report", AddinSession.OpenForms(Of frmReportViewer)().Single().Text)
    End Using
  End Sub

  <Fact>
  Public Sub I7_ViewerExportsToExcelAndPdfAndClosesFromItsToolbar()
    Using s As New AddinSession()
      RunFromTree(Of Document)(s, "node_CatListing")
      Dim viewer = AddinSession.OpenForms(Of frmReportViewer)().Single()
      ' A GUID gives a fresh temp name, and the PDF target shares that base name with a .pdf
      ' extension.
      Dim xls = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xls"), pdf = Path.ChangeExtension(xls, "pdf")
      For Each target In {xls, pdf}
        ' The export dialog is answered with index 1 for the PDF target and 0 for the Excel one,
        ' then confirmed with the chosen location.
        s.Answer(Of frmExportOptions)(Sub(f)
                                        f.cmbExportTo.SelectedIndex = If(target = pdf, 1, 0)
                                        f.txtLocation.Text = target
                                        f.OK_Button.PerformClick()
                                      End Sub)
        ClickTool(viewer, "Export Report")
      Next
      Assert.Contains("Administration", viewer.Viewer1.Document.Text)
      Assert.Equal({"The Export is Complete", "The Export is Complete"}, s.Messages)
      ' The Excel file is read as text and must hold the category name as element content.
      Assert.Contains(">Administration</", File.ReadAllText(xls))
      ' A PDF file begins with the "%PDF-" header.
      Assert.StartsWith("%PDF-", File.ReadAllText(pdf))
      Assert.Contains("Administration", File.ReadAllText(pdf))
      ClickTool(viewer, "Close Window")
      Assert.Empty(AddinSession.OpenForms(Of frmReportViewer)())
      File.Delete(xls)
      File.Delete(pdf)
    End Using
  End Sub

  <Fact>
  Public Sub I7_RefusesAGroupNodeAndAnExportWithoutAFile()
    Using s As New AddinSession()
      ' "Node0" is a group node, so Run only shows the prompt and leaves the tree form open.
      RunFromTree(Of frmReports)(s, "Node0")
      Assert.Equal({"Please select a report to run"}, s.Messages)
      RunFromTree(Of Document)(s, "node_CatListing")
      ' OK with an empty location brings the file-location message, and Cancel then dismisses the
      ' dialog.
      s.AnswerLater(Of frmExportOptions)(Sub(f)
                                           f.OK_Button.PerformClick()
                                           f.Cancel_Button.PerformClick()
                                         End Sub)
      ClickTool(AddinSession.OpenForms(Of frmReportViewer)().Single(), "Export Report")
      Assert.Equal({"Please select a report to run", "You must enter a file location"}, s.Messages)
    End Using
  End Sub

  Private Shared Sub ClickTool(viewer As frmReportViewer, caption As String)
    Dim toolbar = viewer.Viewer1.Toolbar
    ' Captions are compared with "&" accelerator marks removed. Single throws unless exactly one
    ' tool matches.
    toolbar.PerformClick(toolbar.Tools.Single(Function(t) t.Caption.Replace("&", "") = caption))
    ' Pumping lets the click's effects finish before the caller asserts.
    AddinSession.Pump()
  End Sub

  ''' <summary>Opens the report tree as the toolbar does, runs the named node and returns the report
  ''' form it opened (or, for a report that runs at once, the document of the viewer).</summary>
  Private Shared Function RunFromTree(Of T)(s As AddinSession, node As String, Optional doubleClick As Boolean = False) As T
    s.Click("MissingLink Reports")
    Dim tree = AddinSession.OpenForms(Of frmReports)().Single()
    ' Find matches node keys and searches the whole tree, because its second argument is True.
    tree.tvwReports.SelectedNode = tree.tvwReports.Nodes.Find(node, True).Single()
    If doubleClick Then
      ' OnDoubleClick is protected, so it is invoked by reflection to raise DoubleClick as a user
      ' would.
      GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tree.tvwReports, {EventArgs.Empty})
    Else
      tree.Run_Button.PerformClick()
    End If
    AddinSession.Pump()
    ' Document cannot be converted to T directly, so it goes through Object first.
    If GetType(T) Is GetType(Document) Then Return CType(CObj(ShownDocument()), T)
    Return AddinSession.OpenForms(Of Form)().OfType(Of T)().Single()
  End Function

  ''' <summary>The document in the report viewer opened last.</summary>
  Private Shared Function ShownDocument() As Document
    ' Last picks the most recently opened viewer, which matters when one options form prints
    ' several times.
    Return AddinSession.OpenForms(Of frmReportViewer)().Last().Viewer1.Document
  End Function

  ''' <summary>The lines of the first page between the column headings' rule and the page footer's,
  ''' runs of spaces read as one, blank lines and rules left out.</summary>
  Private Shared Function Body(doc As Document) As List(Of String)
    ' Lines are trimmed and runs of spaces collapsed, so column padding does not affect
    ' comparisons.
    Dim lines = doc.Pages(0).Lines.Select(Function(l) Text.RegularExpressions.Regex.Replace(l.Trim(), " +", " ")).ToList()
    ' Example: for [title, ---, a, "", b, ---, footer], first is 1 and last is 5, so the three
    ' lines between them are taken and the blank is dropped, leaving a and b.
    Dim first = lines.FindIndex(Function(l) l.StartsWith("---")), last = lines.FindLastIndex(Function(l) l.StartsWith("---"))
    Return lines.Skip(first + 1).Take(last - first - 1).Where(Function(l) l <> "" AndAlso Not l.StartsWith("---")).ToList()
  End Function

  Private Shared Function Connection() As VistaDB.Provider.VistaDBConnection
    Dim cn As New VistaDB.Provider.VistaDBConnection(OutlookPCAddIn.My.Settings.DefaultConnectionString)
    cn.Open()
    Return cn
  End Function

  ''' <summary>
  ''' A parentID of 0 means top level; the returned iProjectID is read after AddNew and used as the
  ''' key by later calls.
  ''' </summary>
  Private Shared Function AddProject(name As String, Optional active As Boolean = True, Optional parentID As Integer = 0) As Integer
    Using cn = Connection()
      Dim p As New CProject With {.sShortProjectName = name, .bIsActive = active, .iParentProjectID = parentID, .dDateCreated = Now}
      p.AddNew(cn)
      Return p.iProjectID
    End Using
  End Function

  Private Shared Sub AddTask(projectID As Integer, summary As String, details As String, completed As Boolean)
    Using cn = Connection()
      Dim t As New CTask With {.iProjectID = projectID, .sTaskSummary = summary, .sTaskDetails = details,
        .bHasBeenCompleted = completed, .dTaskStartDate = Today, .dTaskDueDate = Today.AddDays(7)}
      t.AddNew(cn)
    End Using
  End Sub

  Private Shared Sub AddAppointment(projectID As Integer, summary As String, start As Date)
    Using cn = Connection()
      ' Times are stored as "yyyy-MM-dd HH:mm:ss" text, with the end thirty minutes after the
      ' start.
      Dim a As New CAppointment With {.iProjectID = projectID, .sAppointmentSummary = summary, .dDateTransferred = Now,
        .sStartTime = Format(start, "yyyy-MM-dd HH:mm:ss"), .sEndTime = Format(start.AddMinutes(30), "yyyy-MM-dd HH:mm:ss")}
      a.AddNew(cn)
    End Using
  End Sub

  ''' <summary>Adds a time entry the way the project form's time tab stores one.</summary>
  Private Shared Sub AddTime(projectID As Integer, category As String, hours As Double, entered As Date, Optional recorded As Date = Nothing)
    Dim t As New CTime
    ' The project's existing time rows are loaded first, so the new row is added to that table and
    ' written back by Update.
    t.GetByProject(OutlookPCAddIn.My.Settings.DefaultConnectionString, projectID)
    Dim row = t.table.NewRow()
    row!ProjectID = projectID
    row!CategoryID = category
    ' The description is the lower-cased category plus " hours", so "WORK" yields "work hours" as
    ' in the expected rows.
    row!Description = category.ToLower() & " hours"
    row!Duration = hours
    row!DateEntered = entered
    ' Without a recorded date the entry is recorded today.
    row!ActionDate = If(recorded = Nothing, Today, recorded)
    t.table.Rows.Add(row)
    t.Update()
  End Sub
End Class
