''' <summary>A: the add-in's start-up and shutdown as the host runs them.</summary>
Public Class StartupTests

  <Fact>
  Public Sub A1_StartupKeepsTheDatabaseSettingAndShowsTheReleaseNotes()
    Using s As New AddinSession()
      Assert.Equal("Data Source=" & s.DatabaseFile, OutlookPCAddIn.My.Settings.DefaultConnectionString)
      Assert.True(Directory.Exists(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "SyreZaProjectCenter")))
      Assert.Empty(s.Messages)
      Assert.Equal({"frmChooseLicense", "frmReleaseNotes"}, s.Shown.ToArray())
    End Using
  End Sub

  ''' <summary>The Professional step of A1, begun behind the licence check: with no user in
  ''' tblUsers, MakeSureSingleLicenseExists asks for the first user and logs him in as the owner.</summary>
  <Fact>
  Public Sub A1_ProfessionalEditionCreatesTheFirstUserAsOwner()
    Using s As New AddinSession()
      Try
        OutlookPCAddIn.ModHelper.gbIsProfessionalVersion = True
        s.Answer(Of OutlookPCAddIn.frmCreateUser)(
          Sub(f)
            f.txtUserID.Text = "ann"
            f.txtUserName.Text = "Ann Lee"
            f.txtUserEmail.Text = "ann@example.com"
            f.txtPWD.Text = "secret"
            f.txtConfirmPWD.Text = "secret"
            f.OK_Button.PerformClick()
          End Sub)
        Call New OutlookPCAddIn.CHelper().MakeSureSingleLicenseExists()
        Assert.Equal("ann|Ann Lee|secret|1", s.Scalar("SELECT UserID || '|' || UserName || '|' || UserPWD || '|' || IsDBOwner FROM tblUsers"))
        Assert.Equal("ann", OutlookPCAddIn.My.Settings.ProUserID)
        Assert.True(OutlookPCAddIn.ModHelper.gbIsDBOwner)
        Assert.Equal("Ann Lee", OutlookPCAddIn.ModHelper.gsUserName)
      Finally
        OutlookPCAddIn.ModHelper.gbIsProfessionalVersion = False
        OutlookPCAddIn.ModHelper.gbIsDBOwner = False
        OutlookPCAddIn.ModHelper.gsUserName = ""
        OutlookPCAddIn.My.Settings.ProUserID = ""
        OutlookPCAddIn.My.Settings.ProUserPwd = ""
      End Try
    End Using
  End Sub
End Class
