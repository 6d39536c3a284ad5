' Checks a typed user ID and password against the tblUsers table of a VistaDB database, reached
' through My.Settings.DefaultConnectionString, and shows the result as a modal login dialog. The
' OK button and Enter in the password box both call LoginOK. Only on a match do they copy the
' typed values into the backing fields and close with DialogResult.OK, so callers should read
' sUserID and sPwd after ShowDialog returns OK. Enter in the user ID box moves focus on, Ctrl+R
' and Ctrl+U query the user table, and two links either pick an ID from another dialog or reset
' the password and mail it through Outlook.
Imports VistaDB
Imports VistaDB.Provider
Imports System.Data.Common
Public Class frmLogin
    ''' <summary>
    ''' Backing fields for the two properties; the form writes them only after a successful login,
    ''' so until then they hold whatever a caller assigned, or Nothing.
    ''' </summary>
    Private ms_UserID, ms_Pwd As String
    ''' <summary>The User ID</summary>
    Public Property sUserID() As String
        Get
            Return ms_UserID
        End Get
        Set(ByVal value As String)
            ms_UserID = value
        End Set
    End Property
    ''' <summary>The User's password</summary>
    Public Property sPwd() As String
        Get
            Return ms_Pwd
        End Get
        Set(ByVal value As String)
            ms_Pwd = value
        End Set
    End Property

    ''' <summary>
    ''' Selecting all the text means a retry after a failed login, which OK_Click refocuses here,
    ''' replaces the old entry instead of appending to it.
    ''' </summary>
    Private Sub txtPWD_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPWD.GotFocus
        Me.txtPWD.SelectAll()
    End Sub

    Private Sub HandleEnterKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUserID.KeyDown
        ' In VB, = binds tighter than And, so this reads as Control held And key is R; both sides
        ' are Boolean, so And works logically but without short-circuit.
        If e.Control And e.KeyCode = Keys.R Then
            Try
                Dim strSQL As String
                strSQL = "SELECT UserPWD FROM tblUsers WHERE UserID = @UserID"
                Using oConn As New VistaDBConnection(My.Settings.DefaultConnectionString)
                    oConn.Open()
                    Using oAdapter As New VistaDBDataAdapter(strSQL, oConn)
                        oAdapter.SelectCommand.Parameters.AddWithValue("@UserID", txtUserID.Text)
                        Using oTable As New DataTable
                            oAdapter.Fill(oTable)
                            ' Only confirms that the ID exists; the UserPWD column is fetched but
                            ' never shown, and an unknown ID produces no message at all.
                            If oTable.Rows.Count > 0 Then
                                MsgBox("The password for User ID:" & txtUserID.Text & " cannot be displayed", MsgBoxStyle.Information, "MissingLink Project Center")
                            End If
                        End Using
                    End Using
                End Using
            Catch ex As Exception

            End Try

        End If
        If e.Control And e.KeyCode = Keys.U Then
            Try
                Dim strSQL As String
                ' TOP 1 has no ORDER BY, so the row counted as first is whatever order the engine
                ' returns.
                strSQL = "SELECT TOP 1 UserID FROM tblUsers "
                Using oConn As New VistaDBConnection(My.Settings.DefaultConnectionString)
                    oConn.Open()
                    Using oAdapter As New VistaDBDataAdapter(strSQL, oConn)
                        oAdapter.SelectCommand.Parameters.AddWithValue("@UserID", txtUserID.Text)
                        Using oTable As New DataTable
                            oAdapter.Fill(oTable)
                            If oTable.Rows.Count > 0 Then
                                MsgBox("The first User ID is:" & oTable.Rows(0).Item("UserID"), MsgBoxStyle.Information, "MissingLink Project Center")
                            End If
                        End Using
                    End Using
                End Using
            Catch ex As Exception

            End Try

        End If
        ' Makes Enter act like Tab: SelectNextControl moves forward in tab order, to tab stops
        ' only, into nested containers, wrapping at the end; suppressing the key keeps it from
        ' reaching the text box.
        If e.KeyCode = Keys.Return Then
            Dim ctl As System.Windows.Forms.Control

            ctl = CType(sender, System.Windows.Forms.Control)
            Me.SelectNextControl(ctl, True, True, True, True)
            e.SuppressKeyPress = True
            e.Handled = True
        End If

    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If LoginOK() Then
            ms_UserID = Me.txtUserID.Text
            ms_Pwd = Me.txtPWD.Text
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MsgBox("You have entered an invalid User ID or Password!", MsgBoxStyle.Information, "MissingLink Project Center")
            txtPWD.Focus()
        End If

    End Sub
    ''' <summary>
    ''' Returns True only when a row exists for the typed ID and its stored UserPwd, passed through
    ''' Fld, equals the typed password as a string. A missing ID, a mismatch or any exception gives
    ''' False; an exception first shows its message and stack trace. If an ID appears more than
    ''' once, only the first returned row is compared.
    ''' </summary>
    Private Function LoginOK() As Boolean
        LoginOK = False
        Try
            Dim strSQL As String
            Using oConn As New VistaDBConnection(My.Settings.DefaultConnectionString)
                oConn.Open()
                strSQL = "SELECT UserPwd from tblUsers WHERE UserID = @UserID"
                Using oAdapter As New VistaDBDataAdapter(strSQL, oConn)
                    oAdapter.SelectCommand.Parameters.AddWithValue("@UserID", Me.txtUserID.Text)
                    Using oTable As New DataTable
                        oAdapter.Fill(oTable)
                        If oTable.Rows.Count > 0 Then
                            If Me.txtPWD.Text = Fld(oTable.Rows(0).Item("UserPwd"), "") Then
                                LoginOK = True
                            End If
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' The stack trace is read in its own Try, so a failure there still lets the error
            ' message appear.
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch ex1 As Exception
                sStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred:" & ex.Message & " in LoginOK" & vbCrLf & "Stack Trace:" & sStackTrace, _
                        MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Function

    ''' <summary>
    ''' Setting DialogResult on a form shown with ShowDialog already ends the modal loop; Close
    ''' makes the exit explicit.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Follows the same success path as OK_Click, but on failure focus simply stays in the password
    ''' box. Enter is suppressed in both outcomes, so the text box gets no keystroke.
    ''' </summary>
    Private Sub txtPWD_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPWD.KeyDown
        If e.KeyCode = Keys.Return Then
            If LoginOK() Then
                ms_UserID = Me.txtUserID.Text
                ms_Pwd = Me.txtPWD.Text
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                MsgBox("You have entered an invalid User ID or Password!", MsgBoxStyle.Information, "MissingLink Project Center")
            End If
            e.SuppressKeyPress = True
            e.Handled = True
        End If
    End Sub

    Private Sub txtUserID_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtUserID.KeyPress

    End Sub

    Private Sub txtUserID_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserID.TextChanged

    End Sub

    ''' <summary>
    ''' Opens frmListUsers modally. Only on OK is its sUserID copied in and focus moved to the
    ''' password box, so cancelling leaves the typed ID unchanged.
    ''' </summary>
    Private Sub lnkForgotUserID_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkForgotUserID.LinkClicked
        Try
            Dim frm As New frmListUsers
            If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Me.txtUserID.Text = frm.sUserID
                Me.txtPWD.Focus()
            End If
        Catch ex As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch ex1 As Exception
                sStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred:" & ex.Message & " in LoginOK" & vbCrLf & "Stack Trace:" & sStackTrace, _
                        MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    Private Sub lnkForgotPassword_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkForgotPassword.LinkClicked
        ' Declared outside the Try so Finally can see it; it stays Nothing when the user is not
        ' found or creation fails, which the check in Finally allows for.
        Dim omail As Outlook.MailItem
        Try
            Dim oUser As New CUser
            If oUser.Find(Me.txtUserID.Text) Then
                ' A random password, sent only to the user's own e-mail address; the user is not
                ' changed when the mail cannot be sent.
                Dim abPwd(8) As Byte
                ' abPwd(8) gives an upper bound of 8, so 9 random bytes; Base64 of 9 bytes is
                ' exactly 12 characters with no '=' padding, because 9 is a multiple of 3.
                System.Security.Cryptography.RandomNumberGenerator.Create().GetBytes(abPwd)
                oUser.sUserPWD = Convert.ToBase64String(abPwd)
                ' The mail item is created through the Outlook application held by the running
                ' AddinModule instance. The cast to Outlook._MailItem before Send picks the Send
                ' method rather than the same-named Send event of the interop type.
                omail = CType(CType(AddinModule.CurrentInstance, AddinModule).OutlookApp.CreateItem(Outlook.OlItemType.olMailItem), Outlook.MailItem)
                omail.To = oUser.sUserEmail
                omail.Subject = "MissingLink Project Center password"
                omail.Body = "The password for User ID " & oUser.sUserID & " has been reset to: " & oUser.sUserPWD
                CType(omail, Outlook._MailItem).Send()
                oUser.Update()
                MsgBox("The password for this user has been reset and e-mailed to the user.", MsgBoxStyle.Information, "MissingLink Project Center")
            Else
                MsgBox("You must enter a valid User ID before you select the Reset my Password link!", MsgBoxStyle.Information, "MissingLink Project Center")
            End If
        Catch ex As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch ex1 As Exception
                sStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred:" & ex.Message & " in LoginOK" & vbCrLf & "Stack Trace:" & sStackTrace, _
                        MsgBoxStyle.Information, "MissingLink Project Center")
        Finally
            ' Releases the COM reference whether or not sending succeeded.
            If omail IsNot Nothing Then
                ReleaseComObject(omail)
            End If
        End Try
    End Sub


End Class
