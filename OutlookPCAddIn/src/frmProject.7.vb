Imports Janus.Windows.GridEX
Imports Janus.Windows.Schedule
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports VistaDB.Provider

Partial Public Class frmProject
    Inherits System.Windows.Forms.Form

#Region "Local Properties"

#End Region
#Region "Private methods"
    ''' <summary>
    ''' Copies every selected tag to the available list first, then removes them. The removal runs
    ''' backwards because each Remove also drops the item from SelectedItems. For example, with
    ''' three selected it removes index 2, then 1, then 0, so each index still points at an item
    ''' that has not been removed yet.
    ''' </summary>
    Private Sub btnRemoveitem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveitem.Click
        Dim I As Integer = 0

        Try
            If lstSelectedTags.SelectedItems.Count = 0 Then
                MsgBox("You must select from the selected tag list before you press the Remove button.", MsgBoxStyle.Information, "SyreZa Project Center")
            Else
                ' Add the selected item.
                For I = 0 To lstSelectedTags.SelectedItems.Count - 1
                    lstAvailableTags.Items.Add(lstSelectedTags.SelectedItems(I))
                Next I

                ' Remove the selected items.
                For I = lstSelectedTags.SelectedItems.Count - 1 To 0 Step -1
                    lstSelectedTags.Items.Remove(lstSelectedTags.SelectedItems(I))
                Next I
            End If

            ' Changes made while loading are not user edits, so the parent's Save and Discard
            ' buttons stay as they are.
            If mb_FormLoading = False Then
                SetParentMenu(True)
                mb_Datachanged = True
            End If
        Catch ex As Exception
            ' The stack trace is read in its own Try so that a failure there still leaves a
            ' message to show; every handler in this form ends with this same pattern.
            Dim stacktrace As String = ""
            Try
                stacktrace = ex.StackTrace
            Catch exS As Exception
                stacktrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & ex.Message & " in ProjectDetails.RemoveButton" & vbNewLine & "Stack Trace:" & stacktrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    Private Sub lstAvailableTags_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstAvailableTags.DoubleClick
        ' A double-click goes through the button so it gets the same empty-selection check and
        ' change flagging.
        btnAddItem.PerformClick()
    End Sub

    Private Sub lstSelectedTags_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSelectedTags.DoubleClick
        btnRemoveitem.PerformClick()
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' There is no mb_FormLoading check here, so selecting a tab in code during load also
        ' writes the setting.
        mi_CurrTab = TabControl1.SelectedIndex

        My.Settings.CurrentProjectTab = mi_CurrTab
        My.Settings.Save()
    End Sub

    Private Sub TabControl1_TabIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.TabIndexChanged
    End Sub

    ''' <summary>
    ''' Enables or disables the parent overview form's Save and Discard tool strip buttons; every
    ''' caller here passes True to signal unsaved changes.
    ''' </summary>
    Private Sub SetParentMenu(ByVal pStatus As Boolean)
        MyParentForm.SaveToolStripButton.Enabled = pStatus
        MyParentForm.DiscardToolStripButton.Enabled = pStatus
    End Sub

    ''' <summary>
    ''' Green becomes yellow (state 1). BringToFront lifts the newly shown picture above the others
    ''' in the z-order. Unlike the tag and date handlers, this enables Save without setting
    ''' mb_Datachanged or checking mb_FormLoading.
    ''' </summary>
    Private Sub picGreen_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picGreen.DoubleClick
        mi_ProjectState = 1

        picGreen.Visible = False
        picYellow.Visible = True
        picRed.Visible = False
        picYellow.BringToFront()
        SetParentMenu(True)
    End Sub

    ''' <summary>
    ''' Yellow becomes red (state 2), following the same steps as the green handler.
    ''' </summary>
    Private Sub picYellow_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picYellow.DoubleClick
        mi_ProjectState = 2

        picYellow.Visible = False
        picRed.Visible = True
        picGreen.Visible = False
        picRed.BringToFront()
        SetParentMenu(True)
    End Sub

    ''' <summary>
    ''' Red wraps back to green (state 0), which completes the three-step cycle.
    ''' </summary>
    Private Sub picRed_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picRed.DoubleClick
        mi_ProjectState = 0

        picRed.Visible = False
        picGreen.Visible = True
        picYellow.Visible = False
        picGreen.BringToFront()
        SetParentMenu(True)
    End Sub

    Private Sub LoadProjectTreeState()
        ' Hands the project and its current light state to the parent form, which loads its tree
        ' state from them.
        my_ParentForm.LoadTreeState(mi_ProjectID, mi_ProjectState)
    End Sub

    ''' <summary>
    ''' Moves the task in the grid's current row to the project chosen in frmSelectProjectToMove.
    ''' Project ID "0" is refused. Otherwise the task's row is fetched by TaskID, its ProjectID is
    ''' replaced, and the adapter's Update writes it back before the task grid reloads.
    ''' </summary>
    Private Sub MoveToProjectToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveToProjectToolStripMenuItem1.Click
        Dim TaskConnection As VistaDBConnection
        Try
            Dim TaskAdapter As VistaDBDataAdapter
            Dim TaskBuilder As VistaDBCommandBuilder
            Dim TaskTable As DataTable
            Dim TaskSQL As String
            Dim objForm As New frmSelectProjectToMove

            ' The source project is passed so the dialog can base its choice on where the item
            ' comes from.
            objForm.iSourceProjectID = mi_ProjectID
            objForm.ShowDialog()

            If objForm.DialogResult = Windows.Forms.DialogResult.OK Then
                If objForm.sProjectID = "0" Then
                    MsgBox("You cannot move this Appointment to the ""Current Projects"" project", MsgBoxStyle.Information, "SyreZa Project Center")
                Else
                    ' Retrieve the task details
                    TaskConnection = New VistaDBConnection(My.Settings.DefaultConnectionString)
                    TaskConnection.Open()
                    Dim vRowView As DataRowView = CType(grdTask.CurrentRow.DataRow, DataRowView)
                    ' TaskID is selected alongside ProjectID so the command builder has the key it
                    ' needs to generate the UPDATE statement.
                    TaskSQL = "SELECT TaskID, ProjectID "
                    TaskSQL = TaskSQL & " FROM tblTask WHERE TaskID = @TaskID"
                    TaskAdapter = New VistaDBDataAdapter(TaskSQL, TaskConnection)
                    TaskAdapter.SelectCommand.Parameters.AddWithValue("@TaskID", vRowView("TaskID"))
                    ' Creating the builder attaches generated insert, update and delete commands
                    ' to TaskAdapter; without it, Update below would have no UPDATE command to
                    ' run.
                    TaskBuilder = New VistaDBCommandBuilder(TaskAdapter)
                    TaskTable = New DataTable
                    TaskAdapter.Fill(TaskTable)

                    row = TaskTable.Rows(0)
                    row.Item("ProjectID") = objForm.sProjectID
                    TaskAdapter.Update(TaskTable)
                    LoadTaskData()
                End If
            End If
        Catch ex As Exception
            Dim stacktrace As String = ""

            Try
                stacktrace = ex.StackTrace
            Catch exS As Exception
                stacktrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occured " & ex.Message & " in Project.TaskMoveProject" & vbCrLf & "Stack Trace:" & stacktrace, MsgBoxStyle.Information, "SyreZa Project Center")
        Finally
            If TaskConnection IsNot Nothing Then TaskConnection.Close()
        End Try
    End Sub

    Private Sub OpenToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OpenToolStripMenuItem1.Click
        ' The Open menu item and a grid double-click both go through OpenTask, so a task opens the
        ' same way from either.
        OpenTask()
    End Sub

    ''' <summary>
    ''' Writes the edited cell of the current task row back to tblTask. When the edited column is
    ''' HasBeenCompleted, it also sets Complete on the linked Outlook task and saves that task. In
    ''' the professional version, the Outlook task ID stored for this machine and user in
    ''' tblTaskProfessional is used first, before the shared tblTask row is handled.
    ''' </summary>
    Private Sub grdTask_CellValueChanged(ByVal sender As Object, ByVal e As ColumnActionEventArgs) Handles grdTask.CellValueChanged
        Dim am As AddinModule
        Dim ns As Outlook.NameSpace
        Dim oTaskItem As Outlook.TaskItem

        Try
            ' An empty task table means there is no current row to read, so nothing is written.
            If _tableTask.Rows.Count > 0 Then
                Dim rowSource As System.Data.DataRow
                Dim rowView As DataRowView = CType(grdTask.GetRow.DataRow, DataRowView)
                rowSource = rowView.Row

                Dim row As System.Data.DataRow
                Dim iID As Integer
                Dim sOutlookID As String
                Dim sOutlookTaskId As String

                ' The key comes from the grid's current row, not from the event arguments.
                iID = rowSource("TaskID")

                Using cConnection As New VistaDBConnection(My.Settings.DefaultConnectionString)
                    cConnection.Open()
                    Dim sSQL As String

                    If gbIsProfessionalVersion = True Then
                        ' First look up the tblTaskProfessional table
                        sSQL = "SELECT TaskID, OutlookTaskID FROM tblTaskProfessional "
                        sSQL &= " WHERE TaskID = @TaskID "
                        sSQL &= "   AND MachineName = @MachineName "
                        sSQL &= "   AND UserID = @UserID "
                        Using cAdapter As New VistaDBDataAdapter(sSQL, cConnection)
                            ' Rows in tblTaskProfessional are keyed by task, machine name and user
                            ' ID, so each machine and user can hold its own Outlook item ID for
                            ' the same task.
                            cAdapter.SelectCommand.Parameters.AddWithValue("@TaskID", iID)
                            cAdapter.SelectCommand.Parameters.AddWithValue("@MachineName", Environment.MachineName)
                            cAdapter.SelectCommand.Parameters.AddWithValue("@UserID", My.Settings.ProUserID)
                            Using cTable As New DataTable()
                                cAdapter.Fill(cTable)
                                ' ----------------------------------------------------------------------------
                                ' The following code is only being called if this version is the professional version
                                ' ----------------------------------------------------------------------------
                                If cTable.Rows.Count > 0 Then
                                    If grdTask.CurrentColumn.DataMember.ToUpper = "HASBEENCOMPLETED" Then
                                        ' Only handle if the outlook taskid is not equal to a blank string. Due to the timing of the events
                                        ' in outlook you may not have the outlook id when you're adding a task
                                        sOutlookTaskId = Fld(cTable.Rows(0).Item("OutlookTaskID"), "")
                                        If sOutlookTaskId <> "" Then
                                            ' The running add-in module supplies the Outlook
                                            ' application; items are then found by their entry ID
                                            ' in the MAPI namespace.
                                            am = CType(ObroVik.MSO.ADXAddinModule.CurrentInstance, AddinModule)
                                            ns = am.OutlookApp.GetNamespace("MAPI")
                                            oTaskItem = ns.GetItemFromID(CStr(cTable.Rows(0).Item("OutlookTaskID")))
                                            ' GetValue returns the edited cell value, and it is
                                            ' assigned straight to the item's Complete flag.
                                            oTaskItem.Complete = grdTask.GetValue(grdTask.CurrentColumn)
                                            oTaskItem.Save()
                                        End If
                                    End If
                                End If
                            End Using
                        End Using
                    End If

                    ' The grid column's DataMember must name one of these four selected columns,
                    ' because the assignment below indexes the row by that name.
                    sSQL = "SELECT TaskID, OutlookTaskID, HasBeenCompleted, TaskOrder FROM tblTask WHERE TaskID = @TaskID"
                    Using cAdapter As New VistaDBDataAdapter(sSQL, cConnection)
                        cAdapter.SelectCommand.Parameters.AddWithValue("@TaskID", iID)
                        Using cbuilder As New VistaDBCommandBuilder(cAdapter)
                            Using cTable As New DataTable
                                cAdapter.Fill(cTable)
                                If cTable.Rows.Count > 0 Then
                                    sOutlookID = Fld(cTable.Rows(0).Item("OutlookTaskID"), "")
                                    ' Writes whichever column was edited, so one handler serves
                                    ' both completion and task order changes.
                                    cTable.Rows(0).Item(grdTask.CurrentColumn.DataMember) = grdTask.GetValue(grdTask.CurrentColumn)
                                End If
                                ' Update runs even when no row was found; an empty table then has
                                ' nothing to send.
                                cAdapter.Update(cTable)

                                If grdTask.CurrentColumn.DataMember.ToUpper = "HASBEENCOMPLETED" Then
                                    ' Only handle if the outlook taskid is not equal to a blank string. Due to the timing of the events
                                    ' in outlook you may not have the outlook id when you're adding a task
                                    sOutlookTaskId = Fld(cTable.Rows(0).Item("OutlookTaskID"), "")
                                    If sOutlookTaskId <> "" Then
                                        am = CType(ObroVik.MSO.ADXAddinModule.CurrentInstance, AddinModule)
                                        ns = am.OutlookApp.GetNamespace("MAPI")
                                        oTaskItem = ns.GetItemFromID(CStr(rowSource("OutlookTaskID")))
                                        oTaskItem.Complete = grdTask.GetValue(grdTask.CurrentColumn)
                                        oTaskItem.Save()
                                    End If
                                End If
                            End Using ' table
                        End Using ' Builder
                    End Using ' adapter
                End Using ' connection
            End If

        Catch ex As Exception
            Dim stacktrace As String = ""
            Try
                stacktrace = ex.StackTrace
            Catch exS As Exception
                stacktrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error occurred: " & ex.Message & " in UpdateTaskCompleted" & vbNewLine & "Stack Trace:" & stacktrace, MsgBoxStyle.Information, "SyreZa Project Center")
        Finally
            ' Releasing the COM reference keeps Outlook from holding the task item after the
            ' handler ends.
            If Not (oTaskItem Is Nothing) Then
                ReleaseComObject(oTaskItem)
                oTaskItem = Nothing
            End If
        End Try
    End Sub

    Private Sub grdTask_CurrentCellChanging(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.CurrentCellChangingEventArgs) Handles grdTask.CurrentCellChanging

    End Sub

    Private Sub grdTask_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles grdTask.DoubleClick
        OpenTask()
    End Sub

    Private Sub NewToolStripTaskMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NewToolStripTaskMenu.Click
        ' The New task menu item delegates to AddNewTask.
        AddNewTask()
    End Sub

    Private Sub DailyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DailyToolStripMenuItem.Click
        ' The first selected day is taken before the view changes and becomes the schedule date,
        ' so the day view opens on the day that was selected.
        Dim dtBegin As Date = schAppointment.SelectedDays.Start.Date

        schAppointment.View = ScheduleView.Day
        schAppointment.Date = dtBegin

        ' The view is stored as its integer enum value; the work week, week and month handlers
        ' below store their views the same way.
        My.Settings.AppointmentView = CInt(schAppointment.View)
        My.Settings.Save()
    End Sub

    Private Sub WorkWeekToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WorkWeekToolStripMenuItem.Click
        schAppointment.View = ScheduleView.WorkWeek

        My.Settings.AppointmentView = CInt(schAppointment.View)
        My.Settings.Save()
    End Sub

    Private Sub WeeklyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WeeklyToolStripMenuItem.Click
        schAppointment.View = ScheduleView.Week

        My.Settings.AppointmentView = CInt(schAppointment.View)
        My.Settings.Save()
    End Sub

    Private Sub MonthlyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MonthlyToolStripMenuItem.Click
        schAppointment.View = ScheduleView.Month

        My.Settings.AppointmentView = CInt(schAppointment.View)
        My.Settings.Save()
    End Sub

    Private Sub ToolStripMenuItem8_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem8.Click
        ' Creating an appointment from the menu is delegated to AddNewAppointment.
        AddNewAppointment()
    End Sub

    ''' <summary>
    ''' Moves the first selected appointment to another project, following the same steps as the
    ''' task move: show the dialog, refuse "0", change ProjectID in tblAppointment and reload the
    ''' appointments. Only SelectedAppointments(0) is moved, even when several are selected.
    ''' </summary>
    Private Sub ToolStripMenuItem11_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem11.Click
        Dim AppointmentConnection As VistaDBConnection
        Try
            If schAppointment.SelectedAppointments.Count = 0 Then
                MsgBox("You must select an appointment first.", MsgBoxStyle.Information, "SyreZa Project Center")
                Exit Sub
            End If

            Dim AppointmentAdapter As VistaDBDataAdapter
            Dim AppointmentBuilder As VistaDBCommandBuilder
            Dim AppointmentTable As DataTable
            Dim AppointmentSQL As String
            Dim objForm As New frmSelectProjectToMove

            objForm.iSourceProjectID = mi_ProjectID
            objForm.ShowDialog()

            If objForm.DialogResult = Windows.Forms.DialogResult.OK Then
                If objForm.sProjectID = "0" Then
                    MsgBox("You cannot move this Appointment to the ""Current Projects"" project", MsgBoxStyle.Information, "SyreZa Project Center")
                Else
                    ' Retrieve the appointment details
                    AppointmentConnection = New VistaDBConnection(My.Settings.DefaultConnectionString)
                    AppointmentConnection.Open()
                    ' AppointmentID is selected with ProjectID so the command builder can generate
                    ' an UPDATE keyed on it.
                    AppointmentSQL = "SELECT AppointmentID, ProjectID "
                    AppointmentSQL = AppointmentSQL & " FROM tblAppointment WHERE AppointmentID = @AppointmentID"
                    AppointmentAdapter = New VistaDBDataAdapter(AppointmentSQL, AppointmentConnection)
                    AppointmentAdapter.SelectCommand.Parameters.AddWithValue("@AppointmentID", schAppointment.SelectedAppointments(0).GetValue("AppointmentID"))
                    AppointmentBuilder = New VistaDBCommandBuilder(AppointmentAdapter)
                    AppointmentTable = New DataTable
                    AppointmentAdapter.Fill(AppointmentTable)

                    row = AppointmentTable.Rows(0)
                    row.Item("ProjectID") = objForm.sProjectID
                    AppointmentAdapter.Update(AppointmentTable)
                    LoadAppointmentData()
                End If
            End If
        Catch ex As Exception
            Dim stacktrace As String = ""

            Try
                stacktrace = ex.StackTrace
            Catch exS As Exception
                stacktrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occured " & ex.Message & " in Project.AppointmentMoveProject" & vbCrLf & "Stack Trace:" & stacktrace, MsgBoxStyle.Information, "SyreZa Project Center")
        Finally
            If AppointmentConnection IsNot Nothing Then AppointmentConnection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the first selected appointment through CAppointment after a Yes/No confirmation, and
    ''' refreshes the form only when Delete returns True.
    ''' </summary>
    Private Sub ToolStripMenuItem10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem10.Click
        Dim stacktrace As String = ""

        Try
            If schAppointment.SelectedAppointments.Count = 0 Then
                MsgBox("You must add an Appointment before you select Delete", MsgBoxStyle.Information, "SyreZa Project Center")
                Exit Sub
            End If

            If MsgBox("Are you sure you want to delete this appointment from this project?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "SyreZa Project Center") = MsgBoxResult.Yes Then
                Dim objAppointment As New CAppointment
                objAppointment.iAppointmentID = schAppointment.SelectedAppointments(0).GetValue("AppointmentID")
                If objAppointment.Delete = True Then
                    RefreshData()
                End If
            End If
        Catch ex As Exception
            Try
                stacktrace = ex.StackTrace
            Catch exS As Exception
                stacktrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & vbNewLine & ex.Message & " in Appointment.Delete" & vbNewLine & "Stack Trace:" & stacktrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    Private Sub TabPage1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TabPage1.Click

    End Sub

    Private Sub ToolStripMenuItem9_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem9.Click
        ' The menu item and a double-click on an appointment both open it through OpenAppointment.
        OpenAppointment()
    End Sub

    ''' <summary>
    ''' Shows the first selected appointment in Outlook through a frmAppointment, as
    ''' OpenTaskToolStripMenuItem_Click does for a task through frmTask.OpenOutlookTask.
    ''' </summary>
    Private Sub OpenApptInOutlookItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OpenApptInOutlookItem.Click
        Try
            If schAppointment.SelectedAppointments.Count > 0 Then
                Dim frmAppt As New frmAppointment(_tableAppointment, _adapterAppointment, bsAppointment)
                frmAppt.iAppointmentID = schAppointment.SelectedAppointments(0).GetValue("AppointmentID")
                frmAppt.OpenOutlookAppointment()
            Else
                MsgBox("You must add an Appointment before you select Open", MsgBoxStyle.Information, "SyreZa Project Center")
            End If
        Catch ex As Exception
            Dim stacktrace As String = ""
            Try
                stacktrace = ex.StackTrace
            Catch exS As Exception
                stacktrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error occurred: " & ex.Message & " in OpenApptInOutlook" & vbNewLine & "Stack Trace:" & stacktrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the new start and end times of the first selected appointment to tblAppointment. It
    ''' then finds the Outlook appointment by the OutlookAppointmentID stored in that row and saves
    ''' the same times there. The times are read from the selection, not from the event arguments.
    ''' </summary>
    Private Sub schAppointment_AppointmentChanged(sender As Object, e As AppointmentChangeEventArgs) Handles schAppointment.AppointmentChanged
        Dim cAdapter As VistaDBDataAdapter
        Dim cBuilder As VistaDBCommandBuilder
        Dim cConnection As VistaDBConnection
        Dim cTable As DataTable
        Dim row As DataRow
        Dim iID As Integer
        Dim am As AddinModule
        Dim ns As Outlook.NameSpace
        Dim appItem As Outlook.AppointmentItem

        Try
            If schAppointment.SelectedAppointments.Count > 0 Then
                iID = schAppointment.SelectedAppointments(0).GetValue("AppointmentID")
                cConnection = New VistaDBConnection(My.Settings.DefaultConnectionString)
                cConnection.Open()
                Dim sSQL As String = "SELECT AppointmentID, OutlookAppointmentID, StartTime, EndTime FROM tblAppointment WHERE AppointmentID = @AppointmentID"
                cAdapter = New VistaDBDataAdapter(sSQL, cConnection)
                cAdapter.SelectCommand.Parameters.AddWithValue("@AppointmentID", iID)
                cBuilder = New VistaDBCommandBuilder(cAdapter)
                cTable = New DataTable
                cAdapter.Fill(cTable)

                ' A missing database row stops the update before Outlook is touched and shows a
                ' message instead.
                If cTable.Rows.Count > 0 Then
                    row = cTable.Rows(0)
                    row.Item("StartTime") = schAppointment.SelectedAppointments(0).StartTime
                    row.Item("EndTime") = schAppointment.SelectedAppointments(0).EndTime
                    cAdapter.Update(cTable)

                    ' Now update the outlook appointment
                    am = CType(ObroVik.MSO.ADXAddinModule.CurrentInstance, AddinModule)
                    ns = am.OutlookApp.GetNamespace("MAPI")
                    ' The stored value is an Outlook entry ID, so GetItemFromID resolves it in the
                    ' MAPI namespace.
                    appItem = ns.GetItemFromID(CStr(row.Item("OutlookAppointmentID")))
                    appItem.Start = schAppointment.SelectedAppointments(0).StartTime
                    appItem.End = schAppointment.SelectedAppointments(0).EndTime

                    appItem.Save()
                    cConnection.Close()

                Else
                    MsgBox("The appointment you selected couldn't be found in the database", MsgBoxStyle.Information, "SyreZa Project Center")
                End If
            End If
        Catch ex As Exception
            Dim stacktrace As String = ""

            Try
                stacktrace = ex.StackTrace
            Catch exS As Exception
                stacktrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error occurred: " & ex.Message & " in AppointmentChanged" & vbNewLine & "Stack Trace:" & stacktrace, MsgBoxStyle.Information, "SyreZa Project Center")
        Finally
            ' The Outlook appointment's COM reference is released whether or not the update
            ' succeeded.
            If Not (appItem Is Nothing) Then
                ReleaseComObject(appItem)
                appItem = Nothing
            End If
        End Try
    End Sub

    Private Sub schAppointment_AppointmentDoubleClick(sender As Object, e As AppointmentEventArgs) Handles schAppointment.AppointmentDoubleClick
        OpenAppointment()
    End Sub

    ''' <summary>
    ''' Saves the first selected day so the schedule can reopen on it. Nothing is saved while the
    ''' form loads, so restoring the stored date does not write it back.
    ''' </summary>
    Private Sub schAppointment_SelectedDaysChanged(sender As Object, e As EventArgs) Handles schAppointment.SelectedDaysChanged
        Try
            If mb_FormLoading = False Then
                Dim dtStartDate As Date

                dtStartDate = schAppointment.SelectedDays.Start.Date

                My.Settings.AppointmentDate = dtStartDate
                My.Settings.Save()
            End If
        Catch ex As Exception
            Dim stacktrace As String = ""

            Try
                stacktrace = ex.StackTrace
            Catch exS As Exception
                stacktrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & ex.Message & " in schAppointment.SelectedDayschanged" & vbNewLine & "Stack Trace:" & stacktrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    Private Sub toolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles toolBar1.ButtonClick
        ' Index 0 moves the schedule back, 1 moves it forward, 2 does nothing and 3 jumps to
        ' today.
        Select Case toolBar1.Buttons.IndexOf(e.Button)
            Case 0
                schAppointment.Focus()
                schAppointment.MovePrevious()
            Case 1
                schAppointment.Focus()
                schAppointment.MoveNext()
            Case 2

            Case 3
                schAppointment.Focus()
                schAppointment.Date = DateTime.Today
                ' The range runs from today to tomorrow, which selects just today.
                schAppointment.SelectedDays = New Janus.Windows.Schedule.DateRange(Date.Today, Date.Today.AddDays(1))
        End Select
    End Sub

#End Region
#Region "Form Methods"


    ''' <summary>
    ''' Date edits enable the parent's Save and Discard and flag the change, except while the form
    ''' is loading.
    ''' </summary>
    Private Sub dtpStartDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpStartDate.ValueChanged
        If mb_FormLoading = False Then
            SetParentMenu(True)
            mb_Datachanged = True
        End If
    End Sub

    Private Sub dtpEndDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpEndDate.ValueChanged
        If mb_FormLoading = False Then
            SetParentMenu(True)
            mb_Datachanged = True
        End If
    End Sub

    ''' <summary>
    ''' Adding, deleting or editing a time or user row flags the form as changed; these handlers
    ''' neither cancel the grid action nor check mb_FormLoading.
    ''' </summary>
    Private Sub grdTime_AddingRecord(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles grdTime.AddingRecord, grdUsers.AddingRecord
        SetParentMenu(True)
        mb_Datachanged = True
    End Sub

    Private Sub grdTime_DeletingRecord(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowActionCancelEventArgs) Handles grdTime.DeletingRecord, grdUsers.DeletingRecord
        SetParentMenu(True)
        mb_Datachanged = True
    End Sub

    Private Sub grdTime_EditingCell(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.EditingCellEventArgs) Handles grdTime.EditingCell, grdUsers.EditingCell
        SetParentMenu(True)
        mb_Datachanged = True
    End Sub

    ''' <summary>
    ''' Enter moves to the next column, as Tab would. On the last column it commits any pending
    ''' edits and wraps to column 0. For example, with 4 columns and Col at 3, 3 + 1 equals 4, so
    ''' the data is updated and Col becomes 0.
    ''' </summary>
    Private Sub grdTime_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdTime.KeyDown
        If e.KeyCode = Keys.Enter Then
            If grdTime.Col + 1 = grdTime.Tables(0).Columns.Count Then
                If grdTime.DataChanged = True Then grdTime.UpdateData()
                grdTime.Col = 0
            Else
                grdTime.Col = grdTime.Col + 1
            End If
            ' Suppressing the key press keeps Enter from also reaching the grid's own handling.
            e.SuppressKeyPress = True
            e.Handled = True
        End If
    End Sub

    Private Sub grdTime_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles grdTime.KeyPress
        ' Swallows any carriage return that still arrives as a character, so Enter has no effect
        ' beyond the column move.
        If e.KeyChar = Chr(13) Then e.Handled = True
    End Sub

#End Region

    ''' <summary>
    ''' Brings an already open task form to the front when one exists for the current task.
    ''' Otherwise it creates a frmTask that shares this form's task table and adapter, points it
    ''' back at this form and the project's tree description, and opens the Outlook task.
    ''' </summary>
    Private Sub OpenTaskToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenTaskToolStripMenuItem.Click
        Dim bAlreadyOpen As Boolean = False
        Dim am As AddinModule = CType(ObroVik.MSO.ADXAddinModule.CurrentInstance, AddinModule)

        Try
            If _tableTask.Rows.Count > 0 Then
                Dim rowSource As System.Data.DataRow
                Dim rowView As DataRowView = CType(grdTask.GetRow.DataRow, DataRowView)
                rowSource = rowView.Row
                Dim row As System.Data.DataRow
                Dim iID As Integer
                Dim i As Integer
                Dim frmTask As frmTask

                iID = rowSource("TaskID")

                ' TaskForms is walked from 1 to Count, and every entry is cast to frmTask, so the
                ' collection must hold only task forms.
                For i = 1 To am.TaskForms.Count
                    If CType(am.TaskForms(i), frmTask).iTaskID = iID Then
                        CType(am.TaskForms(i), frmTask).BringToFront()
                        bAlreadyOpen = True
                        Exit For
                    End If
                Next
                If bAlreadyOpen = False Then
                    ' Sharing _tableTask and _adapterTask lets changes made in the task form land
                    ' in the table that grdTask is bound to.
                    frmTask = New frmTask(_tableTask, _adapterTask)
                    frmTask.ProjectForm = Me
                    frmTask.sProjectTreeDesc = BuildTreeNodeList(mi_ProjectID, My.Settings.DefaultConnectionString)
                    frmTask.iTaskID = iID
                    frmTask.OpenOutlookTask()
                End If
            Else
                MsgBox("You must add an Task before you select Open", MsgBoxStyle.Information, "SyreZa Project Center")
            End If
        Catch ex As Exception
            Dim stacktrace As String = ""
            Try
                stacktrace = ex.StackTrace
            Catch exS As Exception
                stacktrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error occurred: " & ex.Message & " in OpenTaskinOutlook" & vbNewLine & "Stack Trace:" & stacktrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

End Class
