Imports VistaDB.Provider

''' <summary>
''' The database owner's list of the users in tblUsers. The grid's current row fills the boxes
''' through CUser.Find. Add New clears them for a new user; Update inserts that user, or writes the
''' boxes back through CUser.Update; Delete removes the selected user. Every change goes to the
''' database at once and the grid is reloaded. Change My Password opens frmChangePassword for the
''' logged-in user. Users who are not the database owner see the list read-only. The add-in keeps
''' one instance in AddinModule.UsersForm, which is cleared when the form closes.
''' </summary>
Public Class frmUserMaintenance

    ''' <summary>
    ''' The rows of the last LoadGrid, bound to grdUsers.
    ''' </summary>
    Private m_table As DataTable
    ''' <summary>
    ''' True between Add New and the next successful Update, which then inserts instead of
    ''' updating.
    ''' </summary>
    Private mb_NewUser As Boolean = False

#Region "Form Events"
    Private Sub frmUserMaintenance_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadGrid("")
            SetButtons()
        Catch ex As Exception
            Dim s_Err As String = ""
            Try
                s_Err = ex.StackTrace
            Catch e_Err As Exception
                s_Err = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in frmUserMaintenance_Load" & vbCrLf & "Stack Trace:" & s_Err, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Clears the add-in module's UsersForm reference, so the next "Database Users" opens a new
    ''' form instead of bringing this closed one to the front.
    ''' </summary>
    Private Sub frmUserMaintenance_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim oModule As AddinModule = CType(AddinModule.CurrentInstance, AddinModule)

        If oModule IsNot Nothing Then
            oModule.UsersForm = Nothing
        End If
    End Sub
#End Region

#Region "Loading"
    ''' <summary>
    ''' Reloads tblUsers into the grid and moves to the user psUserID when given, else to the
    ''' first row; the boxes then show that user.
    ''' </summary>
    Private Sub LoadGrid(ByVal psUserID As String)
        Dim sSQL As String
        Dim oRow As DataRow

        Using oConnection As New VistaDBConnection(My.Settings.DefaultConnectionString)
            oConnection.Open()
            ' The password is left out of the list; the boxes read it through CUser.
            sSQL = "SELECT UserID, UserName, UserEmail, IsActive, IsDBOwner FROM tblUsers ORDER BY UserID"
            Using oAdapter As New VistaDBDataAdapter(sSQL, oConnection)
                m_table = New DataTable
                oAdapter.Fill(m_table)
            End Using
            oConnection.Close()
        End Using

        grdUsers.DataSource = m_table
        grdUsers.Refresh()

        If psUserID <> "" Then
            For Each oRow In m_table.Rows
                If String.Compare(CStr(oRow("UserID")), psUserID, True) = 0 Then
                    grdUsers.MoveTo(grdUsers.GetRow(oRow))
                    Exit For
                End If
            Next
        End If
        ShowCurrentUser()
    End Sub

    ''' <summary>
    ''' Fills the boxes with the user of the grid's current row, or clears them when the grid is
    ''' empty.
    ''' </summary>
    Private Sub ShowCurrentUser()
        Dim oUser As New CUser

        If grdUsers.RowCount > 0 AndAlso grdUsers.CurrentRow IsNot Nothing AndAlso grdUsers.CurrentRow.DataRow IsNot Nothing Then
            If oUser.Find(CStr(CType(grdUsers.CurrentRow.DataRow, DataRowView)("UserID"))) Then
                txtUserID.Text = oUser.sUserID
                txtUserName.Text = oUser.sUserName
                txtUserEmail.Text = oUser.sUserEmail
                txtPWD.Text = oUser.sUserPWD
                txtConfirmPWD.Text = oUser.sUserPWD
                chkIsActive.Checked = oUser.bIsActive
                chkChangePWDNextLogin.Checked = oUser.bChangePWDNextLogin
                chkIsDBOwner.Checked = oUser.bIsDBOwner
                Exit Sub
            End If
        End If
        ClearUser()
    End Sub

    Private Sub ClearUser()
        txtUserID.Text = ""
        txtUserName.Text = ""
        txtUserEmail.Text = ""
        txtPWD.Text = ""
        txtConfirmPWD.Text = ""
        chkIsActive.Checked = True
        chkChangePWDNextLogin.Checked = False
        chkIsDBOwner.Checked = False
    End Sub

    ''' <summary>
    ''' Enables the controls for the current mode: only the database owner may change users, and
    ''' while a new user is entered only its boxes and Update are available.
    ''' </summary>
    Private Sub SetButtons()
        Dim bOwner As Boolean = gbIsDBOwner

        txtUserID.Enabled = bOwner And mb_NewUser
        txtUserName.Enabled = bOwner
        txtUserEmail.Enabled = bOwner
        txtPWD.Enabled = bOwner
        txtConfirmPWD.Enabled = bOwner
        chkIsActive.Enabled = bOwner
        chkChangePWDNextLogin.Enabled = bOwner
        ' Ownership moves only through Database Properties, so it is shown, not edited.
        chkIsDBOwner.Enabled = False

        btnSave.Enabled = bOwner And (mb_NewUser Or grdUsers.RowCount > 0)
        btnAdd.Enabled = bOwner And Not mb_NewUser
        btnDelete.Enabled = bOwner And Not mb_NewUser
        btnChangePassword.Enabled = Not mb_NewUser And My.Settings.ProUserID <> ""
        grdUsers.Enabled = Not mb_NewUser
    End Sub
#End Region

#Region "Buttons"
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            mb_NewUser = True
            ClearUser()
            SetButtons()
            txtUserID.Focus()
        Catch ex As Exception
            Dim s_Err As String = ""
            Try
                s_Err = ex.StackTrace
            Catch e_Err As Exception
                s_Err = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in btnAdd_Click" & vbCrLf & "Stack Trace:" & s_Err, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Inserts the new user, or writes the boxes back to the selected user through CUser. When
    ''' the logged-in user is changed, the login information is read again so the name shown as
    ''' "Connected as" and the stored password follow.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim sUserID As String = Trim(txtUserID.Text)

        Try
            If sUserID = "" Then
                MsgBox("You must enter a User ID.", MsgBoxStyle.Information, "MissingLink Project Center")
                txtUserID.Focus()
                Exit Sub
            End If
            If txtPWD.Text <> txtConfirmPWD.Text Then
                MsgBox("The password and Confirm Password must be the same.", MsgBoxStyle.Information, "MissingLink Project Center")
                txtPWD.Focus()
                Exit Sub
            End If

            If mb_NewUser Then
                If AddUser(sUserID) = False Then
                    Exit Sub
                End If
                mb_NewUser = False
            Else
                Dim oUser As New CUser
                If oUser.Find(sUserID) = False Then
                    MsgBox("The user """ & sUserID & """ no longer exists.", MsgBoxStyle.Information, "MissingLink Project Center")
                Else
                    oUser.sUserName = Trim(txtUserName.Text)
                    oUser.sUserEmail = Trim(txtUserEmail.Text)
                    oUser.sUserPWD = txtPWD.Text
                    oUser.bIsActive = chkIsActive.Checked
                    oUser.bChangePWDNextLogin = chkChangePWDNextLogin.Checked
                    oUser.Update()
                    If String.Compare(sUserID, My.Settings.ProUserID, True) = 0 Then
                        Dim oHelper As New CHelper
                        oHelper.SetUserLoginInformation(My.Settings.ProUserID, txtPWD.Text)
                    End If
                End If
            End If

            LoadGrid(sUserID)
            SetButtons()
        Catch ex As Exception
            Dim s_Err As String = ""
            Try
                s_Err = ex.StackTrace
            Catch e_Err As Exception
                s_Err = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in btnSave_Click" & vbCrLf & "Stack Trace:" & s_Err, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected user from tblUsers. A user still referenced elsewhere (error 252) stays;
    ''' such a user can be made inactive instead.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim sUserID As String
        Dim sSQL As String

        Try
            If grdUsers.RowCount = 0 Then
                MsgBox("You must add a user before you select delete.", MsgBoxStyle.Information, "MissingLink Project Center")
                Exit Sub
            End If

            sUserID = CStr(CType(grdUsers.CurrentRow.DataRow, DataRowView)("UserID"))
            If MsgBox("Are you sure you want to delete the user """ & sUserID & """?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "MissingLink Project Center") <> MsgBoxResult.Yes Then
                Exit Sub
            End If

            Try
                Using oConnection As New VistaDBConnection(My.Settings.DefaultConnectionString)
                    oConnection.Open()
                    sSQL = "DELETE FROM tblUsers WHERE UserID = @UserID"
                    Using oCommand As New VistaDBCommand(sSQL, oConnection)
                        oCommand.Parameters.AddWithValue("@UserID", sUserID)
                        oCommand.ExecuteNonQuery()
                    End Using
                    oConnection.Close()
                End Using
            Catch ex As Exception
                If InStr(ex.Message, "Error 252") > 0 Then
                    MsgBox("You cannot delete the user """ & sUserID & """ because it is currently in use. Clear Active instead.", MsgBoxStyle.Information, "MissingLink Project Center")
                    Exit Sub
                End If
                Throw
            End Try

            LoadGrid("")
            SetButtons()
        Catch ex As Exception
            Dim s_Err As String = ""
            Try
                s_Err = ex.StackTrace
            Catch e_Err As Exception
                s_Err = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in btnDelete_Click" & vbCrLf & "Stack Trace:" & s_Err, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Changes the logged-in user's own password with frmChangePassword.
    ''' </summary>
    Private Sub btnChangePassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangePassword.Click
        Try
            Dim ofrmPassword As New frmChangePassword
            If ofrmPassword.ShowDialog() = Windows.Forms.DialogResult.OK Then
                LoadGrid(My.Settings.ProUserID)
            End If
        Catch ex As Exception
            Dim s_Err As String = ""
            Try
                s_Err = ex.StackTrace
            Catch e_Err As Exception
                s_Err = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in btnChangePassword_Click" & vbCrLf & "Stack Trace:" & s_Err, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub grdUsers_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdUsers.SelectionChanged
        Try
            If mb_NewUser = False Then
                ShowCurrentUser()
            End If
        Catch ex As Exception
            Dim s_Err As String = ""
            Try
                s_Err = ex.StackTrace
            Catch e_Err As Exception
                s_Err = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in grdUsers_SelectionChanged" & vbCrLf & "Stack Trace:" & s_Err, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub
#End Region

#Region "Database"
    ''' <summary>
    ''' Inserts the user in the boxes into tblUsers; a new user never owns the database. Returns
    ''' False, after telling the user, when the User ID is taken (error 309).
    ''' </summary>
    Private Function AddUser(ByVal psUserID As String) As Boolean
        Try
            Dim oUser As New CUser
            oUser.sUserID = psUserID
            oUser.sUserName = Trim(txtUserName.Text)
            oUser.sUserPWD = txtPWD.Text
            oUser.sUserEmail = Trim(txtUserEmail.Text)
            oUser.bChangePWDNextLogin = chkChangePWDNextLogin.Checked
            oUser.bIsActive = chkIsActive.Checked
            oUser.AddNew()
            Return True
        Catch ex As Exception
            If InStr(ex.Message, "Error 309") > 0 Then
                MsgBox("You cannot insert the User ID """ & psUserID & """ because it already exists.", MsgBoxStyle.Information, "MissingLink Project Center")
                txtUserID.Focus()
                Return False
            End If
            Throw
        End Try
    End Function
#End Region

End Class
