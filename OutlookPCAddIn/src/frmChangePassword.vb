''' <summary>
''' Lets the current user change their password. OK runs SavePassword, which first checks that the
''' two text boxes match. It then loads that user's row from tblUsers by the stored user ID, writes
''' the new password into it, and saves the change through an adapter update. After that it passes
''' the ID and new password to CHelper.SetUserLoginInformation. The dialog closes with
''' DialogResult.OK only when SavePassword returns True; on a mismatch or an exception it shows a
''' message and stays open. Pressing Enter in either box moves focus forward rather than submitting.
''' </summary>
Public Class frmChangePassword
#Region "Buttons"

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        If SavePassword() = True Then
            DialogResult = Windows.Forms.DialogResult.OK
            Close()

        End If


    End Sub
    Private Function SavePassword() As Boolean

        ' Assigning to the function name sets the return value, so every path except full success,
        ' including the Catch, returns False.
        SavePassword = False

        Try

            ' Two empty boxes are equal, so this check passes when both are blank.
            If txtPWD.Text <> txtConfirmPWD.Text Then
                MsgBox("The password and Confirm Password must be the same.", MsgBoxStyle.Information, "MissingLink Project Center")
                txtPWD.Focus()
                SavePassword = False
                Exit Function

            End If


            Dim strSQL As String
            Using connPM As New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
                connPM.Open()

                strSQL = "SELECT UserID, UserPwd FROM tblUsers WHERE UserID = @UserID"
                Using da As New VistaDB.Provider.VistaDBDataAdapter(strSQL, connPM)
                    da.SelectCommand.Parameters.AddWithValue("@UserID", My.Settings.ProUserID)

                    ' The command builder generates the UPDATE command that da.Update uses from
                    ' the SELECT; without it Update has no command for the modified row.
                    Using cbdr As New VistaDB.Provider.VistaDBCommandBuilder(da)

                        Using tbl As New DataTable()
                            da.Fill(tbl)
                            ' Rows(0) expects the query to return a row. If no user matches, this
                            ' throws, and the Catch reports it and returns False.
                            tbl.Rows(0)("UserPwd") = txtPWD.Text
                            da.Update(tbl)

                        End Using

                    End Using

                End Using
            End Using


            Dim oHelper As New CHelper
            ' This runs only after the database update succeeded, so the login information passed
            ' on matches the saved password.
            oHelper.SetUserLoginInformation(My.Settings.ProUserID, txtPWD.Text)

            MsgBox("Your password has been successfully changed", MsgBoxStyle.Information, "MissingLink Project Center")

            SavePassword = True

        Catch ex As System.Exception
            Dim stackTrace As String = ""
            ' Reading the trace is wrapped in its own Try so that a failure here cannot escape the
            ' outer handler.
            Try
                stackTrace = ex.StackTrace

            Catch ex2 As Exception
                stackTrace = "Unable to get stack trace."

            End Try
            MsgBox("The following error has occurred:" & ex.Message & " in LoginOK" & vbCrLf & "Stack Trace:" & stackTrace, MsgBoxStyle.Information, "MissingLink Project Center")

        End Try


    End Function
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

#End Region

#Region "Text Box Event Handlers"
    ''' <summary>
    ''' Handles KeyDown for both password boxes, so Enter moves focus forward in tab order instead
    ''' of acting as a submit.
    ''' </summary>
    Private Sub HandleEnterKey(ByVal sender As System.Object, _
       ByVal e As KeyEventArgs) Handles _
        txtConfirmPWD.KeyDown, txtPWD.KeyDown


        If e.KeyCode = Keys.Enter Then
            Dim currentControl As Windows.Forms.Control =
                CType(sender, Windows.Forms.Control)
            ' The arguments mean: move forward, only to tab stops, include nested controls, and
            ' wrap around at the end.
            Me.SelectNextControl(currentControl, True, True, True, True)

            ' Suppress the beep.
            e.SuppressKeyPress = True
            e.Handled = True
        End If
    End Sub

#End Region

    Private Sub frmChangePassword_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

End Class
