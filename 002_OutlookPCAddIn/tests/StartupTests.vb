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
End Class
