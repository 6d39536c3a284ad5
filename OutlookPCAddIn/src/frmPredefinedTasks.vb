Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Data
Imports VistaDB.Provider
Imports VistaDB

''' <summary>
''' Lists the rows of tblPredefinedTasks in grdTasks and opens frmPredefinedTasksDetail to add or
''' change one; every change path ends by calling RefreshData so the grid shows the database again.
''' </summary>
Public Class frmPredefinedTasks

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Handles FormClosing, so it runs however the form closes, including the Close button and the
    ''' Cancel key bound to btnClose.
    ''' </summary>
    Private Sub frmPredefinedTasks_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim oModule As AddinModule = CType(AddinModule.CurrentInstance, AddinModule)

        ' Clears the add-in module's PredefinedTasksForm reference to this form once it is
        ' closing.
        oModule.PredefinedTasksForm = Nothing

    End Sub

    ''' <summary>
    ''' Holds the rows from the last RefreshData; btnChange and btnDelete test its row count to tell
    ''' an empty list from a selection.
    ''' </summary>
    Private m_table As DataTable

    ''' <summary>
    ''' Opens its own connection on each call, fills a fresh DataTable and binds it to the grid
    ''' after the connection is disposed; the DataTable keeps its rows without the connection.
    ''' </summary>
    Private Sub RefreshData()
        Dim sSQL As String = ""
        Try
            Using oConnection As New VistaDBConnection(My.Settings.DefaultConnectionString)
                oConnection.Open()
                sSQL = "SELECT PredefinedTaskID, PredefinedDescription from tblPredefinedTasks "
                Using adp As New VistaDBDataAdapter(sSQL, oConnection)
                    m_table = New DataTable
                    adp.Fill(m_table)
                End Using
            End Using
            ' Rebinding to the new table rather than refilling the old one replaces the grid's
            ' rows wholesale.
            grdTasks.DataSource = m_table
            grdTasks.Refresh()

        Catch ex As Exception
            ' Each handler builds its message the same way: if reading StackTrace itself throws, a
            ' fixed text takes its place so the message box still shows.
            Dim sTrace As String = ""
            Try
                sTrace = ex.StackTrace
            Catch exInner As Exception
                sTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & ex.Message & _
                   ControlChars.CrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "SyreZa Project Center")

        End Try

    End Sub

    Private Sub frmPredefinedTasks_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RefreshData()

    End Sub

    ''' <summary>
    ''' Routes through btnChange so a double-click gets the same empty-list check and error handling
    ''' as the button.
    ''' </summary>
    Private Sub grdTasks_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdTasks.DoubleClick
        btnChange.PerformClick()

    End Sub

    Private Sub grdTasks_FormattingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles grdTasks.FormattingRow

    End Sub

    Private Sub btnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNew.Click

        Try
            ' Leaves iPredefinedTaskID unset; only the change path sets it before ShowDialog.
            Using frmPredefinedTasksDetail As New frmPredefinedTasksDetail()
            Dim result As DialogResult = frmPredefinedTasksDetail.ShowDialog

            ' Cancelling the dialog skips the reload, so the grid keeps its current rows.
            If result = DialogResult.OK Then
                RefreshData()
            End If
            End Using
        Catch ex As Exception
            Dim sTrace As String = ""
            Try
                sTrace = ex.StackTrace
            Catch exInner As Exception
                sTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & ex.Message & _
                   ControlChars.CrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try

    End Sub

    Private Sub btnChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChange.Click

        Try
            ' With no rows there is no data row to read, so the user gets a prompt instead.
            If m_table.Rows.Count > 0 Then
                ' Reads the key from the focused row, e.g. a row with PredefinedTaskID 7 opens the
                ' detail form with 7.
                Dim nTaskID As Integer = CType(CType(grdTasks.CurrentRow.DataRow, Data.DataRowView)("PredefinedTaskID"), Integer)
                Using frmTasksDetail As New frmPredefinedTasksDetail()
                frmTasksDetail.iPredefinedTaskID = nTaskID
                Dim result As DialogResult = frmTasksDetail.ShowDialog

                If result = DialogResult.OK Then
                    RefreshData()
                End If
                End Using

            Else
                MsgBox("You have to Add a new Predefined Task before you select Change", MsgBoxStyle.Information, "SyreZa Project Center")
            End If
        Catch ex As Exception
            Dim sTrace As String = ""
            Try
                sTrace = ex.StackTrace
            Catch exInner As Exception
                sTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & ex.Message & _
                   ControlChars.CrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "SyreZa Project Center")

        End Try

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        Try
            If m_table.Rows.Count > 0 Then
                ' Only a Yes answer reaches the database; No leaves both the table and the grid as
                ' they are.
                If (MsgBox("Are you sure you want to delete this predefined task?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _
                    "SyreZa Project Center") = MsgBoxResult.Yes) Then
                    Using oConnection As New VistaDBConnection(My.Settings.DefaultConnectionString)
                        oConnection.Open()
                        Dim t As New CPredefinedTasks
                        ' The delete uses the connection opened just above, which is disposed
                        ' before RefreshData opens its own.
                        t.Delete(CType(TryCast(grdTasks.CurrentRow.DataRow, Data.DataRowView)("PredefinedTaskID"), Integer), oConnection)
                    End Using
                    RefreshData()
                End If
            Else
                MsgBox("You must add a Predefined Task before you select delete.", MsgBoxStyle.Information, "SyreZa Project Center")
            End If
        Catch ex As Exception
            Dim sTrace As String = ""
            Try
                sTrace = ex.StackTrace
            Catch exInner As Exception
                sTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & ex.Message & _
                   ControlChars.CrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "SyreZa Project Center")

        End Try

    End Sub
End Class
