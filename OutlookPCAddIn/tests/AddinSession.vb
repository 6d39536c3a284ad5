Imports System.Reflection
Imports ObroVik.MSO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helper: starts the Outlook stand-in with a mailbox file and connects the add-in to it the
''' way the host example does (the class found by its ProgId, ConnectToHost), on a fresh copy of
''' the shipped empty database. Modal dialogs and message boxes that the add-in shows are answered
''' by the handlers queued with Answer, else closed with Cancel; every message box text is kept in
''' Messages.
''' </summary>
Public NotInheritable Class AddinSession
  Implements IDisposable

  Public Shared ReadOnly DataFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "OutlookProjectCenter")
  Public Shared ReadOnly MailboxFile As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "Outlook", "example.mailbox"))

  Public ReadOnly Outlook As Outlook.ApplicationClass
  Public ReadOnly Addin As OutlookPCAddIn.AddinModule
  Public ReadOnly DatabaseFile As String
  Public ReadOnly Messages As New List(Of String)
  ''' <summary>The type names of the modal forms shown, in order.</summary>
  Public ReadOnly Shown As New List(Of String)
  Private ReadOnly answers As New List(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))
  Private ReadOnly handled As New HashSet(Of Form)
  Private WithEvents dialogTimer As New Timer With {.Interval = 50}

  ''' <summary>Starts Outlook and the add-in. The first start of the add-in asks for a licence
  ''' (Personal is chosen: the licence library makes no key) and shows the release notes.</summary>
  Public Sub New(Optional mailbox As String = Nothing, Optional answerStartup As Boolean = True)
    DatabaseFile = Path.Combine(Path.GetTempPath(), "opc-" & Guid.NewGuid().ToString("N") & ".vdb4")
    File.Copy(Path.Combine(DataFolder, "Default.vdb4"), DatabaseFile)
    OutlookPCAddIn.My.Settings.DefaultConnectionString = "Data Source=" & DatabaseFile
    OutlookPCAddIn.My.Settings.ShowReleaseNotes = True
    Outlook = Microsoft.Office.Interop.Outlook.OutlookStandIn.Start(If(mailbox, MailboxFile))
    dialogTimer.Start()
    If answerStartup Then
      Answer(Of OutlookPCAddIn.frmChooseLicense)(Sub(f) f.DialogResult = DialogResult.OK)
      Answer(Of OutlookPCAddIn.frmReleaseNotes)(Sub(f) f.Close())
    End If
    Addin = CType(Activator.CreateInstance(FindByProgId("OutlookPCAddIn.AddinModule")), OutlookPCAddIn.AddinModule)
    Addin.ConnectToHost(Outlook)
    Pump()
  End Sub

  Private Shared Function FindByProgId(progId As String) As Type
    Return GetType(OutlookPCAddIn.AddinModule).Assembly.GetTypes().First(
      Function(t) t.GetCustomAttributes(GetType(Runtime.InteropServices.ProgIdAttribute), False).
        Cast(Of Runtime.InteropServices.ProgIdAttribute)().Any(Function(a) a.Value = progId))
  End Function

  ''' <summary>The explorer of the running Outlook stand-in.</summary>
  Public ReadOnly Property Explorer As Microsoft.Office.Interop.Outlook.ExplorerClass
    Get
      Return CType(Outlook.ActiveExplorer(), Microsoft.Office.Interop.Outlook.ExplorerClass)
    End Get
  End Property

  ''' <summary>Queues the answer for the next modal form of type T.</summary>
  Public Sub Answer(Of T As Form)(action As Action(Of T))
    answers.Add(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(
      Function(f) TypeOf f Is T, Sub(f) action(CType(f, T))))
  End Sub

  ''' <summary>Queues the answer for the next message box whose text contains the given part.</summary>
  Public Sub AnswerMessage(textPart As String, result As DialogResult)
    answers.Add(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(
      Function(f) MessageText(f) IsNot Nothing AndAlso MessageText(f).Contains(textPart), Sub(f) f.DialogResult = result))
  End Sub

  Private Shared Function MessageText(f As Form) As String
    Dim fi = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
    Return If(fi Is Nothing, Nothing, CStr(fi.GetValue(f)))
  End Function

  Private Sub dialogTimer_Tick(sender As Object, e As EventArgs) Handles dialogTimer.Tick
    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
      If Not f.Modal OrElse handled.Contains(f) Then Continue For
      handled.Add(f)
      Shown.Add(f.GetType().Name)
      Dim text = MessageText(f)
      If text IsNot Nothing Then Messages.Add(text)
      Dim i = answers.FindIndex(Function(a) a.Key(f))
      If i >= 0 Then
        Dim a = answers(i).Value
        answers.RemoveAt(i)
        a(f)
      Else
        f.DialogResult = If(text Is Nothing, DialogResult.Cancel, DialogResult.OK)
      End If
    Next
  End Sub

  ''' <summary>Lets queued window messages and timers run.</summary>
  Public Shared Sub Pump(Optional times As Integer = 5)
    For i = 1 To times
      Application.DoEvents()
      Threading.Thread.Sleep(10)
    Next
  End Sub

  ''' <summary>Types a value into a cell of the grid as the user does (a drop-down: picks the item);
  ''' row = RowCount is the new-record line.</summary>
  Public Shared Sub TypeCell(grid As Janus.Windows.GridEX.GridEX, row As Integer, key As String, text As String)
    Dim dgv = CType(grid.Controls(0), DataGridView)
    Dim col = dgv.Columns.Cast(Of DataGridViewColumn)().First(Function(c) String.Equals(CType(c.Tag, Janus.Windows.GridEX.GridEXColumn).Key, key, StringComparison.OrdinalIgnoreCase))
    dgv.CurrentCell = dgv.Rows(row).Cells(col.Index)
    dgv.BeginEdit(True)
    If TypeOf dgv.EditingControl Is ComboBox Then
      CType(dgv.EditingControl, ComboBox).SelectedItem = text
    Else
      dgv.EditingControl.Text = text
    End If
    dgv.EndEdit()
    Pump(1)
  End Sub

  ''' <summary>Clicks a cell of a grid as the mouse does: the button-down and -up messages reach the grid's window.</summary>
  Public Shared Sub ClickCell(grid As Janus.Windows.GridEX.GridEX, row As Integer, key As String)
    Dim v = CType(grid.Controls(0), DataGridView)
    Dim r = v.GetCellDisplayRectangle(v.Columns.Cast(Of DataGridViewColumn)().First(Function(c) CType(c.Tag, Janus.Windows.GridEX.GridEXColumn).Key = key).Index, row, False)
    Dim at = New IntPtr((r.Y + r.Height \ 2) << 16 Or (r.X + r.Width \ 2))
    For Each m In {Message.Create(v.Handle, &H201, New IntPtr(1), at), Message.Create(v.Handle, &H202, IntPtr.Zero, at)}
      GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(v, {m})
    Next
    Pump()
  End Sub

  ''' <summary>Types on the keyboard into the focused control of a form (vbTab: Tab, vbCr: Return): each key's down,
  ''' character and up messages go through the message loop's pre-processing to the control's window.</summary>
  Public Shared Sub PressKeys(form As Form, keys As String)
    For Each k In keys
      Dim target = Focused(form)
      For Each msg In {&H100, &H102, &H101} ' WM_KEYDOWN, WM_CHAR, WM_KEYUP
        Dim m = Message.Create(target.Handle, msg, New IntPtr(If(msg = &H102, AscW(k), AscW(Char.ToUpper(k)))), IntPtr.Zero)
        If target.PreProcessControlMessage(m) = PreProcessControlState.MessageProcessed Then Exit For
        GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {m})
      Next
      Pump(1)
    Next
  End Sub

  Private Shared Function Focused(c As Control) As Control
    If c.Focused Then Return c
    Return c.Controls.Cast(Of Control)().Select(Function(child) Focused(child)).FirstOrDefault(Function(f) f IsNot Nothing)
  End Function

  ''' <summary>Clicks the add-in's button or menu item with this caption in the explorer (command
  ''' bar, menu bar, item context menu or ribbon).</summary>
  Public Sub Click(caption As String)
    Dim found = Items(Explorer.CommandBarStrip.Items).Concat(Items(Explorer.MainMenuStrip.Items)).
      Concat(Items(Explorer.ItemContextMenu.Items)).Concat(Items(Explorer.RibbonStrip.Items)).
      First(Function(i) i.Text.Replace("&", "") = caption)
    found.PerformClick()
    Pump()
  End Sub

  ''' <summary>The items of a strip and of all its drop-downs.</summary>
  Public Shared Iterator Function Items(list As ToolStripItemCollection) As IEnumerable(Of ToolStripItem)
    For Each i As ToolStripItem In list
      Yield i
      If TypeOf i Is ToolStripDropDownItem Then
        For Each c In Items(CType(i, ToolStripDropDownItem).DropDownItems)
          Yield c
        Next
      End If
    Next
  End Function

  ''' <summary>Runs a query against the session's database and returns the first column of the
  ''' first row.</summary>
  Public Function Scalar(sql As String) As Object
    Using conn As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & DatabaseFile)
      conn.Open()
      Using cmd As New Mono.Data.Sqlite.SqliteCommand(sql, conn)
        Return cmd.ExecuteScalar()
      End Using
    End Using
  End Function

  ''' <summary>Open forms of type T.</summary>
  Public Shared Function OpenForms(Of T As Form)() As List(Of T)
    Return Application.OpenForms.OfType(Of T)().ToList()
  End Function

  Public Sub Dispose() Implements IDisposable.Dispose
    Try
      Addin.Disconnect()
    Finally
      For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
        f.Dispose()
      Next
      Microsoft.Office.Interop.Outlook.OutlookStandIn.Quit()
      dialogTimer.Stop()
      OutlookPCAddIn.My.Settings.DefaultConnectionString = ""
      ' The disposed forms' drawing objects are finalized now, while no window is drawing:
      ' libgdiplus is not safe against finalizers running beside the UI thread.
      GC.Collect()
      GC.WaitForPendingFinalizers()
    End Try
  End Sub

  ''' <summary>Like Answer, but runs the answer from the form's own message loop, so that it may open further dialogs and message boxes (answered in turn).</summary>
  Public Sub AnswerLater(Of T As Form)(action As Action(Of T))
    Answer(Of T)(Sub(f) f.BeginInvoke(action, f))
  End Sub

  ''' <summary>Opens the dashboard as the program does (explorer window shown, "MissingLink
  ''' Dashboard" clicked; the daily update check and the last selection skipped) and returns the
  ''' forms manager's instance.</summary>
  Public Function OpenDashboard() As OutlookPCAddIn.frmProjectOverview
    OutlookPCAddIn.My.Settings.CheckForUpdatesDate = Format(Now, "MM/dd/yyyy")
    OutlookPCAddIn.My.Settings.SelectedProjectID = ""
    Explorer.Window.Show()
    Pump()
    Click("MissingLink Dashboard")
    Return CType(Addin.AdxOlFormsManager1.Items(0).FormInstances(0), OutlookPCAddIn.frmProjectOverview)
  End Function

  ''' <summary>Opens the dashboard and begins behind the refused licence: enables the tree and the
  ''' toolbar as a valid key would.</summary>
  Public Function OpenDashboardBehindCheck() As OutlookPCAddIn.frmProjectOverview
    Dim d = OpenDashboard()
    d.tvwProject.Enabled = True
    d.ToolStrip1.Enabled = True
    Return d
  End Function

  ''' <summary>Selects a project's node as a click does and returns the project window it opens.</summary>
  Public Shared Function SelectProject(d As OutlookPCAddIn.frmProjectOverview, projectId As Integer) As OutlookPCAddIn.frmProject
    d.tvwProject.SelectedNode = d.tvwProject.Nodes.Find(CStr(projectId), True)(0)
    Pump()
    Return CType(d.uiPanel2Container.Controls(0), OutlookPCAddIn.frmProject)
  End Function

  ''' <summary>Opens the dashboard behind the check and the project's window.</summary>
  Public Function OpenProject(projectId As Integer) As OutlookPCAddIn.frmProject
    Return SelectProject(OpenDashboardBehindCheck(), projectId)
  End Function

  ''' <summary>Files Outlook items into the project as the user does: select them in the explorer,
  ''' "Add to MissingLink", pick the project in frmSelectProject.</summary>
  Public Sub FileItems(projectId As Integer, ParamArray items() As Object)
    Explorer.SelectItems(items)
    Answer(Of OutlookPCAddIn.frmSelectProject)(Sub(f)
                                                 f.tvwProject.SelectedNode = f.tvwProject.Nodes.Find(CStr(projectId), True)(0)
                                                 f.OK_Button.PerformClick()
                                               End Sub)
    Click("Add to MissingLink")
    Assert.Equal("You have successfully added " & items.Length & " items.", Messages.Last())
    Messages.Clear()
  End Sub

  ''' <summary>A default folder of the running Outlook.</summary>
  Public Function Folder(kind As Outlook.OlDefaultFolders) As Outlook.MAPIFolder
    Return Outlook.GetNamespace("MAPI").GetDefaultFolder(kind)
  End Function
End Class
