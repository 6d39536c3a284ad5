Imports VistaDB
Imports VistaDB.Provider
Imports Janus.Windows.GridEX

''' <summary>
''' Loads every row of tblTag into a DataTable through a VistaDB adapter and binds it to the grid,
''' where the user adds, edits and deletes tags. Grid edit events set the dirty flag mb_Datachanged,
''' and OK or a confirmed close pushes all pending changes back through the same adapter. Per-row
''' database failures do not abort the save: the adapter's RowUpdated handler records each error on
''' its row and skips it, and SaveChanges then walks the rows to report them and set the flag again.
''' m_adapter and m_table exist only after Load succeeds, so saving depends on Load having run
''' first.
''' </summary>
Public Class frmTag
    ''' <summary>
    ''' True while the grid holds edits not yet written; cleared by a successful save and checked in
    ''' FormClosing to decide whether to prompt.
    ''' </summary>
    Private mb_Datachanged As Boolean = False

    Private WithEvents m_adapter As VistaDBDataAdapter
    Private m_table As DataTable

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns True only when Update throws nothing and no row ends up with a RowError, so callers
    ''' can keep the dialog open on any failure.
    ''' </summary>
    Private Function SaveChanges() As Boolean
        Dim l_b_Return As Boolean
        Dim l_s_Error As String = ""

        Try
            ' Writes inserts, updates and deletes with the commands the command builder made in
            ' Load; a row that fails is skipped by m_adapter_RowUpdated instead of stopping the
            ' batch.
            m_adapter.Update(m_table)
            l_b_Return = True
            ' Cleared here, then set again below if any row reports an error.
            mb_Datachanged = False

            For Each l_dr_Row As Object In m_table.Rows
                If l_dr_Row.HasErrors Then
                    l_b_Return = False
                    mb_Datachanged = True
                    l_s_Error = l_dr_Row.RowError

                    ' Rows whose error text contains one of these two codes get a message naming
                    ' the tag; any other error is shown as it is. A deleted row exposes only its
                    ' original values, so its TagID must be read with DataRowVersion.Original.
                    If InStr(l_dr_Row.RowError, "Error 252") > 0 Then
                        l_s_Error = "You cannot delete the record with a Tag of """ _
                                    & l_dr_Row("TagID", DataRowVersion.Original) _
                                    & """ because it is currently in use."
                    ElseIf InStr(l_dr_Row.RowError, "Error 309") > 0 Then
                        l_s_Error = "You cannot insert a Tag of """ _
                                    & l_dr_Row("TagID") _
                                    & """ because it already exists."
                    End If

                    ' One message box per failed row, so three failed rows produce three dialogs.
                    MsgBox(l_s_Error, MsgBoxStyle.Information, "MissingLink Project Center")
                    If l_dr_Row.RowState = DataRowState.Unchanged Then
                        l_dr_Row.ClearErrors()
                    End If
                End If
            Next

        Catch er_Error As Exception
            l_b_Return = False

            Dim l_s_StackTrace As String = ""
            Try
                l_s_StackTrace = er_Error.StackTrace
            Catch ex As Exception
                l_s_StackTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred:" & vbCrLf & er_Error.Message & " in Tag.SaveChanges" & vbCrLf & _
                    "Stack Trace:" & l_s_StackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try

        Return l_b_Return

    End Function

    ''' <summary>
    ''' Reached from Cancel, from OK after a successful save, and from the window's close box; after
    ''' a successful save the flag is already False, so no prompt appears.
    ''' </summary>
    Private Sub frmTag_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If mb_Datachanged Then
            Select Case MsgBox("Do you want to save your changes?", _
                               MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Information Or MsgBoxStyle.OkCancel, _
                               "MissingLink Project Center")

                Case MsgBoxResult.Yes
                    ' A failed save cancels the close so the user can correct the rows.
                    If Not SaveChanges() Then
                        e.Cancel = True
                    End If

                Case MsgBoxResult.No

                Case MsgBoxResult.Cancel
                    e.Cancel = True

            End Select
        End If

        ' The add-in's TagCollection is cleared on every closing attempt, including ones cancelled
        ' above.
        With CType(ObroVik.MSO.ADXAddinModule.CurrentInstance, AddinModule)
            .TagCollection.Clear()
        End With

    End Sub

    Private Sub frmTag_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim l_s_SQL As String = ""
        Dim cn As VistaDBConnection = Nothing
        Try
            ' SystemID shows as a drop-down of four fixed entries whose stored value equals its
            ' display text.
            grdDetails.RootTable.Columns("SystemID").HasValueList = True
            With grdDetails.RootTable.Columns("SystemID").ValueList
                .Add(New GridEXValueListItem("System", "System"))
                .Add(New GridEXValueListItem("Email", "Email"))
                .Add(New GridEXValueListItem("File", "File"))
                .Add(New GridEXValueListItem("Contact", "Contact"))
            End With

            cn = New VistaDBConnection(My.Settings.DefaultConnectionString)
            cn.Open()

            l_s_SQL = "SELECT * FROM tblTag"

            Me.m_adapter = New VistaDBDataAdapter(l_s_SQL, cn)
            ' The builder derives the INSERT, UPDATE and DELETE commands from this SELECT, and it
            ' must exist before Update is called.
            Dim cb As New VistaDBCommandBuilder(Me.m_adapter)

            Me.m_table = New DataTable
            Me.m_adapter.Fill(Me.m_table)
            Me.grdDetails.DataSource = Me.m_table

        Catch er_Error As Exception
            Dim l_s_StackTrace As String = ""
            Try
                l_s_StackTrace = er_Error.StackTrace
            Catch ex As Exception
                l_s_StackTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred:" & vbCrLf & er_Error.Message & " in Tag.Load" & vbCrLf & _
                    "Stack Trace:" & l_s_StackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        Finally
            If cn IsNot Nothing Then
                cn.Close()
            End If
        End Try

    End Sub

    Private Sub grdDetails_AddingRecord(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles grdDetails.AddingRecord
        Try
            mb_Datachanged = True

            Dim l_dr_Current As DataRow
            ' The new row is reached through the grid's current row, whose bound item is a
            ' DataRowView over the table row.
            l_dr_Current = CType(grdDetails.GetRow().DataRow, System.Data.DataRowView).Row

            ' Each new tag starts with CanDelete set to -1 before the row is committed to the
            ' table.
            l_dr_Current("CanDelete") = -1

        Catch er_Error As Exception
            Dim l_s_StackTrace As String = ""
            Try
                l_s_StackTrace = er_Error.StackTrace
            Catch ex As Exception
                l_s_StackTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred:" & vbCrLf & er_Error.Message & " in Tag.AddRow" & vbCrLf & _
                    "Stack Trace:" & l_s_StackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    Private Sub grdDetails_CellValueChanged(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles grdDetails.CellValueChanged
        mb_Datachanged = True
    End Sub

    Private Sub grdDetails_DeletingRecords(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles grdDetails.DeletingRecords
    End Sub

    Private Sub grdDetails_FormattingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles grdDetails.FormattingRow
    End Sub

    ''' <summary>
    ''' The dialog stays open when the save fails, leaving the errors on their rows for the user to
    ''' correct.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If SaveChanges() Then
            Me.Close()
        End If
    End Sub

    Private Sub grdDetails_RecordsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdDetails.RecordsDeleted
    End Sub

    Private Sub m_adapter_RowUpdated(ByVal sender As Object, ByVal e As VistaDB.Provider.VistaDBRowUpdatedEventArgs) Handles m_adapter.RowUpdated

        ' Turning the error into a RowError and skipping the row lets Update carry on with the
        ' remaining rows instead of throwing; SaveChanges later finds these rows through
        ' HasErrors.
        If e.Status = UpdateStatus.ErrorsOccurred Then
            If e.Row.RowState = DataRowState.Deleted Then
                e.Row.RejectChanges()
            End If
            e.Row.RowError = e.Errors.Message
            e.Status = UpdateStatus.SkipCurrentRow
        End If
    End Sub

End Class
