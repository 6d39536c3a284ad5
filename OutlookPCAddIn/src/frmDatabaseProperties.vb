Public Class frmDatabaseProperties
    ''' <summary>
    ''' Database size in bytes. Set it through lDBSize before the form loads, because Load reads it
    ''' only once to fill the used-space label.
    ''' </summary>
    Private ml_CurrSize As Long
    ''' <summary>
    ''' Holds every row of tblUsers. It stays alive as the owner combo's data source for as long as
    ''' the form is open.
    ''' </summary>
    Private m_table As DataTable
    ''' <summary>
    ''' The owner's UserID as text, taken at load. The OK handler compares it with the combo's
    ''' choice to tell whether ownership changed.
    ''' </summary>
    Private ms_DBOwner As String = ""
#Region "Public Properties"
    Public Property lDBSize() As Long
        Get
            Return ml_CurrSize
        End Get
        Set(ByVal value As Long)
            ml_CurrSize = value
        End Set
    End Property
#End Region


    Private Sub frmDatabaseProperties_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            Dim m_sSQL As String
            Dim msFile As String = My.Settings.DefaultConnectionString

            ' Shows the size in whole units of 1,000,000 bytes. For example, 7,400,000 becomes
            ' 7.4, and CInt rounds that to 7, so the label reads "7 Mb".
            lblUsedSpace.Text = CStr(CInt(ml_CurrSize / 1000000)) & " Mb"

            ' Keeps the connection string from its 13th character onward. The next line then cuts
            ' it at the first semicolon, so "X;Y" becomes "X". The remaining text is shown as the
            ' file location.
            msFile = Mid(msFile, 13)
            If InStr(msFile, ";") > 0 Then msFile = Mid(msFile, 1, InStr(msFile, ";") - 1)
            txtLocation.Text = msFile
            txtFileStorageLocation.Text = My.Settings.FileStorageFolder
            ' Only the professional edition reads tblUsers. Otherwise the owner controls are
            ' hidden and ms_DBOwner stays "".
            If gbIsProfessionalVersion Then

                Using conny As New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)

                    conny.Open()

                    m_sSQL = "SELECT UserID, UserName FROM tblUsers "

                    Using adapty As New VistaDB.Provider.VistaDBDataAdapter(m_sSQL, conny)
                        m_table = New DataTable
                        adapty.Fill(m_table)
                        ' DisplayMember and ValueMember set which column the user sees and which
                        ' column SelectedValue returns, which is UserID.
                        cmbDBOwner.DataSource = m_table
                        cmbDBOwner.DisplayMember = "UserName"
                        cmbDBOwner.ValueMember = "UserID"
                    End Using

                    m_sSQL = "SELECT UserID, UserName FROM tblUsers WHERE IsDbOwner = 1"

                    Using adapty As New VistaDB.Provider.VistaDBDataAdapter(m_sSQL, conny)
                        Using dbOwner As New DataTable
                            adapty.Fill(dbOwner)
                            ' Takes the first row flagged IsDbOwner = 1. If no row is flagged,
                            ' Rows(0) throws, the Catch shows the message, and the combo is left
                            ' unselected and enabled.
                            cmbDBOwner.SelectedValue = dbOwner.Rows(0).Item("UserID")
                            ms_DBOwner = Fld(dbOwner.Rows(0).Item("UserID"), "")
                        End Using
                    End Using

                End Using
                ' Only the current owner can change the selection, and only the owner's OK path
                ' writes it back.
                Me.cmbDBOwner.Enabled = gbIsDBOwner

            Else
                Me.lblDBOwner.Visible = False
                Me.cmbDBOwner.Visible = False
            End If

        Catch ex As Exception
            Dim m_sErrorInfo As String = ""

            Try
                m_sErrorInfo = ex.StackTrace
            Catch ex2 As Exception
                m_sErrorInfo = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred:" & ex.Message & vbCrLf & "Stack Trace:" & m_sErrorInfo, MsgBoxStyle.Information, "MissingLink Project Center")
            Exit Sub
        End Try


    End Sub

    Public Sub DrawStep1()

    End Sub


    Private Sub DrawPie(ByVal Percents() As Integer, ByVal Colors() As System.Drawing.Color, ByVal Surface As Graphics, ByVal Location As Point, ByVal pieSize As Size)

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim m_bTrans As Boolean
        Dim m_sSQL As String = ""
        m_bTrans = False
        Dim tran As VistaDB.Provider.VistaDBTransaction = Nothing
        Try
            Me.Close()
            If gbIsDBOwner Then
                ' The update runs only when the chosen UserID differs from the one loaded.
                ' Choosing the same user touches nothing.
                If ms_DBOwner <> cmbDBOwner.SelectedValue Then
                    Using conny As New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
                        conny.Open()
                        Try
                        tran = conny.BeginTransaction
                        m_bTrans = True

                        ' The new owner is flagged first and the old one cleared second, both in
                        ' one transaction. Either both rows change or neither does.
                        m_sSQL = "UPDATE tblUsers SET IsDbOwner = 1 WHERE UserID = @UserID"

                        Using m_cmd As New VistaDB.Provider.VistaDBCommand(m_sSQL, conny)
                            m_cmd.Parameters.AddWithValue("@UserID", cmbDBOwner.SelectedValue)
                            m_cmd.Transaction = tran
                            m_cmd.ExecuteNonQuery()
                        End Using

                        m_sSQL = "UPDATE tblUsers SET IsDbOwner = 0 WHERE UserID = @UserID"
                        Using m_cmd As New VistaDB.Provider.VistaDBCommand(m_sSQL, conny)
                            m_cmd.Parameters.AddWithValue("@UserID", ms_DBOwner)
                            m_cmd.Transaction = tran
                            m_cmd.ExecuteNonQuery()
                        End Using
                        tran.Commit()
                        ' Cleared after commit so that a later exception does not try to roll back
                        ' a finished transaction.
                        m_bTrans = False
                        Catch When m_bTrans
                            m_bTrans = False
                            tran.Rollback()
                            Throw
                        End Try
                    End Using
                End If
            End If
        Catch ex As Exception
            ' Rolls back only if the transaction had been started and was not committed. The error
            ' is then reported the same way as in Load.
            If m_bTrans Then tran.Rollback()
            Dim m_sErrorInfo As String = ""

            Try
                m_sErrorInfo = ex.StackTrace
            Catch ex2 As Exception
                m_sErrorInfo = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred:" & ex.Message & vbCrLf & "Stack Trace:" & m_sErrorInfo, MsgBoxStyle.Information, "MissingLink Project Center")
            Exit Sub
        End Try

    End Sub

    Private Sub frmDatabaseProperties_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

    End Sub

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFileStorage.Click
        FolderBrowserDialog1.Description = "Select the folder where you would like MissingLink to copy your file(s) to:"
        FolderBrowserDialog1.ShowDialog()
        ' An empty path stops here, leaving the saved folder and the text box unchanged.
        If FolderBrowserDialog1.SelectedPath = "" Then
            MsgBox("You must select a folder", MsgBoxStyle.Information, "MissingLink Project Center")
            Exit Sub
        End If
        ' A trailing backslash is appended, so "C:\Files" is stored as "C:\Files\".
        My.Settings.FileStorageFolder = FolderBrowserDialog1.SelectedPath & "\"

        ' Saving persists the folder in the user settings, so it survives restarts without
        ' pressing OK.
        My.Settings.Save()
        txtFileStorageLocation.Text = My.Settings.FileStorageFolder
    End Sub
End Class
