Imports VistaDB.Provider
Imports System.IO

Partial Public Class frmProject
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Inserts every detail row of the chosen template as a new task, then rewires parent links
    ''' among the new tasks, then shifts the order of the project's existing tasks to make room.
    ''' </summary>
    Private Sub mnuLoadTasks_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLoadTasks.Click
        'used as the table for relationships between tasks
        Dim verror As String
        Dim verror_Exception As Exception


        ' Any failure in the dialog, Outlook or database work ends up in the single handler below.
        Try
            Dim lcllentity As New Collection
            Dim lclfrmLoadTasks As New frmLoadTasks
            lclfrmLoadTasks.iProjectID = mi_ProjectID
            If lclfrmLoadTasks.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Lets pending window messages run so the closed dialog is repainted before the
                ' long-running work starts.
                Application.DoEvents()
                Me.Cursor = Cursors.WaitCursor
                Dim lclAddInModule As AddinModule = CType(AddinModule.CurrentInstance, AddinModule)
                Dim lclsSQL As String = ""
                Dim lcliRecordID As Integer
                ' Order given to the next inserted task; after the loop it is one past the last
                ' inserted order.
                Dim lcliCurTaskOrder As Integer = 0
                ' Order of the anchor task; stays 0 when no anchor task was chosen, so the new
                ' tasks then start at order 0.
                Dim lcliTaskMaxTaskOrder As Integer = 0

                Dim tmpFile As String = ""
                ' One temporary file is reused for every task, and each SaveAs overwrites the
                ' previous item.
                tmpFile = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\SyreZaProjectCenter\TmpFile.Out"

                Using lclvistadbconnection As VistaDBConnection = New VistaDBConnection(My.Settings.DefaultConnectionString)


                    ' One open connection serves the anchor lookup, every insert and both update
                    ' passes.
                    lclvistadbconnection.Open()

                    ' determine where to put the tasks
                    ' determine lcliCurTaskOrder
                    If lclfrmLoadTasks.iTaskID <> 0 Then
                        lclsSQL = "SELECT TaskOrder FROM tblTask WHERE TaskID = @TaskID"
                        Using lclvadaTaskOrder As New VistaDBDataAdapter(lclsSQL, lclvistadbconnection)
                            lclvadaTaskOrder.SelectCommand.Parameters.AddWithValue("@TaskID", lclfrmLoadTasks.iTaskID)
                            Using lcldttblTaskOrder As New DataTable
                                lclvadaTaskOrder.Fill(lcldttblTaskOrder)
                                If lcldttblTaskOrder.Rows.Count > 0 Then
                                    ' If the anchor task is not found, the order stays at 0 and
                                    ' the insert behaves as if no anchor was chosen.
                                    lcliCurTaskOrder = Fld(lcldttblTaskOrder.Rows(0).Item("TaskOrder"), 0)
                                End If
                            End Using
                        End Using

                        ' The anchor order is kept before any adjustment, because the later shift
                        ' condition compares against it.
                        lcliTaskMaxTaskOrder = lcliCurTaskOrder

                        ' Inserting after the anchor starts one past its order; inserting before
                        ' takes the anchor's own order.
                        If Not lclfrmLoadTasks.bBefore Then
                            lcliCurTaskOrder = lcliCurTaskOrder + 1
                        End If
                    End If


                    ' Loads the template's detail rows in whatever order the table returns them;
                    ' that order becomes the new tasks' order.
                    lclsSQL = "SELECT * FROM tblPredefinedTasksDetail WHERE PredefinedTaskID = @PredefinedTaskID"
                    Using lsqlc As New VistaDBDataAdapter(lclsSQL, lclvistadbconnection)
                        lsqlc.SelectCommand.Parameters.AddWithValue("@PredefinedTaskID", lclfrmLoadTasks.iPredefinedTaskID)
                        Using Ds As New DataTable
                            lsqlc.Fill(Ds)
                            For Each dr As DataRow In Ds.Rows
                                Dim lcloCTask As New CTask

                                ' A new, empty Outlook task is built from each template row's
                                ' subject and details.
                                Dim lclTaskItem As Outlook.TaskItem = CType(lclAddInModule.OutlookApp.CreateItem(Outlook.OlItemType.olTaskItem), Outlook.TaskItem)
                                lclTaskItem.Subject = Fld(dr("TaskSubject"), "")
                                lclTaskItem.Body = Fld(dr("TaskDetails"), "")
                                If Not gbIsProfessionalVersion Then lclTaskItem.Save()
                                ' The item is written to the temporary file so that its bytes can
                                ' be stored in the database as the task blob.
                                lclTaskItem.SaveAs(tmpFile)

                                lcloCTask.sDateTransferred = Format(Now, "yyyy-MM-dd HH:mm:ss")
                                lcloCTask.sImportanceID = lclfrmLoadTasks.sImportanceID
                                lcloCTask.iProjectID = mi_ProjectID
                                lcloCTask.bTask = ConvertItemToByte(tmpFile, False) 'blob of the task
                                ' Falls back to an empty string when the item has no EntryID.
                                lcloCTask.sOutlookTaskID = IIf(Not lclTaskItem.EntryID Is Nothing, lclTaskItem.EntryID, "")
                                lcloCTask.sTaskSummary = Fld(dr("TaskSubject"), "")
                                lcloCTask.sTaskDesc = Fld(dr("TaskDetails"), "")
                                lcloCTask.sTaskDetails = Fld(dr("TaskDetails"), "")
                                lcloCTask.bHasBeenCompleted = False
                                lcloCTask.iTaskOrder = lcliCurTaskOrder
                                ' The start and due dates are both set to the same fixed date
                                ' literal.
                                lcloCTask.dTaskDueDate = #1/1/4501#
                                lcloCTask.dTaskStartDate = #1/1/4501#
                                ' Still holds the template's DetailID of the parent, not a
                                ' database TaskID; the loop after insertion remaps it.
                                lcloCTask.iParentTaskID = Fld(dr("ParentTaskID"), 0)
                                ' AddNew returns the new row's TaskID through lcliRecordID, which
                                ' is paired below with the template DetailID.
                                lcloCTask.AddNew(lclvistadbconnection, lcliRecordID)

                                Dim lccTaskRel As New CTaskRelationship
                                lccTaskRel.iDatabaseTaskID = lcliRecordID
                                lccTaskRel.iDatatableTaskID = CType(dr("DetailID"), Integer)

                                lcllentity.Add(lccTaskRel)

                                ' Each inserted task takes the next order, so three tasks inserted
                                ' before an anchor at order 5 get orders 5, 6 and 7.
                                lcliCurTaskOrder = lcliCurTaskOrder + 1

                            Next
                        End Using
                    End Using

                    ' Now adjust the parent task ids for the kept parents
                    Dim strIDs As String = ""
                    ' Builds a comma list of the new TaskIDs, for example "41,42,43," which the
                    ' trim below turns into "41,42,43".
                    For Each lcloCTaskRel As CTaskRelationship In lcllentity
                        strIDs &= lcloCTaskRel.iDatabaseTaskID & ","
                    Next

                    ' An empty template adds no tasks, so every update is skipped and no order
                    ' changes.
                    If Len(strIDs) > 0 Then
                        strIDs = Mid(strIDs, 1, Len(strIDs) - 1)

                        ' For each new task, any new sibling whose ParentTaskID still equals that
                        ' task's template DetailID is pointed at its new database TaskID; the IN
                        ' list keeps the update to the rows just inserted.
                        For Each lllcTaskRel As CTaskRelationship In lcllentity
                            lclsSQL = "UPDATE tblTask "
                            lclsSQL &= " SET ParentTaskID = @ParentTaskID "
                            lclsSQL &= " WHERE ParentTaskID = @PredefinedParentTaskID "
                            lclsSQL &= "   AND TaskID IN (" & strIDs & ")"
                            Using lclvdbcupdate As New VistaDBCommand(lclsSQL, lclvistadbconnection)
                                ' Written negated, so that a new TaskID equal to a later template
                                ' DetailID is not remapped a second time; made positive below.
                                lclvdbcupdate.Parameters.AddWithValue("@ParentTaskID", -lllcTaskRel.iDatabaseTaskID)
                                lclvdbcupdate.Parameters.AddWithValue("@PredefinedParentTaskID", lllcTaskRel.iDatatableTaskID)
                                lclvdbcupdate.ExecuteNonQuery()
                            End Using
                        Next
                        Using lclvdbcupdate As New VistaDBCommand("UPDATE tblTask SET ParentTaskID = -ParentTaskID WHERE ParentTaskID < 0 AND ProjectID = @ProjectID", lclvistadbconnection)
                            lclvdbcupdate.Parameters.AddWithValue("@ProjectID", mi_ProjectID)
                            lclvdbcupdate.ExecuteNonQuery()
                        End Using

                        ' Update the tasks not loaded for this project which are after to include these loaded tasks
                        lclsSQL = "UPDATE tblTask "
                        ' In VB, "-" binds tighter than "&", so the subtraction is done first. In
                        ' the example above, lcliCurTaskOrder ends at 8 and the anchor is 5, so
                        ' existing tasks move up by 3.
                        lclsSQL &= " SET Taskorder = Taskorder + " & lcliCurTaskOrder - lcliTaskMaxTaskOrder
                        lclsSQL &= " WHERE TaskID NOT IN (" & strIDs & ")"
                        ' Inserting before uses ">=", so the anchor itself also moves, from 5 to
                        ' 8, and follows the inserted tasks. Inserting after uses ">", so the
                        ' anchor keeps its place.
                        lclsSQL &= "   AND TaskOrder >" & IIf(lclfrmLoadTasks.bBefore, "=", "") & " " & lcliTaskMaxTaskOrder
                        lclsSQL &= "   AND ProjectID = @ProjectID "
                        Using lclvdbcupdate2 As New VistaDBCommand(lclsSQL, lclvistadbconnection)
                            lclvdbcupdate2.Parameters.AddWithValue("@ProjectID", mi_ProjectID)
                            lclvdbcupdate2.ExecuteNonQuery()
                        End Using
                    End If
                End Using

                ' Reloads the grid after the connection is closed, so it shows the inserted tasks
                ' and the shifted orders.
                Call LoadTaskData()

                ' delete the file
                File.Delete(tmpFile)

                Me.Cursor = Cursors.Default

            End If
        Catch ex As Exception
            ' Restores the cursor first, so a failure part way through does not leave the wait
            ' cursor showing.
            Me.Cursor = Cursors.Default
            verror_Exception = ex
            verror = ""
            Try
                ' Reading the stack trace is guarded on its own, so the error message can still be
                ' shown if it fails.
                verror = verror_Exception.StackTrace
            Catch ex1 As Exception
                verror = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & verror_Exception.Message & vbCrLf & "Stack Trace:" & verror, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    Private Sub cmbStatus_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbStatus.SelectedIndexChanged
        ' Changes made while the form is loading are ignored; only user changes enable the parent
        ' menu and mark the data as changed.
        If Not mb_FormLoading Then
            SetParentMenu(True)
            mb_Datachanged = True
        End If
    End Sub

    Private Sub grdTask_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles grdTask.DragDrop
        Try
            ' Takes back the DataRowView that grdTask_RowDrag put into the drag data.
            Dim lcldrSource As DataRowView = e.Data.GetData(GetType(DataRowView))
            Dim ltarg As Integer = grdTask.RowPositionFromPoint()
            ' A negative position means the drop was not over a data row, so no target row is
            ' read.
            If ltarg >= 0 Then
                Dim lcldrTarget As DataRowView = CType(grdTask.GetRow(ltarg).DataRow, DataRowView)
            End If

        Catch ex As Exception
            Dim verror As String = ""
            Try
                verror = ex.StackTrace
            Catch ex1 As Exception
                verror = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occured:" & ex.Message & vbCrLf & "Stack Trace:" & verror, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try

    End Sub

    Private Sub grdTask_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles grdTask.DragOver
        ' Always reports Move, so a drop is accepted anywhere over the grid.
        e.Effect = DragDropEffects.Move
    End Sub

    Private Sub grdTask_FormattingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles grdTask.FormattingRow

    End Sub

    Private Sub grdTask_RowDrag(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowDragEventArgs) Handles grdTask.RowDrag
        Try
            ' Drags the grid's current row, passing its bound DataRowView as the drag data.
            Dim lcldr As DataRowView = CType(grdTask.CurrentRow.DataRow, DataRowView)
            Me.grdTask.DoDragDrop(lcldr, DragDropEffects.Move)
        Catch ex As Exception
            Dim verror As String = ""
            Try
                verror = ex.StackTrace
            Catch ex1 As Exception
                verror = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occured:" & ex.Message & vbCrLf & "Stack Trace:" & verror, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try


    End Sub

    ''' <summary>
    ''' Makes sure the start and due date columns exist, then opens the grid's field chooser with
    ''' every column offered.
    ''' </summary>
    Private Sub ShowTaskFieldChooser_Click(ByVal Sender As System.Object, ByVal E As System.EventArgs) Handles ShowTaskFieldChooser.Click
        Dim verror As String
        Dim verror_Exception As Exception


        Try

            Dim lclcol As Janus.Windows.GridEX.GridEXColumn

            ' The Contains checks mean repeated clicks add each date column only once.
            If grdTask.RootTable.Columns.Contains("StartDate") = False Then
                lclcol = New Janus.Windows.GridEX.GridEXColumn
                lclcol.DataMember = "TaskStartDate"
                lclcol.Key = "StartDate"
                lclcol.Caption = "Start Date"
                ' The columns start hidden, and the user shows them from the field chooser.
                lclcol.Visible = False
                lclcol.FormatMode = Janus.Windows.GridEX.FormatMode.UseIFormattable
                ' "d" with UseIFormattable shows the short date pattern of the current culture.
                lclcol.FormatString = "d"
                grdTask.RootTable.Columns.Add(lclcol)
            End If
            If grdTask.RootTable.Columns.Contains("DueDate") = False Then
                lclcol = New Janus.Windows.GridEX.GridEXColumn
                lclcol.DataMember = "TaskDueDate"
                lclcol.Key = "DueDate"
                lclcol.Caption = "Due Date"
                lclcol.Visible = False
                lclcol.FormatMode = Janus.Windows.GridEX.FormatMode.UseIFormattable
                lclcol.FormatString = "d"
                grdTask.RootTable.Columns.Add(lclcol)
            End If
            ' Every column, including ones defined elsewhere, is offered in the chooser and may be
            ' removed from the grid.
            For Each lclcol In grdTask.RootTable.Columns
                lclcol.ShowInFieldChooser = True
                lclcol.AllowRemove = Janus.Windows.GridEX.InheritableBoolean.True
            Next

            grdTask.ShowFieldChooser(Me, "Task Fields")
        Catch ex As Exception
            verror_Exception = ex
            verror = ""
            Try
                verror = verror_Exception.StackTrace
            Catch ex1 As Exception
                verror = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & verror_Exception.Message & vbCrLf & "Stack Trace:" & verror, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' The e-mail and contact menus' Show Field Chooser: opens that grid's field chooser with every
    ''' column offered, as ShowTaskFieldChooser does for the task grid.
    ''' </summary>
    Private Sub ShowFieldChooserToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowFieldChooserToolStripMenuItem.Click, ShowFieldChooserToolStripMenuItem1.Click
        Dim lclgrid As Janus.Windows.GridEX.GridEX = IIf(sender Is ShowFieldChooserToolStripMenuItem, grdEmail, grdContacts)
        For Each lclcol As Janus.Windows.GridEX.GridEXColumn In lclgrid.RootTable.Columns
            lclcol.ShowInFieldChooser = True
            lclcol.AllowRemove = Janus.Windows.GridEX.InheritableBoolean.True
        Next
        lclgrid.ShowFieldChooser(Me, IIf(lclgrid Is grdEmail, "Email Fields", "Contact Fields"))
    End Sub

    Private Sub MoveTaskUpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveTaskUpToolStripMenuItem.Click
        MoveTask(-1)
    End Sub

    Private Sub MoveTaskDownToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveTaskDownToolStripMenuItem.Click
        MoveTask(1)
    End Sub

    ''' <summary>
    ''' Swaps the TaskOrder of the current task with that of the row piStep places away (-1 above,
    ''' 1 below), as frmPredefinedTasksDetail does for template tasks, stores both in tblTask and
    ''' reloads the grid in the new order with the moved task still current. The first task
    ''' cannot move up nor the last one down.
    ''' </summary>
    Private Sub MoveTask(ByVal piStep As Integer)
        Try
            If grdTask.RowCount > 0 Then
                Dim iRow As Integer = grdTask.GetRow.Position
                If iRow + piStep >= 0 AndAlso iRow + piStep < grdTask.RowCount Then
                    Dim thisRow As DataRowView = CType(grdTask.GetRow.DataRow, DataRowView)
                    Dim otherRow As DataRowView = CType(grdTask.GetRow(iRow + piStep).DataRow, DataRowView)
                    Using lclvistadbconnection As New VistaDBConnection(My.Settings.DefaultConnectionString)
                        lclvistadbconnection.Open()
                        Dim lclsSQL As String = "UPDATE tblTask SET TaskOrder = CASE TaskID WHEN @TaskID THEN @OtherOrder ELSE @TaskOrder END "
                        lclsSQL &= " WHERE TaskID IN (@TaskID, @OtherID)"
                        Using lclvdbcupdate As New VistaDBCommand(lclsSQL, lclvistadbconnection)
                            lclvdbcupdate.Parameters.AddWithValue("@TaskID", thisRow("TaskID"))
                            lclvdbcupdate.Parameters.AddWithValue("@TaskOrder", thisRow("TaskOrder"))
                            lclvdbcupdate.Parameters.AddWithValue("@OtherID", otherRow("TaskID"))
                            lclvdbcupdate.Parameters.AddWithValue("@OtherOrder", otherRow("TaskOrder"))
                            lclvdbcupdate.ExecuteNonQuery()
                        End Using
                    End Using
                    Call LoadTaskData()
                    grdTask.MoveTo(grdTask.GetRow(iRow + piStep))
                End If
            End If
        Catch ex As Exception
            Dim verror As String = ""
            Try
                verror = ex.StackTrace
            Catch ex1 As Exception
                verror = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & vbCrLf & "Stack Trace:" & verror, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the Order column again (the field chooser may have removed it) and the tasks in
    ''' their stored order.
    ''' </summary>
    Private Sub ShowTaskOrderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowTaskOrderToolStripMenuItem.Click
        grdTask.RootTable.Columns("TaskOrder").Visible = True
        Call LoadTaskData()
    End Sub

    ''' <summary>
    ''' Assigns the current task to the users chosen in frmAssign: its Outlook task, found by the
    ''' stored OutlookTaskID, becomes a task request to their e-mail addresses and is sent.
    ''' </summary>
    Private Sub mnuAssignTasks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAssignTasks.Click
        Try
            If grdTask.RowCount = 0 Then
                MsgBox("You must add a Task before you select Assign Tasks", MsgBoxStyle.Information, "SyreZa Project Center")
                Exit Sub
            End If
            Dim lclfrmAssign As New frmAssign
            If lclfrmAssign.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim lclAddInModule As AddinModule = CType(AddinModule.CurrentInstance, AddinModule)
                Dim lclTaskItem As Outlook.TaskItem = lclAddInModule.OutlookApp.GetNamespace("MAPI").GetItemFromID(CStr(DirectCast(grdTask.CurrentRow.DataRow, DataRowView)("OutlookTaskID")))
                lclTaskItem.Assign()
                For Each lclUser As myItem In lclfrmAssign.lstSelectedUsers.Items
                    lclTaskItem.Recipients.Add(lclUser.sUserEmail)
                Next
                lclTaskItem.Send()
            End If
        Catch ex As Exception
            Dim verror As String = ""
            Try
                verror = ex.StackTrace
            Catch ex1 As Exception
                verror = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & vbCrLf & "Stack Trace:" & verror, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

End Class
