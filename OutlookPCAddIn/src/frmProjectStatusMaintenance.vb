Option Explicit On

Imports VistaDB.Provider
Imports System.Data.Common
Imports Janus.Windows.GridEX

''' <summary>
''' Shows the status table in the grid and edits a local copy of it, writing changes to the database
''' only when OK, or Yes at the closing prompt, calls SaveChanges. The grid's selected row fills the
''' text boxes. Add New clears them and locks the other controls until Update either appends a new
''' row or writes the text back into the selected row. Delete only marks the row as deleted. When
''' saving, the adapter's RowUpdated handler turns each failed row into a row error, so SaveChanges
''' can report every conflict instead of stopping at the first one.
''' </summary>
Public Class frmProjectStatusMaintenance
    ''' <summary>
    ''' True while added, edited or deleted rows have not been saved. FormClosing reads it to decide whether
    ''' to ask about saving, and SaveChanges sets it again if any row failed.
    ''' </summary>
    Dim mb_DataChanged As Boolean
    Dim mb_FormLoading As Boolean = True
    ''' <summary>
    ''' Declared WithEvents so that m_adapter_RowUpdated runs for each row during Update. LoadGrid
    ''' replaces it on every load.
    ''' </summary>
    Dim WithEvents m_adapter As VistaDB.Provider.VistaDBDataAdapter
    ''' <summary>
    ''' In-memory copy of the status table and the grid's data source. Edits stay here as pending
    ''' row states until SaveChanges.
    ''' </summary>
    Private m_table As DataTable
    ''' <summary>
    ''' True between Add New and the next Update. It makes btnSave_Click create a row instead of
    ''' editing the selected one.
    ''' </summary>
    Dim mb_NewUser As Boolean

    ''' <summary>
    ''' Returns True only when every pending row was written. If an exception is caught, no Return
    ''' runs, so the function yields the default False.
    ''' </summary>
    Private Function SaveChanges() As Boolean
        Try
            Dim objRow As DataRow

            Dim bReturn As Boolean
            Dim tempTable As DataTable

            tempTable = m_table.GetChanges()

            ' Because RowUpdated marks failed rows and skips them, Update keeps going past a bad
            ' row instead of throwing. Those rows keep their pending state for the checks below.
            m_adapter.Update(m_table)

            bReturn = True
            mb_DataChanged = False

            ' Rows that failed now carry the message set in m_adapter_RowUpdated. Each failure
            ' lowers the result and sets mb_DataChanged again, so the close prompt still appears.
            For Each objRow In m_table.Rows
                If (objRow.HasErrors) Then
                    bReturn = False

                    mb_DataChanged = True

                    Dim sError As String

                    sError = objRow.RowError

                    ' Two known provider errors are reworded; any other row error is shown as it
                    ' is. For example, adding "OPEN" when "OPEN" already exists gives an error
                    ' containing "Error 309", so the user sees "You cannot insert a Project Status
                    ' of "OPEN" because it already exists."
                    If InStr(objRow.RowError, "Error 252") > 0 Then
                        ' A deleted row can only be read through its Original version. Reading the
                        ' current value here would throw.
                        sError = "You cannot delete the record with a Project Status of """ & objRow("ProjectStatusID", DataRowVersion.Original) & """ because it is currently in use."
                    ElseIf InStr(objRow.RowError, "Error 309") > 0 Then
                        sError = "You cannot insert a Project Status of """ & objRow("ProjectStatusID") & """ because it already exists."
                    End If
                    MsgBox(sError, MsgBoxStyle.Information, "SyreZa Project Center")
                End If
            Next

            Return bReturn
        Catch ex As VistaDB.Diagnostic.VistaDBException
            Dim sStack As String = ""
            Try
                sStack = ex.StackTrace
            Catch exStack As Exception
                sStack = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & ex.Message & vbCrLf & "Stack Trace:" & sStack, MsgBoxStyle.Information, "SyreZa Project Center")
        Catch ex As Exception
            Dim sStack As String = ""
            Try
                sStack = ex.StackTrace
            Catch exStack As Exception
                sStack = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & ex.Message & vbCrLf & "Stack Trace:" & sStack, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Function

    Private Sub LoadGrid()
        Try
            Dim sSQL As String

            ' The connection is only open for the Fill. The adapter keeps its commands, and
            ' DbDataAdapter.Update opens a closed connection itself when saving later.
            Using conn As New VistaDBConnection(My.Settings.DefaultConnectionString)
                conn.Open()

                sSQL = "SELECT * FROM tblProjectStatus "

                m_adapter = New VistaDBDataAdapter(sSQL, conn)
                Dim cmdBuilder As VistaDBCommandBuilder
                ' The builder hooks onto the adapter and derives its insert, update and delete
                ' commands from the SELECT. Without it, Update would have no commands for changed
                ' rows.
                cmdBuilder = New VistaDBCommandBuilder(m_adapter)

                m_table = New DataTable
                m_adapter.Fill(m_table)

                grdStatus.DataSource = m_table
            End Using
        Catch ex As Exception
            Dim sStack As String = ""
            Try
                sStack = ex.StackTrace
            Catch exStack As Exception
                sStack = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & ex.Message & vbCrLf & "Stack Trace:" & sStack, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    Private Sub frmProjectStatusMaintenance_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Yes saves and cancels the close if any row failed. No closes and drops the pending
            ' changes. Cancel keeps the form open.
            If mb_DataChanged Then
                Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Information + MsgBoxStyle.YesNoCancel, "SyreZa Project Center")
                    Case MsgBoxResult.Yes
                        If SaveChanges() = True Then
                        Else
                            e.Cancel = True
                        End If

                    Case MsgBoxResult.No
                    Case MsgBoxResult.Cancel
                        e.Cancel = True
                End Select
            End If

            ' Clears the add-in module's reference to this form. This runs on every closing
            ' attempt, including ones cancelled above.
            Dim oModule As AddinModule
            oModule = AddinModule.CurrentInstance
            oModule.ProjectStatusForm = Nothing
        Catch ex As Exception
            Dim sStack As String = ""
            Try
                sStack = ex.StackTrace
            Catch exStack As Exception
                sStack = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & ex.Message & vbCrLf & "Stack Trace:" & sStack, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    Private Sub frmProjectStatusMaintenance_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadGrid()

            ' Cleared only after the grid has loaded. If LoadGrid fails, its own handler shows the
            ' error and this line still runs.
            mb_FormLoading = False
        Catch ex As Exception
            Dim sStack As String = ""
            Try
                sStack = ex.StackTrace
            Catch exStack As Exception
                sStack = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred:" & vbCrLf & ex.Message & vbCrLf & "Stack Trace:" & sStack, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Puts the form into insert mode. Every control except the two text boxes and Update is
    ''' disabled, so the user must finish with Update.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            mb_NewUser = True
            mb_DataChanged = True

            txtDesc.Text = ""
            txtStatusID.Text = ""

            txtStatusID.Enabled = True

            btnSave.Enabled = True
            btnAdd.Enabled = False
            btnDelete.Enabled = False
            btnOK.Enabled = False
            btnClose.Enabled = False

            grdStatus.Enabled = False

            txtStatusID.Focus()
        Catch ex As Exception
            Dim sStack As String = ""
            Try
                sStack = ex.StackTrace
            Catch exStack As Exception
                sStack = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred:" & ex.Message & vbCrLf & "Stack Trace:" & sStack, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' If the save succeeds, the flag is cleared before Close, so FormClosing does not ask
            ' again. When nothing is pending, Update has no rows to send and this returns True.
            If SaveChanges() = True Then
                mb_DataChanged = False
                Me.Close()
            End If
        Catch ex As Exception
            Dim sStack As String = ""
            Try
                sStack = ex.StackTrace
            Catch exStack As Exception
                sStack = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred:" & ex.Message & vbCrLf & "Stack Trace:" & sStack, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Try
            ' Only the ID is required; an empty description is accepted. The ID box is disabled
            ' outside insert mode, so for an edit it still holds the selected row's ID.
            If txtStatusID.Text = "" Then
                MsgBox("You must enter a project status id.", MsgBoxStyle.Information, "SyreZa Project Center")
                txtStatusID.Focus()
                Exit Sub
            End If

            Dim newRow As DataRow

            If mb_NewUser Then
                newRow = m_table.NewRow()
            Else
                ' Editing writes straight into the bound DataRow, making that row Modified for the
                ' next SaveChanges.
                newRow = (CType(grdStatus.CurrentRow.DataRow, DataRowView).Row)
                mb_DataChanged = True
            End If

            newRow("ProjectStatusID") = txtStatusID.Text
            newRow("Description") = txtDesc.Text

            If mb_NewUser Then
                m_table.Rows.Add(newRow)
                mb_NewUser = False
                Dim gRow As GridEXRow
                ' Moving the grid to the new row raises SelectionChanged, which refills the text
                ' boxes from that row.
                gRow = grdStatus.GetRow(newRow)
                grdStatus.MoveTo(gRow)
            End If

            btnSave.Enabled = False
            btnAdd.Enabled = True
            btnDelete.Enabled = True
            btnOK.Enabled = True
            btnClose.Enabled = True

            txtStatusID.Enabled = False

            grdStatus.Enabled = True
        Catch ex As Exception
            Dim sStack As String = ""
            Try
                sStack = ex.StackTrace
            Catch exStack As Exception
                sStack = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred:" & ex.Message & vbCrLf & "Stack Trace:" & sStack, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            If grdStatus.RowCount > 0 Then
                If MsgBox("Are you sure you want to delete this status?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "SyreZa Project Center") = MsgBoxResult.Yes Then
                    ' Deleting through the grid marks the bound DataRow as Deleted. The database
                    ' row is removed only when SaveChanges runs.
                    grdStatus.CurrentRow.Delete()
                    mb_DataChanged = True
                End If
            Else
                MsgBox("You must add a status before you select delete.", MsgBoxStyle.Information, "SyreZa Project Center")
            End If
        Catch ex As Exception
            Dim sStack As String = ""
            Try
                sStack = ex.StackTrace
            Catch exStack As Exception
                sStack = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred:" & ex.Message & vbCrLf & "Stack Trace:" & sStack, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

    End Sub

    Private Sub grdStatus_FormattingRow(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles grdStatus.FormattingRow

    End Sub

    Private Sub grdStatus_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdStatus.SelectionChanged
        Try
            If grdStatus.RowCount > 0 Then
                ' A row marked Deleted cannot be read through its current version, so its values
                ' are not loaded into the text boxes.
                If TryCast(grdStatus.CurrentRow.DataRow, DataRowView).Row.RowState = DataRowState.Deleted Then
                Else
                    Dim oRow As DataRow
                    oRow = TryCast(grdStatus.CurrentRow.DataRow, DataRowView).Row

                    ' Setting txtDesc fires txtDesc_TextChanged, which enables Update. Just
                    ' selecting a row is enough to turn that button on.
                    txtDesc.Text = oRow("Description")
                    txtStatusID.Text = oRow("ProjectStatusID")

                End If
            Else
                ' An empty grid clears both boxes, so no row's values are left showing.
                txtDesc.Text = ""
                txtStatusID.Text = ""
            End If

        Catch ex As Exception
            Dim sStack As String = ""
            Try
                sStack = ex.StackTrace
            Catch exStack As Exception
                sStack = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred:" & ex.Message & vbCrLf & "Stack Trace:" & sStack, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub


    Private Sub txtDesc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDesc.TextChanged
        Try
            ' While the grid is empty, typing does not enable Update. Add New enables it on its
            ' own.
            If grdStatus.RowCount > 0 Then
                btnSave.Enabled = True
            End If
        Catch ex As Exception
            Dim sStack As String = ""
            Try
                sStack = ex.StackTrace
            Catch exStack As Exception
                sStack = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred:" & ex.Message & vbCrLf & "Stack Trace:" & sStack, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    Private Sub m_adapter_RowUpdated(ByVal sender As System.Object, ByVal e As VistaDB.Provider.VistaDBRowUpdatedEventArgs) Handles m_adapter.RowUpdated
        ' Failed rows get the provider's message as their RowError and are skipped, not raised.
        ' This lets Update go on with the other rows and lets SaveChanges list every failure
        ' afterwards.
        If e.Status = UpdateStatus.ErrorsOccurred Then
            e.Row.RowError = e.Errors.Message
            e.Status = UpdateStatus.SkipCurrentRow
        End If
    End Sub
End Class
