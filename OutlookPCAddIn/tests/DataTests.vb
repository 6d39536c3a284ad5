' Exercises the add-in's licence choice and storage, user-database creation, upgrade and
' migration, packing, Professional login and the refusals raised by forms and data classes, each
' inside an AddinSession. Each test registers answers for modal forms and message boxes before the
' call or ribbon click that shows them, then checks the recorded s.Messages. Files in the data
' folder are saved as bytes beforehand and rewritten in Finally blocks. Login tests share static
' state in ModHelper and My.Settings, which OpenDashboardAsProfessional sets and ResetProfessional
' clears.
Imports System.Reflection
Imports OutlookPCAddIn

''' <summary>A2, A3, A3a, B9, B14, K1-K3 and the database error paths (VistaDB errors 252, 309 and
''' 172): the licence, the user database and its upgrade, login, and the refusals the forms and
''' classes translate. The shared data folder's files that a test changes are put back at its end.</summary>
Public Class DataTests

  <Fact>
  Public Sub A2_NeitherTrialChoiceMakesAKey()
    Using s As New AddinSession()
      Dim helper As New CHelper
      Dim features As New List(Of String)
      ' Both chooser entries, indexes 0 and 1, are tried; the answer is registered on each pass
      ' before the helper calls that show the chooser.
      For Each choice In {0, 1}
        s.Answer(Of frmChooseLicense)(
          Sub(f)
            f.cmbLicense.SelectedIndex = choice
            features.Add(f.TextBox1.Text)
            f.btnOK.PerformClick()
          End Sub)
        ' Whichever entry is picked, the key comes back empty, and writing and checking that empty
        ' key must leave the Professional flag off.
        Dim key = helper.Get30DayLicenseKey()
        helper.WriteLicenseKey(key)
        helper.CheckToEnableProfessionalVersion(key)
        Assert.Equal("", key)
        Assert.False(ModHelper.gbIsProfessionalVersion)
      Next
      ' features(0) holds the text shown while entry 0 was selected, features(1) the text for
      ' entry 1.
      Assert.Contains("Define and Manage Multiple Nested Projects", features(0))
      Assert.Contains("Define and Manage Users and Permissions", features(1))
      Assert.Equal("", helper.GetLicenseKey())
      Assert.Empty(s.Messages)
    End Using
  End Sub

  <Fact>
  Public Sub A3_WithNoSettingTheEmptyDatabaseIsCopiedAndAStoredUpdateApplied()
    Using s As New AddinSession()
      Dim localData = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
      Dim folder = Path.Combine(localData, "OutlookProjectCenter")
      Dim name = Security.Principal.WindowsIdentity.GetCurrent().Name.Replace("\", "-") & ".vdb4"
      Dim userDb = Path.Combine(folder, name)
      ' Deletes the user database and any suffixed backups of it, so InitializeUserDB must start
      ' from a copy of the empty database.
      For Each old In Directory.GetFiles(folder, name & "*")
        File.Delete(old)
      Next
      Dim updates = Path.Combine(AddinSession.DataFolder, "DBUpdates.vdb4")
      Dim shipped = File.ReadAllBytes(updates)
      Dim connection As String
      Try
        ' Adds a stored update numbered 119 that creates a probe table; the copied database is at
        ' version 118, so this is the next update to apply.
        FileScalar(updates, "INSERT INTO tblDBUpdates (VersionID, SQLUpdate) VALUES (119, @p0)", "CREATE TABLE tblA3Probe (ProbeID INT)")
        ' An empty setting selects the path where no database has been configured yet.
        OutlookPCAddIn.My.Settings.DefaultConnectionString = ""
        connection = New CHelper().InitializeUserDB()
      Finally
        ' The shipped update store is rewritten even when InitializeUserDB throws.
        File.WriteAllBytes(updates, shipped)
      End Try
      Assert.Equal("Data Source=" & localData & "\OutlookProjectCenter\" & name, connection)
      Assert.Equal(119, CInt(FileScalar(userDb, "SELECT VersionID FROM tblVersion")))
      ' The probe table's presence in sqlite_master proves the stored SQL statement was executed,
      ' not just the version number raised.
      Assert.Equal(1, CInt(FileScalar(userDb, "SELECT COUNT(*) FROM sqlite_master WHERE name = 'tblA3Probe'")))
      ' Single requires exactly one other file in the folder: the backup taken before upgrading,
      ' named .vdb4 plus ten digits and still at version 118.
      Dim backup = Directory.GetFiles(folder).Single(Function(f) f <> userDb)
      Assert.Matches("\.vdb4\.\d{10}$", backup)
      Assert.Equal(118, CInt(FileScalar(backup, "SELECT VersionID FROM tblVersion")))
      Assert.Empty(s.Messages)
    End Using
  End Sub

  <Fact>
  Public Sub A3_AnOldUserDatabaseSettingIsMigratedToVdb4()
    Using s As New AddinSession()
      ' The session database is renamed to .sdf and the setting pointed at it, so it looks like a
      ' database from the old format.
      Dim old = Path.ChangeExtension(s.DatabaseFile, ".sdf")
      File.Move(s.DatabaseFile, old)
      ' A marker project row shows that the data itself is carried into the new file.
      FileScalar(old, "INSERT INTO tblProject (ProjectShortName) VALUES (@p0)", "Kept")
      OutlookPCAddIn.My.Settings.DefaultConnectionString = "Data Source=" & old
      ' The result and the stored setting must both point back at the session's .vdb4 path.
      Assert.Equal("Data Source=" & s.DatabaseFile, New CHelper().InitializeUserDB())
      Assert.Equal("Data Source=" & s.DatabaseFile, OutlookPCAddIn.My.Settings.DefaultConnectionString)
      Assert.Equal("Kept", s.Scalar("SELECT ProjectShortName FROM tblProject"))
      Assert.Empty(s.Messages)
      File.Delete(old)
    End Using
  End Sub

  <Fact>
  Public Sub A3a_TheOldLicenceStoreIsMigratedAndKeptAsOld()
    ' Opening a missing path creates the SQLite file, so these two statements build an old-format
    ' store from nothing.
    Dim sdf = Path.Combine(AddinSession.DataFolder, "LicenseInfo.sdf")
    Dim store = Path.Combine(AddinSession.DataFolder, "LicenseInfo.vdb4")
    Dim before = File.ReadAllBytes(store)
    Try
      FileScalar(sdf, "CREATE TABLE License (ID INT NOT NULL PRIMARY KEY, License NTEXT)")
      FileScalar(sdf, "INSERT INTO License (ID, License) VALUES (1, @p0)", "OLD-STORE-KEY")
      ' The migration runs while the session starts up: the .sdf is gone and renamed to .old, and
      ' its key is readable.
      Using s As New AddinSession()
        Assert.False(File.Exists(sdf))
        Assert.True(File.Exists(sdf & ".old"))
        Assert.Equal("OLD-STORE-KEY", New CHelper().GetLicenseKey())
        Assert.Empty(s.Messages)
      End Using
    Finally
      ' The licence store is restored and both old-format files are removed even if an assertion
      ' failed.
      File.WriteAllBytes(store, before)
      File.Delete(sdf)
      File.Delete(sdf & ".old")
    End Try
  End Sub

  <Fact>
  Public Sub B9_RegistrationDialogRefusesEnteredKeys()
    Using s As New AddinSession()
      Dim status As String = Nothing
      ' The handler tries two different keys, each refused with its own message, then cancels;
      ' status is read before anything is typed.
      s.AnswerLater(Of frmLicenseInformation)(
        Sub(f)
          status = f.lblLicenseInfo.Text
          f.txtLicense.Text = "ABCDE-FGHIJ-KLMNO-PQRST"
          f.OK_Button.PerformClick()
          f.txtLicense.Text = "A-PROFESSIONAL-EDITION-LICENCE-CODE"
          f.OK_Button.PerformClick()
          f.Cancel_Button.PerformClick()
        End Sub)
      s.Click("Registration Dialog")
      Assert.Equal("Your license key has expired.", status)
      Assert.Equal({"You have entered an invalid key", "You have entered an invalid key"}, s.Messages.ToArray())
      ' Neither refused key may be saved.
      Assert.Equal("", New CHelper().GetLicenseKey())
    End Using
  End Sub

  <Fact>
  Public Sub B14_PackDatabaseCompactsTheFileOnlyWhenConfirmed()
    Using s As New AddinSession()
      ' Writes 500 rows of 4000 random bytes, about 2 MB, then drops them; the freed pages stay in
      ' the file, so its length does not shrink until it is packed.
      s.Scalar("CREATE TABLE tmpPad AS WITH RECURSIVE n(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM n WHERE i < 500) SELECT randomblob(4000) AS b FROM n")
      s.Scalar("DROP TABLE tmpPad")
      Dim size = New FileInfo(s.DatabaseFile).Length
      s.AnswerMessage("Are you sure you want to pack the database?", DialogResult.No)
      s.Click("Pack Database")
      ' Answering No must leave the file length unchanged.
      Assert.Equal(size, New FileInfo(s.DatabaseFile).Length)
      s.AnswerMessage("Are you sure you want to pack the database?", DialogResult.Yes)
      s.Click("Pack Database")
      ' After packing the file must shrink below a quarter of the padded size, with the notice as
      ' the last of three messages.
      Assert.True(New FileInfo(s.DatabaseFile).Length < size \ 4)
      Assert.Equal("The database has been packed", s.Messages.Last())
      Assert.Equal(3, s.Messages.Count)
    End Using
  End Sub

  <Fact>
  Public Sub K1_LoginChecksThePasswordAndStoresTheUser()
    Using s As New AddinSession()
      AddUsers(s)
      Try
        ' The first attempt uses a wrong password and raises exactly one message; the second uses
        ' the right one and logs in.
        OpenDashboardAsProfessional(s,
          Sub(f)
            f.txtUserID.Text = "ann"
            f.txtPWD.Text = "wrong"
            f.OK_Button.PerformClick()
            f.txtPWD.Text = "secret"
            f.OK_Button.PerformClick()
          End Sub)
        Assert.Equal({"You have entered an invalid User ID or Password!"}, s.Messages.Take(1))
        Assert.Equal("ann", OutlookPCAddIn.My.Settings.ProUserID)
        ' The stored password must be non-empty and must not contain the typed text.
        Assert.DoesNotContain("secret", OutlookPCAddIn.My.Settings.ProUserPwd)
        Assert.NotEqual("", OutlookPCAddIn.My.Settings.ProUserPwd)
        Assert.Equal("Ann Lee", ModHelper.gsUserName)
        ' The owner flag and the display name are taken from the user's row.
        Assert.True(ModHelper.gbIsDBOwner)
      Finally
        ResetProfessional()
      End Try
    End Using
  End Sub

  <Fact>
  Public Sub K2_ForgotMyUserIdFillsInTheChosenUser()
    Using s As New AddinSession()
      AddUsers(s)
      Dim listed As List(Of String) = Nothing, filled As String = Nothing
      Try
        OpenDashboardAsProfessional(s,
          Sub(f)
            ' The user list answer is registered inside the login handler, before the link click
            ' that opens the list.
            s.Answer(Of frmListUsers)(
              Sub(l)
                Dim rows = l.grdUsers.GetRows()
                listed = rows.Select(Function(r) CStr(CType(r.DataRow, DataRowView)("UserID"))).ToList()
                ' Selects the second user's row; OK must copy that ID into the login box.
                l.grdUsers.MoveTo(rows.First(Function(r) CType(r.DataRow, DataRowView)("UserID").Equals("bob")))
                l.OK_Button.PerformClick()
              End Sub)
            ClickLink(f.lnkForgotUserID)
            filled = f.txtUserID.Text
            f.Cancel_Button.PerformClick()
          End Sub)
        Assert.Equal({"ann", "bob"}, listed)
        Assert.Equal("bob", filled)
        ' Because login was cancelled, no user ID is stored.
        Assert.Equal("", OutlookPCAddIn.My.Settings.ProUserID)
      Finally
        ResetProfessional()
      End Try
    End Using
  End Sub

  <Fact>
  Public Sub K3_ResetMyPasswordSetsOnlyTheTypedUsersPassword()
    Using s As New AddinSession()
      AddUsers(s)
      ' Only this user gets an e-mail address, so only a reset for this user can be mailed.
      s.Scalar("UPDATE tblUsers SET UserEmail = 'bob@example.com' WHERE UserID = 'bob'")
      Try
        OpenDashboardAsProfessional(s,
          Sub(f)
            ' Three attempts: an unknown ID, a user without an address, and a user with one; each
            ' yields one message, in that order.
            f.txtUserID.Text = "nobody"
            ClickLink(f.lnkForgotPassword)
            f.txtUserID.Text = "ann"
            ClickLink(f.lnkForgotPassword)
            f.txtUserID.Text = "bob"
            ClickLink(f.lnkForgotPassword)
            f.Cancel_Button.PerformClick()
          End Sub)
        Assert.Equal("You must enter a valid User ID before you select the Reset my Password link!", s.Messages(0))
        ' ann has no e-mail address, so the mail cannot go and her password stays.
        Assert.StartsWith("The following error has occurred:", s.Messages(1))
        Assert.Equal("The password for this user has been reset and e-mailed to the user.", s.Messages(2))
        Dim pwd = CStr(s.Scalar("SELECT UserPWD FROM tblUsers WHERE UserID = 'bob'"))
        ' The new password must differ from both listed values.
        Assert.DoesNotContain(pwd, {"bobpw", "!assw0rd"})
        Dim sent = CType(s.Folder(Outlook.OlDefaultFolders.olFolderSentMail).Items(1), Outlook.MailItem)
        Assert.Equal("bob@example.com", sent.To)
        ' The mail goes to the user's address and its body ends with a colon, a space and the new
        ' password.
        Assert.EndsWith(": " & pwd, sent.Body)
        Assert.Equal("secret", s.Scalar("SELECT UserPWD FROM tblUsers WHERE UserID = 'ann'"))
      Finally
        ResetProfessional()
      End Try
    End Using
  End Sub

  <Fact>
  Public Sub Error252_ATagStillInUseIsNotDeleted()
    Using s As New AddinSession()
      ' Project 1 uses the tag, so deleting it in the grid and pressing OK must be refused.
      s.Scalar("INSERT INTO tblTag (TagID, SystemID, CanDelete) VALUES ('Client', 'System', 1)")
      s.Scalar("INSERT INTO tblProjectTag (ProjectID, TagID) VALUES (1, 'Client')")
      s.Click("Tags")
      Dim f = AddinSession.OpenForms(Of frmTag)().Single()
      f.grdDetails.GetRows().First(Function(r) CType(r.DataRow, DataRowView)("TagID").Equals("Client")).Delete()
      f.OK_Button.PerformClick()
      Assert.Equal({"You cannot delete the record with a Tag of ""Client"" because it is currently in use."}, s.Messages.ToArray())
      ' The refused tag row stays in the table and the form stays open.
      Assert.Equal(1, CInt(s.Scalar("SELECT COUNT(*) FROM tblTag WHERE TagID = 'Client'")))
      Assert.True(f.Visible)
    End Using
  End Sub

  <Fact>
  Public Sub Error309_ADuplicateProjectStatusIsNotStored()
    Using s As New AddinSession()
      s.Click("Project Status")
      Dim f = AddinSession.OpenForms(Of frmProjectStatusMaintenance)().Single()
      f.btnAdd.PerformClick()
      ' OPEN already exists with description Open; the save must be refused and leave that
      ' description alone.
      f.txtStatusID.Text = "OPEN"
      f.txtDesc.Text = "Open again"
      f.btnSave.PerformClick()
      f.btnOK.PerformClick()
      Assert.Equal({"You cannot insert a Project Status of ""OPEN"" because it already exists."}, s.Messages.ToArray())
      Assert.Equal("Open", s.Scalar("SELECT Description FROM tblProjectStatus WHERE ProjectStatusID = 'OPEN'"))
      Assert.True(f.Visible)
    End Using
  End Sub

  <Fact>
  Public Sub Error172_ATimeEntryWithoutAValidCategoryIsRefused()
    Using s As New AddinSession()
      ' Both a null category and an unknown one are tried; Update must throw with the same message
      ' each time.
      For Each category In {DBNull.Value, CObj("NOPE")}
        Dim time As New CTime
        time.GetByProject(OutlookPCAddIn.My.Settings.DefaultConnectionString, 1)
        Dim row = time.table.NewRow()
        row!ProjectID = 1
        row!Duration = 2
        row!DateEntered = Now
        row!CategoryID = category
        time.table.Rows.Add(row)
        Assert.Equal("You must select a valid Category!", Assert.ThrowsAny(Of Exception)(Sub() time.Update()).Message)
      Next
      ' Neither refused row may reach the table.
      Assert.Equal(0, CInt(s.Scalar("SELECT COUNT(*) FROM tblProjectTime")))
    End Using
  End Sub

  ''' <summary>Two users: ann (the database owner, password "secret") and bob.</summary>
  Private Shared Sub AddUsers(s As AddinSession)
    ' The passwords are stored as plain text here, which the login form is expected to accept.
    s.Scalar("INSERT INTO tblUsers (UserID, UserName, UserPWD, IsDBOwner) VALUES ('ann', 'Ann Lee', 'secret', 1), ('bob', 'Bob Ray', 'bobpw', 0)")
  End Sub

  ''' <summary>Opens the dashboard in the Professional edition, begun behind the licence check, with
  ''' no stored user, so its load asks for the login, which login answers.</summary>
  Private Shared Sub OpenDashboardAsProfessional(s As AddinSession, login As Action(Of frmLogin))
    ModHelper.gbIsProfessionalVersion = True
    OutlookPCAddIn.My.Settings.ProUserID = ""
    ' Today's date is stored in month/day/year form; ResetProfessional clears it again.
    OutlookPCAddIn.My.Settings.CheckForUpdatesDate = Format(Now, "MM/dd/yyyy")
    s.AnswerLater(Of frmLogin)(login)
    ' The explorer window is shown before the dashboard button is clicked.
    s.Explorer.Window.Show()
    s.Click("MissingLink Dashboard")
  End Sub

  Private Shared Sub ResetProfessional()
    ModHelper.gbIsProfessionalVersion = False
    ModHelper.gbIsDBOwner = False
    ModHelper.gsUserName = ""
    OutlookPCAddIn.My.Settings.ProUserID = ""
    OutlookPCAddIn.My.Settings.ProUserPwd = ""
    OutlookPCAddIn.My.Settings.CheckForUpdatesDate = ""
  End Sub

  ''' <summary>Follows a link label's link as a click on it does.</summary>
  Private Shared Sub ClickLink(link As LinkLabel)
    ' Calls the protected OnLinkClicked with the label's first link, which raises LinkClicked just
    ' as a mouse click does.
    GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).
      Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
  End Sub

  ''' <summary>Runs one statement (values as @p0, @p1, ...) on an SQLite file, creating the file if
  ''' needed, and returns the first column of the first row.</summary>
  Private Shared Function FileScalar(file As String, sql As String, ParamArray values() As Object) As Object
    ' The Using blocks close the connection before returning, so callers can move, delete or
    ' rewrite the file afterwards.
    Using conn As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & file)
      conn.Open()
      Using cmd As New Mono.Data.Sqlite.SqliteCommand(sql, conn)
        ' Parameters are named @p0, @p1 and so on, in the order the values are given.
        For i = 0 To values.Length - 1
          cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        ' Statements that return no rows, such as INSERT or CREATE, give Nothing.
        Return cmd.ExecuteScalar()
      End Using
    End Using
  End Function
End Class
