' Lets the user choose automatic or manual update checks and edit proxy settings. On load the form
' reads the update mode from application settings and the proxy values from one tblCode row keyed
' PROXY/SETTINGS, splitting its semicolon-separated string into the text boxes. OK writes the mode
' back and rebuilds that string, updating the row or inserting it if none exists. The proxy check
' box enables or disables the proxy fields, and errors in either path are shown in a message box
' rather than thrown.
Imports VistaDB.Provider

Public Class frmConfigureUpdates

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Close the screen without applying any changes
        Me.Close()
    End Sub


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Save the current settings
        Dim txtSQL As String = ""
        Try
            ' Auto stores 1 and anything else stores 2; Load treats every value other than 1 as
            ' manual.
            If radAuto.Checked = True Then
                My.Settings.CheckForUpdates = 1
            Else
                My.Settings.CheckForUpdates = 2
            End If

            ' The mode is set before the database is opened, so a database failure still leaves
            ' the new mode in My.Settings.
            Using sqlConn As New VistaDBConnection(My.Settings.DefaultConnectionString)
            sqlConn.Open()

            txtSQL = "SELECT CodeID, SystemID, strValue FROM tblCode "
            txtSQL = txtSQL & " WHERE CodeID = 'PROXY' AND SystemID = 'SETTINGS' "
            Dim sqlAdapter As New VistaDBDataAdapter(txtSQL, sqlConn)
            ' The command builder derives the insert and update commands that sqlAdapter.Update
            ' needs from this select, which is why it is created even though it is never
            ' referenced again.
            Dim sqlBuilder As New VistaDBCommandBuilder(sqlAdapter)
            Dim sqlTable As New DataTable()
            sqlAdapter.Fill(sqlTable)
            ' The field order and exact prefixes must match the parser in Load, which strips
            ' fixed-length prefixes in this order, e.g.
            ' "UseProxy=1;UserID=bob;Pwd=x;Domain=d;Address=a;".
            txtSQL = "UseProxy=" & IIf(chkUseProxy.Checked = True, "1", "0") & ";" & _
               "UserID=" & txtUserID.Text & ";" & _
               "Pwd=" & txtPassword.Text & ";" & _
               "Domain=" & txtDomain.Text & ";" & _
               "Address=" & txtAddress.Text & ";"

            ' Only the first matching row is changed; without one a new row is added, so Update
            ' issues an insert rather than an update.
            If sqlTable.Rows.Count > 0 Then
                sqlTable.Rows(0).Item("strValue") = txtSQL
            Else
                Dim sqlRecord As DataRow = sqlTable.NewRow()
                sqlRecord("CodeID") = "PROXY"
                sqlRecord("SystemID") = "SETTINGS"
                sqlRecord("strvalue") = txtSQL
                sqlTable.Rows.Add(sqlRecord)
            End If
            sqlAdapter.Update(sqlTable)
            End Using

            ' Reached only after a successful save, so on an error the form stays open with the
            ' user's entries intact.
            Me.Close()
        Catch exError As Exception
            Dim StackTrace As String = ""
            Try
                StackTrace = exError.StackTrace
            Catch
                StackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & vbNewLine & _
                    exError.Message & " in ConfigureUpdates.OKButton" & vbNewLine & "Stack Trace:" & StackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    Private Sub frmConfigureUpdates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim txtConnection As String = ""
        Dim txtSQL As String = ""
        Try

            ' Initialize the local help file information
            HelpProvider1.HelpNamespace = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & _
               "\SyreZaProjectCenter\" & "SyreZaProjectCenter.chm"
            HelpProvider1.SetHelpKeyword(CType(Me, Control), "2300")
            HelpProvider1.SetHelpNavigator(CType(Me, Control), HelpNavigator.TopicId)
            HelpProvider1.SetShowHelp(CType(Me, Control), True)

            ' Set up the default screen values
            If My.Settings.CheckForUpdates = 1 Then
                radAuto.Checked = True
                radManual.Checked = False
            Else
                radAuto.Checked = False
                radManual.Checked = True
            End If

            Using sqlConn As New VistaDBConnection(My.Settings.DefaultConnectionString)
            sqlConn.Open()

            txtSQL = "SELECT CodeID, SystemID, strValue FROM tblCode "
            txtSQL = txtSQL & " WHERE CodeID = 'PROXY' AND SystemID = 'SETTINGS' "
            Dim sqlAdapter As New VistaDBDataAdapter(txtSQL, sqlConn)
            Dim sqlBuilder As New VistaDBCommandBuilder(sqlAdapter)
            Dim sqlTable As New DataTable()
            sqlAdapter.Fill(sqlTable)
            If sqlTable.Rows.Count > 0 Then
                txtConnection = Fld(sqlTable.Rows(0).Item("strValue"), "")
                ' A stored value with no semicolon is ignored and the fields keep their defaults.
                If InStr(txtConnection, ";") > 0 Then
                    ' Position 10 skips the 9-character "UseProxy=", so the sample string becomes
                    ' "1;UserID=bob;..." and its first character sets the check box.
                    txtConnection = Mid(txtConnection, 10)
                    If InStr(Mid(txtConnection, 1, 1), "1") > 0 Then
                        chkUseProxy.Checked = True
                    Else
                        chkUseProxy.Checked = False
                    End If
                    ' Dropping "1;" and then the 7-character "UserID=" leaves "bob;Pwd=x;...", so
                    ' everything before ";Pwd=" ("bob") is the user ID.
                    txtConnection = Mid(txtConnection, 3)
                    txtConnection = Mid(txtConnection, 8)
                    txtUserID.Text = Mid(txtConnection, 1, InStr(txtConnection, ";Pwd=") - 1)
                    ' Each later field repeats the pattern: move to the marker's start, skip its
                    ' name ("Pwd=" 4, "Domain=" 7, "Address=" 8 characters), then read up to the
                    ' next marker.
                    txtConnection = Mid(txtConnection, InStr(txtConnection, ";Pwd=") + 1)
                    txtConnection = Mid(txtConnection, 5)
                    txtPassword.Text = Mid(txtConnection, 1, InStr(txtConnection, ";Domain=") - 1)
                    txtConnection = Mid(txtConnection, InStr(txtConnection, ";Domain=") + 1)
                    txtConnection = Mid(txtConnection, 8)
                    txtDomain.Text = Mid(txtConnection, 1, InStr(txtConnection, ";Address=") - 1)
                    txtConnection = Mid(txtConnection, InStr(txtConnection, ";Address=") + 1)
                    txtConnection = Mid(txtConnection, 9)
                    ' The address runs to the end, and the final character is the trailing
                    ' semicolon written by OK, so "a;" yields "a".
                    txtAddress.Text = Mid(txtConnection, 1, Len(txtConnection) - 1)
                End If
            End If
            End Using

        Catch exError As Exception
            Dim StackTrace As String = ""
            Try
                StackTrace = exError.StackTrace
            Catch
                StackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & vbNewLine & _
                    exError.Message & " in ConfigureUpdates.Load" & vbNewLine & "Stack trace:" & StackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the proxy labels and text boxes enabled only while a proxy is selected, including when
    ''' Load sets the box from the stored value and the value changes.
    ''' </summary>
    Private Sub chkUseProxy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseProxy.CheckedChanged
        lblAddress.Enabled = chkUseProxy.Checked
        lblDomain.Enabled = chkUseProxy.Checked
        lblPassword.Enabled = chkUseProxy.Checked
        lblUserID.Enabled = chkUseProxy.Checked
        txtAddress.Enabled = chkUseProxy.Checked
        txtDomain.Enabled = chkUseProxy.Checked
        txtPassword.Enabled = chkUseProxy.Checked
        txtUserID.Enabled = chkUseProxy.Checked
    End Sub

End Class
