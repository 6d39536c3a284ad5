' Each test opens an AddinSession and, where a reply is needed, a local UpdateSite advertising a
' version. UseProxy then points the session's stored proxy setting at that site, so the add-in's
' update request reaches it. Ribbon clicks start the check, and the assertions read the site's
' request count and the messages the session captured. The add-in's My.Settings values are shared
' between tests, so tests that change CheckForUpdates set it back to 1.
Imports UpdateServer

''' <summary>B7, B8 and the dashboard's daily check: the update check through the add-in's own
''' proxy setting, answered by the local update site.</summary>
Public Class UpdateTests

  ''' <summary>Points the session's proxy setting (tblCode PROXY/SETTINGS) at the given address
  ''' in the form frmConfigureUpdates writes.</summary>
  Private Shared Sub UseProxy(s As AddinSession, address As String)
    ' Opens a separate connection on the session's database file and writes the setting directly,
    ' without going through the add-in's dialog.
    Using conn As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & s.DatabaseFile)
      conn.Open()
      Using cmd As New Mono.Data.Sqlite.SqliteCommand("UPDATE tblCode SET strValue = @v WHERE CodeID = 'PROXY' AND SystemID = 'SETTINGS'", conn)
        ' The value uses the same key=value; layout that the B8 test reads back after
        ' frmConfigureUpdates saves, so the add-in parses both the same way.
        cmd.Parameters.AddWithValue("@v", "UseProxy=1;UserID=;Pwd=;Domain=;Address=" & address & ";")
        ' Expecting exactly one row catches a database with no PROXY/SETTINGS row, where the
        ' UPDATE would otherwise change nothing without any error.
        Assert.Equal(1, cmd.ExecuteNonQuery())
      End Using
    End Using
  End Sub

  <Fact>
  Public Sub B7_NewerVersionOffersTheDownload()
    Using s As New AddinSession(), site As New UpdateSite("9.0.0.0")
      UseProxy(s, site.ProxyAddress)
      ' The answer is registered before the click, so the update prompt gets No instead of waiting
      ' for a user.
      s.AnswerMessage("An update exists", DialogResult.No)
      s.Click("Check for Updates")
      Assert.Equal(1, site.Requests)
      Assert.Contains(s.Messages, Function(m) m.StartsWith("An update exists for your application"))
    End Using
  End Sub

  <Fact>
  Public Sub B7_SameVersionOrAnEmptyUpdateFileIsTheLatest()
    Using s As New AddinSession(), site As New UpdateSite("3.0.0.0")
      UseProxy(s, site.ProxyAddress)
      s.Click("Check for Updates")
      ' Clearing the version text lets the same site cover the empty-file case, which gives the
      ' same latest-version message and a second request.
      site.VersionText = ""
      s.Click("Check for Updates")
      Assert.Equal(2, site.Requests)
      Assert.Equal({"You are running the latest version of MissingLink Project Center.",
                    "You are running the latest version of MissingLink Project Center."}, s.Messages.ToArray())
    End Using
  End Sub

  <Fact>
  Public Sub B7_SiteDownShowsTheNetworkError()
    Using s As New AddinSession()
      ' The site is started and then disposed only to get an address where nothing is listening,
      ' so the request fails.
      Dim site As New UpdateSite("9.0.0.0")
      Dim address = site.ProxyAddress
      site.Dispose()
      UseProxy(s, address)
      s.Click("Check for Updates")
      Assert.Single(s.Messages)
      Assert.StartsWith("The following error occurred attempting to check for updates", s.Messages(0))
    End Using
  End Sub

  <Fact>
  Public Sub B8_ConfigureUpdatesStoresAndReloadsTheProxySettings()
    Using s As New AddinSession()
      s.Answer(Of OutlookPCAddIn.frmConfigureUpdates)(
        Sub(f)
          f.radManual.Checked = True
          f.chkUseProxy.Checked = True
          f.txtUserID.Text = "sam"
          f.txtPassword.Text = "pw1"
          f.txtDomain.Text = "HARBOUR"
          f.txtAddress.Text = "http://127.0.0.1:9/"
          f.OK_Button.PerformClick()
        End Sub)
      s.Click("Configure Updates")
      ' Choosing manual updates in the dialog stores 2 here.
      Assert.Equal(2, OutlookPCAddIn.My.Settings.CheckForUpdates)
      Assert.Equal("UseProxy=1;UserID=sam;Pwd=pw1;Domain=HARBOUR;Address=http://127.0.0.1:9/;",
                   s.Scalar("SELECT strValue FROM tblCode WHERE CodeID = 'PROXY' AND SystemID = 'SETTINGS'"))
      Dim shown As String = Nothing
      ' The second dialog only reads the reloaded fields and then cancels.
      s.Answer(Of OutlookPCAddIn.frmConfigureUpdates)(
        Sub(f)
          shown = String.Join("|", f.radManual.Checked, f.chkUseProxy.Checked, f.txtUserID.Text, f.txtPassword.Text, f.txtDomain.Text, f.txtAddress.Text)
          f.Cancel_Button.PerformClick()
        End Sub)
      s.Click("Configure Updates")
      Assert.Equal("True|True|sam|pw1|HARBOUR|http://127.0.0.1:9/", shown)
      ' Puts the shared setting back so later tests start from daily checks.
      OutlookPCAddIn.My.Settings.CheckForUpdates = 1
    End Using
  End Sub

  <Fact>
  Public Sub C0_DashboardChecksForUpdatesOnceADay()
    Using s As New AddinSession(), site As New UpdateSite("9.0.0.0")
      UseProxy(s, site.ProxyAddress)
      OutlookPCAddIn.My.Settings.CheckForUpdates = 1
      ' An empty date makes the first dashboard open count as a new day.
      OutlookPCAddIn.My.Settings.CheckForUpdatesDate = ""
      s.AnswerMessage("An update exists", DialogResult.No)
      s.Explorer.Window.Show()
      s.Click("MissingLink Dashboard")
      Assert.Equal(1, site.Requests)
      ' The stored date matches today's MM/dd/yyyy text, so reopening the dashboard on the same
      ' day sends no second request.
      Assert.Equal(Format(Now, "MM/dd/yyyy"), OutlookPCAddIn.My.Settings.CheckForUpdatesDate)
      s.Click("Hide Dashboard")
      s.Click("MissingLink Dashboard")
      Assert.Equal(1, site.Requests)
    End Using
  End Sub
End Class
