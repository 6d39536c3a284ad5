Public Class frmPredefinedTasksDetail


    Private mi_PredefinedTaskID As Integer
    Private m_PredefinedTask As CPredefinedTasks
    Private mb_Datachanged As Boolean

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        m_PredefinedTask = New CPredefinedTasks
    End Sub


    Public Property iPredefinedTaskID() As Integer
        Get
            Return mi_PredefinedTaskID
        End Get
        Set(ByVal Value As Integer)
            mi_PredefinedTaskID = Value

        End Set
    End Property

    ''' <summary>
    ''' Runs on every close, including Close from the Close button. Yes saves and lets the form
    ''' close, Cancel keeps it open, and No closes without saving. btnSave_Click clears
    ''' mb_Datachanged before closing, so a successful save never prompts here.
    ''' </summary>
    Private Sub frmPredefinedTasksDetail_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If mb_Datachanged Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "SyreZa Project Center")
                Case MsgBoxResult.Yes
                    Try
                        SaveChanges()
                    Catch ex As Exception
                        MsgBox("The following error has occurred: " & ex.Message, MsgBoxStyle.Information, "SyreZa Project Center")
                        e.Cancel = True
                    End Try
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Loads the template whose ID was set through iPredefinedTaskID before the form is shown. Any
    ''' failure is reported in a message box and the form stays open with whatever data was loaded.
    ''' </summary>
    Private Sub frmPredefinedTasksDetail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            Using con As New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
                ' Fills m_PredefinedTask, including its task table. The connection is disposed as
                ' soon as loading ends.
                m_PredefinedTask.Find(mi_PredefinedTaskID, con)
            End Using

            txtDesc.Text = m_PredefinedTask.sDescription

            ' The grid binds straight to the task table. Grid edits, and the rows added or deleted
            ' below, therefore change the same DataTable that Save later writes.
            grdTasks.DataSource = m_PredefinedTask.table
            grdTasks.Refresh()


            ' Binding is done before the flag is reset, so loading alone never counts as an
            ' unsaved change.
            mb_Datachanged = False
        Catch ex As Exception
            Dim strStackTrace As String = ""
            Try
                strStackTrace = ex.StackTrace
            Catch exstack As Exception
                strStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & vbCrLf & "Stack Trace:" & strStackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try


    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies the description from the text box into the object before saving, so a description
    ''' typed in the box is only stored through this method. It has no error handling of its own, so
    ''' callers receive any exception.
    ''' </summary>
    Private Sub SaveChanges()

        Using con As New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
            con.Open()
            m_PredefinedTask.sDescription = txtDesc.Text

            m_PredefinedTask.Save(con)


        End Using


    End Sub

    ''' <summary>
    ''' An empty description needs confirmation. Answering No returns without saving and leaves the
    ''' form open.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        Try

            If txtDesc.Text = "" Then
                If MsgBox("Do you want to continue saving without adding a description?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then Exit Sub
            End If

            SaveChanges()

            ' Clearing the flag before Close keeps FormClosing from asking to save again.
            mb_Datachanged = False
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Dim strStackTrace As String = ""
            Try
                strStackTrace = ex.StackTrace
            Catch exstack As Exception
                strStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & vbCrLf & "Stack Trace:" & strStackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try

    End Sub

    ''' <summary>
    ''' Builds the parent-task choices, shows the task editor, and appends the result as a new row
    ''' of the bound table.
    ''' </summary>
    Private Sub btnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNew.Click
        Dim newRow As DataRow
        Dim frmTask As frmPredefinedTask
        Dim RowTask As Janus.Windows.GridEX.GridEXRow
        Dim iTaskOrder As Integer = 0
        Try


            Dim parentTask As DataRow
            Dim pdr As DataRow
            Dim dt As DataTable = New DataTable
            Dim sErrormsg As String = ""

            frmTask = New frmPredefinedTask()
            dt = New DataTable
            ' Both the Add and Change editors get a two-column picker table. Its first row,
            ' DetailID 0 with the subject "None", stands for a top-level task.
            dt.Columns.Add("DetailID", System.Type.GetType("System.Int32"), "")
            dt.Columns.Add("TaskSubject", System.Type.GetType("System.String"), "")


            pdr = dt.NewRow()
            pdr("DetailID") = 0
            pdr("TaskSubject") = "None"
            dt.Rows.Add(pdr)

            For Each parentTask In m_PredefinedTask.table.Rows
                ' Deleted rows are skipped, because reading fields of a DataRow in the Deleted
                ' state throws.
                If parentTask.RowState <> DataRowState.Deleted Then

                    pdr = dt.NewRow()
                    pdr("DetailID") = parentTask("DetailID")
                    pdr("TaskSubject") = parentTask("TaskSubject")
                    dt.Rows.Add(pdr)

                End If


            Next

            frmTask.TaskList = dt
            If frmTask.ShowDialog = Windows.Forms.DialogResult.OK Then
                mb_Datachanged = True

                ' The new task's order is one more than the TaskOrder of the last grid row. For
                ' example, if the last row has 4 the new row gets 5, and an empty grid gives 1.
                If grdTasks.GetRows.Length > 0 Then
                    RowTask = grdTasks.GetRow(grdTasks.GetRows.Length - 1)
                    iTaskOrder = CType(DirectCast(RowTask.DataRow, DataRowView)("TaskOrder"), Integer)
                End If

                newRow = m_PredefinedTask.table.NewRow()

                newRow("TaskSubject") = frmTask.sTaskSubject
                newRow("TaskDetails") = frmTask.sTaskDetail
                newRow("TaskOrder") = iTaskOrder + 1
                ' A choice of "None" (0) leaves ParentTaskID unset on the new row, so the task
                ' sits at the top level.
                If Not frmTask.iParentID = 0 Then newRow("ParentTaskID") = frmTask.iParentID

                m_PredefinedTask.table.Rows.Add(newRow)

            End If
        Catch ex As Exception
            Dim strStackTrace As String = ""
            Try
                strStackTrace = ex.StackTrace
            Catch exstack As Exception
                strStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & vbCrLf & "Stack Trace:" & strStackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the row under the grid cursor after confirmation. DataRow.Delete removes a row that
    ''' was added since the last load outright. Other rows are only marked Deleted, so Save can see
    ''' them.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            ' The count includes rows already marked Deleted, so this only tells whether the table
            ' has ever had rows.
            If m_PredefinedTask.table.Rows.Count > 0 Then
                If MsgBox("Are you sure you want to delete this task?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then

                    mb_Datachanged = True
                    Dim td As DataRow = CType(DirectCast(grdTasks.CurrentRow.DataRow, DataRowView).Row, DataRow)

                    td.Delete()
                End If
            Else
                MsgBox("You must Add a task before you select Delete.", MsgBoxStyle.Information, "SyreZa Project Center")
            End If

        Catch ex As Exception
            Dim strStackTrace As String = ""
            Try
                strStackTrace = ex.StackTrace
            Catch exstack As Exception
                strStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & vbCrLf & "Stack Trace:" & strStackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Edits the current grid row in the same editor used by Add, writing the results back into the
    ''' bound DataRow.
    ''' </summary>
    Private Sub btnChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChange.Click
        Try
            If m_PredefinedTask.table.Rows.Count > 0 Then

                Dim frmTask As frmPredefinedTask
                Dim newRow As DataRow
                Dim task As DataRow
                ' IDs are collected as a comma-wrapped list such as ",7,9,5,". The InStr check
                ' below looks for ",id,", so ID 3 does not match inside 13.
                Dim sChildIDs As String = ","
                Dim dt As DataTable


                frmTask = New frmPredefinedTask
                dt = New DataTable
                dt.Columns.Add("DetailID", System.Type.GetType("System.Int32"), "")
                dt.Columns.Add("TaskSubject", System.Type.GetType("System.String"), "")

                newRow = dt.NewRow()
                newRow("DetailID") = 0
                newRow("TaskSubject") = "None"
                dt.Rows.Add(newRow)

                ' ChildIDs collects every row below the current row. All of them, plus the current
                ' row itself, are kept out of the parent list, so a task cannot be made its own
                ' parent or the child of one of its descendants.
                sChildIDs = sChildIDs & ChildIDs(grdTasks.CurrentRow)
                sChildIDs = sChildIDs & DirectCast(grdTasks.CurrentRow.DataRow, DataRowView)("DetailID") & ","

                For Each parentTask As DataRow In m_PredefinedTask.table.Rows
                    If parentTask.RowState <> DataRowState.Deleted Then
                        If InStr(sChildIDs, "," & parentTask("DetailID") & ",") = 0 Then
                            newRow = dt.NewRow()
                            newRow("DetailID") = parentTask("DetailID")
                            newRow("TaskSubject") = parentTask("TaskSubject")
                            dt.Rows.Add(newRow)
                        End If
                    End If
                Next


                frmTask.TaskList = dt
                task = DirectCast(grdTasks.CurrentRow.DataRow, DataRowView).Row
                frmTask.sTaskDetail = Fld(task("TaskDetails"), "")
                frmTask.sTaskSubject = Fld(task("TaskSubject"), "")

                ' The editor starts with the task's current parent. The 0 given here lines up with
                ' the "None" entry of the picker.
                frmTask.iParentID = Fld(task("ParentTaskID"), 0)

                ' The row is changed only on OK. Cancelling the editor leaves the row and the
                ' change flag as they were.
                If ((frmTask.ShowDialog) = Windows.Forms.DialogResult.OK) Then
                    mb_Datachanged = True
                    task("TaskSubject") = frmTask.sTaskSubject
                    task("TaskDetails") = frmTask.sTaskDetail
                    If frmTask.iParentID = 0 Then task("ParentTaskID") = DBNull.Value Else task("ParentTaskID") = frmTask.iParentID

                End If
            Else
                MsgBox("You must Add a task before you select Change.", MsgBoxStyle.Information, "SyreZa Project Center")
            End If


        Catch ex As Exception
            Dim strStackTrace As String = ""
            Try
                strStackTrace = ex.StackTrace
            Catch exstack As Exception
                strStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & vbCrLf & "Stack Trace:" & strStackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the IDs of all rows below the given grid row, each followed by a comma.
    ''' GetChildRecords gives only the direct child rows, so each is walked in turn.
    ''' </summary>
    Private Function ChildIDs(ByVal parent As Janus.Windows.GridEX.GridEXRow) As String
        Dim sIDs As String = ""
        For Each chr As Janus.Windows.GridEX.GridEXRow In parent.GetChildRecords
            sIDs = sIDs & DirectCast(chr.DataRow, DataRowView)("DetailID") & "," & ChildIDs(chr)
        Next
        Return sIDs
    End Function

    ''' <summary>
    ''' A double-click opens the same editor as the Change button, with the same checks.
    ''' </summary>
    Private Sub grdTasks_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdTasks.DoubleClick
        btnChange.PerformClick()
    End Sub

    Private Sub grdTasks_FormattingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles grdTasks.FormattingRow


    End Sub

    ''' <summary>
    ''' Moves a task up by swapping its TaskOrder with the row just above it in grid position. For
    ''' example, if the current row has 3 and the row above has 2, they become 2 and 3. The change
    ''' flag is set even when the first row cannot move.
    ''' </summary>
    Private Sub MoveUpToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveUpToolStripMenuItem.Click
        Dim iTempOrder As Integer = 0
        Dim iRow As Integer = 0

        Try

            If grdTasks.GetRows.Length > 0 Then

                mb_Datachanged = True

                ' Position is the row's index among the grid rows. Index 0 has nothing above it,
                ' so nothing is swapped.
                iRow = grdTasks.GetRow.Position

                If iRow > 0 Then
                    Dim preRow As Janus.Windows.GridEX.GridEXRow = grdTasks.GetRow(iRow - 1)
                    Dim thisrow As Janus.Windows.GridEX.GridEXRow = grdTasks.GetRow

                    ' The current value is held in iTempOrder because the current cell is
                    ' overwritten first.
                    iTempOrder = CType(thisrow.Cells("TaskOrder").Value, Integer)

                    thisrow.BeginEdit()
                    thisrow.Cells("TaskOrder").Value = preRow.Cells("Taskorder").Value
                    thisrow.EndEdit()

                    preRow.BeginEdit()
                    preRow.Cells("Taskorder").Value = iTempOrder
                    preRow.EndEdit()
                    ' UpdateData pushes the ended cell edits into the bound DataTable, where Save
                    ' can see them.
                    grdTasks.UpdateData()

                End If

            End If

        Catch ex As Exception
            Dim strStackTrace As String = ""
            Try
                strStackTrace = ex.StackTrace
            Catch exstack As Exception
                strStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & vbCrLf & "Stack Trace:" & strStackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors MoveUp, swapping TaskOrder with the following row. The check below leaves the last
    ''' row in place, since Position plus 1 would equal the row count.
    ''' </summary>
    Private Sub MoveDownToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveDownToolStripMenuItem.Click
        Dim iTempOrder As Integer = 0
        Dim iRow As Integer = 0

        Try
            If grdTasks.GetRows.Length > 0 Then

                mb_Datachanged = True

                iRow = grdTasks.GetRow.Position

                If iRow + 1 < grdTasks.GetRows.Length Then
                    Dim nextRow As Janus.Windows.GridEX.GridEXRow = grdTasks.GetRows(iRow + 1)
                    Dim thisrow As Janus.Windows.GridEX.GridEXRow = grdTasks.GetRow

                    ' As in MoveUp, the current order is saved before the current cell takes the
                    ' next row's value.
                    iTempOrder = CType(thisrow.Cells("TaskOrder").Value, Integer)

                    thisrow.BeginEdit()
                    thisrow.Cells("TaskOrder").Value = nextRow.Cells("Taskorder").Value
                    thisrow.EndEdit()

                    nextRow.BeginEdit()
                    nextRow.Cells("Taskorder").Value = iTempOrder
                    nextRow.EndEdit()

                    ' Writes both swapped values back to the data source, as MoveUp does.
                    grdTasks.UpdateData()


                End If

            End If

        Catch ex As Exception
            Dim strStackTrace As String = ""
            Try
                strStackTrace = ex.StackTrace
            Catch exstack As Exception
                strStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & vbCrLf & "Stack Trace:" & strStackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try

    End Sub
End Class
