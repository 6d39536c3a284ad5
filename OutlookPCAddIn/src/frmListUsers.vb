Imports VistaDB.Provider

''' <summary>
''' Loads the UserID and UserName of every row in tblUsers from the local VistaDB database into
''' m_UserTable and binds it to the grid. OK, or a double-click, copies the current row's UserID
''' into ms_UserID and closes with DialogResult.OK, so the caller reads sUserID after ShowDialog
''' returns OK.
''' </summary>
Public Class frmListUsers
    ''' <summary>
    ''' Set only by OK_Button_Click or through sUserID, so a cancelled dialog leaves any value the
    ''' caller assigned unchanged.
    ''' </summary>
    Private ms_UserID As String
    Private m_UserTable As DataTable

    Public Property sUserID() As String
        Get
            Return ms_UserID
        End Get
        Set(ByVal value As String)
            ms_UserID = value
        End Set
    End Property

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmListUsers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strTSQL As String = ""
        Try
            Using conLocal As New VistaDBConnection(My.Settings.DefaultConnectionString)
                conLocal.Open()

                strTSQL = "SELECT UserID, UserName FROM tblUsers "
                Using daUsers As New VistaDBDataAdapter(strTSQL, conLocal)
                    m_UserTable = New DataTable
                    ' The table is filled before binding and keeps its rows after the adapter and
                    ' connection are disposed.
                    daUsers.Fill(m_UserTable)
                End Using
                grdUsers.DataSource = m_UserTable
                grdUsers.Refresh()
            End Using
        Catch ex As Exception
            Dim strTraceMessage As String = ""
            Try

                strTraceMessage = ex.StackTrace
            Catch exs As Exception
                strTraceMessage = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & vbCrLf & "Stack Trace:" & strTraceMessage, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If m_UserTable IsNot Nothing AndAlso m_UserTable.Rows.Count > 0 Then
            ' The grid's current row wraps a DataRowView of m_UserTable, so UserID is read from
            ' the bound row rather than from a grid cell.
            ms_UserID = CType(grdUsers.CurrentRow.DataRow, DataRowView)("UserID")
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MsgBox("There are no current users in the database!", MsgBoxStyle.Information, "SyreZa Project Center")
        End If
    End Sub

    Private Sub grdUsers_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdUsers.DoubleClick
        ' Routes double-click through the OK handler so the empty-table check and result setting
        ' live in one place.
        Me.OK_Button.PerformClick()
    End Sub

    Private Sub grdUsers_FormattingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles grdUsers.FormattingRow

    End Sub
End Class
