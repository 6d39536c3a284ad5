''' <summary>
''' On load, shows the stored key's status. On OK, validates the typed key and stores it, re-enables
''' the project overview pane for non-expiring keys, and may ask a professional user to sign in.
''' </summary>
Public Class frmLicenseInformation

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLicense.TextChanged

    End Sub

    Private Sub frmLicenseInformation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim clsHelper As CHelper
        Dim sLicenseKey As String = ""

        Try

            ' The compiled help file is looked up under the common application data folder;
            ' pressing F1 on the form opens topic 4700 by topic ID.
            HelpProvider1.HelpNamespace = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\SyreZaProjectCenter\SyreZaProjectCenter.chm"
            Me.HelpProvider1.SetHelpKeyword(Me, "4700")
            Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
            Me.HelpProvider1.SetShowHelp(Me, True)

            clsHelper = New CHelper
            sLicenseKey = clsHelper.GetLicenseKey()

            ' There are three outcomes. A valid expiring key leaves the key box blank and shows
            ' the expiry date. A valid non-expiring key is shown in the box. Any other key shows
            ' only the expired message.
            If clsHelper.IsKeyValid(sLicenseKey) Then

                If clsHelper.DoesLicenseExpire(sLicenseKey) Then

                    txtLicense.Text = ""
                    ' "Medium Date" is a named format of the Visual Basic Format function, so the
                    ' text follows the user's regional settings.
                    lblLicenseInfo.Text = "Your license expires on: " & Format(clsHelper.WhenDoesLicenseExpire(sLicenseKey), "Medium Date")

                Else

                    txtLicense.Text = sLicenseKey
                    lblLicenseInfo.Text = "You have a valid registered copy of SyreZaProjectCenter"

                End If

            Else

                lblLicenseInfo.Text = "Your license key has expired."

            End If

        Catch ex As Exception

            ' A failure while reading or checking the stored key is only reported; the form still
            ' opens.
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in LicenseInformation.Load", MsgBoxStyle.Information, "SyreZa Project Center")

        Finally

        End Try

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Try

            Dim objAddInModule As AddinModule
            Dim clsHelper As CHelper
            clsHelper = New CHelper

            ' Nothing is written for an invalid key, and the dialog stays open so the user can try
            ' again.
            If clsHelper.IsKeyValid(txtLicense.Text) Then

                ' The key is stored before the expiry check, so expiring keys are saved too.
                clsHelper.WriteLicenseKey(txtLicense.Text)

                If clsHelper.DoesLicenseExpire(txtLicense.Text) Then

                    MsgBox("You license expires on: " & clsHelper.WhenDoesLicenseExpire(txtLicense.Text), MsgBoxStyle.Information, "SyreZa Project Center")

                Else

                    MsgBox("Thank you for purchasing SyreZaProjectCenter", MsgBoxStyle.Information, "SyreZa Project Center")
                    ' If the running module is not an AddinModule, the member access below raises
                    ' an exception, which the Catch reports.
                    objAddInModule = TryCast(ObroVik.MSO.ADXAddinModule.CurrentInstance, AddinModule)

                    Dim iCount As Integer
                    ' Only the first form instance of the first managed form item is touched; a
                    ' count of zero means no pane is open, so nothing is enabled.
                    iCount = objAddInModule.AdxOlFormsManager1.Items(0).FormInstanceCount
                    If iCount > 0 Then
                        ' The tree view and toolbar are re-enabled only when uiPanel2Container
                        ' already holds controls.
                        If TryCast(objAddInModule.AdxOlFormsManager1.Items(0).FormInstances(0), frmProjectOverview).uiPanel2Container.Controls.Count > 0 Then
                            If Not TryCast(objAddInModule.AdxOlFormsManager1.Items(0).FormInstances(0), frmProjectOverview).tvwProject.Enabled Then
                                TryCast(objAddInModule.AdxOlFormsManager1.Items(0).FormInstances(0), frmProjectOverview).tvwProject.Enabled = True
                            End If
                            If Not TryCast(objAddInModule.AdxOlFormsManager1.Items(0).FormInstances(0), frmProjectOverview).ToolStrip1.Enabled Then
                                TryCast(objAddInModule.AdxOlFormsManager1.Items(0).FormInstances(0), frmProjectOverview).ToolStrip1.Enabled = True
                            End If
                        End If
                    End If
                End If

                ' This check runs for every valid key, whether or not it expires.
                clsHelper.CheckToEnableProfessionalVersion(txtLicense.Text)
                If gbIsProfessionalVersion Then

                    Dim objLogin As frmLogin
                    Call clsHelper.MakeSureSingleLicenseExists()
                    objLogin = New frmLogin

                    ' A confirmed sign-in is stored through the helper. A cancelled sign-in clears
                    ' and saves the stored professional user ID and password, so no earlier
                    ' credentials remain.
                    If objLogin.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        clsHelper.SetUserLoginInformation(objLogin.sUserID, objLogin.sPwd)
                    Else
                        My.Settings.ProUserID = ""
                        My.Settings.ProUserPwd = ""
                        My.Settings.Save()
                    End If

                End If

                Me.Close()

            Else

                MsgBox("You have entered an invalid key", MsgBoxStyle.Information, "SyreZa Project Center")

            End If

        Catch ex As Exception

            Dim sErrMessage As String = ""

            ' The stack trace is read inside its own Try, so a failure there still lets the error
            ' message appear.
            Try
                sErrMessage = ex.StackTrace
            Catch ex1 As Exception
                sErrMessage = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in LicenseInformation.SaveChanges" & vbCrLf & "Stack trace:" & sErrMessage, MsgBoxStyle.Information, "SyreZa Project Center")

        Finally

        End Try

    End Sub

    Private Sub lblLicenseInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLicenseInfo.Click

    End Sub

End Class
