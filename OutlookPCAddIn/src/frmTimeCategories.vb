Imports VistaDB.Provider

Public Class frmTimeCategories

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Close()
    End Sub

    Private mb_Datachanged As Boolean = False
    ''' <summary>
    ''' Writes every pending insert, update and delete in m_table through the commands derived in
    ''' frmTimeCategories_Load. On failure it shows the error and returns False, so both callers keep the
    ''' dialog open.
    ''' </summary>
    Private Function SaveChanges() As Boolean
        Dim retVal As Boolean = False
        Try
            m_adapter.Update(m_table)
            retVal = True

            ' The flag is cleared only after Update succeeds, so the FormClosing that follows a
            ' successful OK does not ask about saving again.
            mb_Datachanged = False
        Catch ex As Exception
            Dim s As String = ""
            Try
                s = ex.StackTrace
            Catch exstack As Exception
                s = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred:" & vbCrLf & _
                   ex.Message & " in Tag.SaveChanges" & vbCrLf & _
                   "Stack Trace: " & s, MsgBoxStyle.Information, "SyreZa Project Center")

        End Try

        Return retVal

    End Function


    ''' <summary>
    ''' Asks about saving only when the flag is set. Yes closes only if the save succeeds, and
    ''' Cancel keeps the form open.
    ''' </summary>
    Private Sub frmTag_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

      ' See if there are any changes. 
      If mb_Datachanged Then

        'Changes made before exit. 
        Select Case MsgBox("Do you want to save your changes?", _
          MsgBoxStyle.Information Or MsgBoxStyle.YesNoCancel, _
          "SyreZa Project Center")

          Case MsgBoxResult.Yes
            If Not SaveChanges() Then
              e.Cancel = True
            End If

          Case MsgBoxResult.No
            ' Do nothing

          Case MsgBoxResult.Cancel
            e.Cancel = True

        End Select
      End If

      ' need to reset the global list
      Dim m_addin As AddinModule = CType(ObroVik.MSO.ADXAddinModule.CurrentInstance, AddinModule)
      ' Runs on every closing attempt, including ones cancelled above, so the add-in's shared
      ' category collection is emptied each time.
      m_addin.TimeCategoriesCollection.Clear()

    End Sub

    ''' <summary>
    ''' Both are set in frmTimeCategories_Load and used by SaveChanges. If Load failed they stay Nothing, and
    ''' the save then throws and is caught.
    ''' </summary>
    Dim m_adapter As VistaDBDataAdapter
    Dim m_table As DataTable

    Private Sub frmTimeCategories_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      Dim m_conn As VistaDBConnection = Nothing
      Dim m_cmdBuilder As VistaDBCommandBuilder
      Dim strSQL As String = ""
      Try

        m_conn = New VistaDBConnection(My.Settings.DefaultConnectionString)
        m_conn.Open()

        ' perform the fill and buil the grid
        strSQL = "SELECT * FROM tblCategory"
        m_adapter = New VistaDBDataAdapter(strSQL, m_conn)
        ' The builder attaches to the adapter and derives the insert, update and delete commands
        ' from the select, which Update needs even though the variable is never read again.
        m_cmdBuilder = New VistaDBCommandBuilder(m_adapter)
        m_table = New DataTable()
        m_adapter.Fill(m_table)

        ' Binding makes grid edits change m_table's rows directly, and the row states record what
        ' Update must write.
        grdDetails.DataSource = m_table


      Catch ex As Exception
        Dim s As String = ""
        Try
          s = ex.StackTrace
        Catch exstack As Exception
          s = "Unable to get stack trace."
        End Try

        MsgBox("The following error has occurred:" & vbCrLf & _
               ex.Message & " in Tag.Load" & vbCrLf & _
               "Stack Trace: " & s, MsgBoxStyle.Information, "SyreZa Project Center")

      Finally
        ' The adapter reopens and closes the connection itself when Update runs.
        If m_conn IsNot Nothing Then
          m_conn.Close()
        End If
      End Try

    End Sub

    ''' <summary>
    ''' This and the other grid add, edit, delete and update handlers mark the data dirty so that
    ''' closing asks about saving.
    ''' </summary>
    Private Sub grdDetails_AddingRecord(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles grdDetails.AddingRecord
        mb_Datachanged = True
    End Sub

    Private Sub grdDetails_CellValueChanged(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles grdDetails.CellValueChanged
        mb_Datachanged = True
    End Sub

    ''' <summary>
    ''' OK closes only after a successful save, which has already cleared the flag.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
    If SaveChanges() Then
      Close()
    End If
  End Sub

  Private Sub grdDetails_DeletingRecord(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowActionCancelEventArgs) Handles grdDetails.DeletingRecord
    mb_Datachanged = True
  End Sub

  Private Sub grdDetails_FormattingRow(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles grdDetails.FormattingRow

  End Sub

  Private Sub grdDetails_UpdatingRecord(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles grdDetails.UpdatingRecord
    mb_Datachanged = True

  End Sub
End Class
