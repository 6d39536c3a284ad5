#Region "Imports"

Imports System
Imports System.Collections.Generic
Imports System.Collections
Imports System.Diagnostics
Imports System.Reflection
Imports System.IO
Imports System.IO.File


Imports OutlookPCAddIn.Sample
Imports ObroVik.OL
Imports ObroVik.MSO
Imports System.Windows.Forms
Imports System.Xml.XPath
Imports System.Security.Permissions
Imports VistaDB.Provider
Imports System.Data
Imports System.Reflection.Assembly
Imports System.Net
Imports System.Runtime.InteropServices


#End Region

''' <summary>
''' Main add-in module. Outlook events, command bar buttons and ribbon buttons all lead to handlers
''' here. The handlers file selected items into the VistaDB database, show or hide the dashboard in
''' a folder view, check for updates, and open setup forms that each exist only once.
''' </summary>
<System.Runtime.InteropServices.ProgId("OutlookPCAddIn.AddinModule"), System.Runtime.InteropServices.Guid("E2F2803A-C313-4F30-84C7-DD9BAA6DFB37")> _
Public Class AddinModule

#Region "AddinDesigner added code. Do not change!!!"
  ''' <summary>
  ''' Casts the Add-in Express host object to the Outlook application. AddItems, AddMailItems,
  ''' ShowHelp, ExplorerSelectionChange and the dashboard show/hide code use it to reach Outlook.
  ''' </summary>
  Public ReadOnly Property OutlookApp() As Outlook._Application
    Get
      Return DirectCast(Me.HostApplication, Outlook._Application)
    End Get
  End Property
  ''' <summary>
  ''' Item-event sink. AddinStartupComplete creates it, and every explorer selection change replaces
  ''' it. It is connected to the open inspector's item or to the first selected item, and
  ''' disconnected when an inspector closes.
  ''' </summary>
  Private itemEvents As OutlookItemEventsClass1
  ''' <summary>
  ''' Stays False until AddinStartupComplete has run. This keeps InspectorActivate from using
  ''' itemEvents before it exists.
  ''' </summary>
  Private canConnect As Boolean

#End Region
#Region " Public Variables/Properties"
  ''' <summary>
  ''' Holds the one project status form. ShowProjectStatus creates it only while the field is
  ''' Nothing; otherwise it brings the existing form to the front.
  ''' </summary>
  Public Property ProjectStatusForm() As frmProjectStatusMaintenance
    Get
      Return m_ProjectStatusForm
    End Get
    Set(ByVal value As frmProjectStatusMaintenance)
      m_ProjectStatusForm = value
    End Set
  End Property
  Private m_ProjectStatusForm As frmProjectStatusMaintenance
  ''' <summary>
  ''' Holds the one predefined tasks form. ShowPredefinedTasks uses the same create-once rule as
  ''' ShowProjectStatus.
  ''' </summary>
  Public Property PredefinedTasksForm() As frmPredefinedTasks
    Get
      Return m_PredefinedTaskForm
    End Get
    Set(ByVal value As frmPredefinedTasks)
      m_PredefinedTaskForm = value
    End Set
  End Property
  Private m_PredefinedTaskForm As frmPredefinedTasks
  ''' <summary>
  ''' Holds the one user maintenance form. ShowUsers sets it through the running module instance and
  ''' reuses it while it is not Nothing.
  ''' </summary>
  Public Property UsersForm() As frmUserMaintenance
    Get
      Return m_UsersForm
    End Get
    Set(ByVal value As frmUserMaintenance)
      m_UsersForm = value
    End Set
  End Property
  Private m_UsersForm As frmUserMaintenance

  ''' <summary>
  ''' Holds at most one frmReports. ShowReports adds it when the collection is empty and otherwise
  ''' reuses item 1, because Visual Basic collections are indexed from 1.
  ''' </summary>
  Public Property ReportCollection() As Collection
    Get
      Return m_reportcollection
    End Get
    Set(ByVal value As Collection)
      m_reportcollection = value
    End Set
  End Property
  Private m_reportcollection As New Microsoft.VisualBasic.Collection
  ''' <summary>
  ''' Same single-instance rule as ReportCollection, for the time entry categories form that
  ''' ShowTimeCategories opens.
  ''' </summary>
  Public Property TimeCategoriesCollection() As Collection
    Get
      Return m_timeCollection
    End Get
    Set(ByVal value As Collection)
      m_timeCollection = value
    End Set
  End Property
  Private m_timeCollection As New Microsoft.VisualBasic.Collection
  ''' <summary>
  ''' Same single-instance rule for the tag form that ShowTags opens.
  ''' </summary>
  Public Property TagCollection() As Collection
    Get
      Return m_tagCollection
    End Get
    Set(ByVal value As Collection)
      m_tagCollection = value
    End Set
  End Property
  Private m_tagCollection As New Microsoft.VisualBasic.Collection
  ''' <summary>
  ''' Same single-instance rule for the find form that ShowFind opens.
  ''' </summary>
  Public Property FindCollection() As Collection
    Get
      Return m_findCollection
    End Get
    Set(ByVal value As Collection)
      m_findCollection = value
    End Set
  End Property
  Private m_findCollection As New Microsoft.VisualBasic.Collection
  Public Property ProjectForms() As Collection
    Get
      Return m_Projects
    End Get
    Set(ByVal value As Collection)
      m_Projects = value
    End Set
  End Property
  Private m_Projects As New Microsoft.VisualBasic.Collection
  Public Property AppointmentForms() As Collection
    Get
      Return m_AppointmentForms
    End Get
    Set(ByVal value As Collection)
      m_AppointmentForms = value
    End Set
  End Property
  Private m_AppointmentForms As New Microsoft.VisualBasic.Collection
  Public Property FileForms() As Collection
    Get
      Return m_FileForms
    End Get
    Set(ByVal value As Collection)
      m_FileForms = value
    End Set
  End Property
  Private m_FileForms As New Microsoft.VisualBasic.Collection
  Public Property TaskForms() As Collection
    Get
      Return m_TaskForms
    End Get
    Set(ByVal value As Collection)
      m_TaskForms = value
    End Set
  End Property
  Private m_TaskForms As New Microsoft.VisualBasic.Collection
  Public Property EmailForms() As Collection
    Get
      Return m_EmailForms
    End Get
    Set(ByVal value As Collection)
      m_EmailForms = value
    End Set
  End Property
  Private m_EmailForms As New Microsoft.VisualBasic.Collection

  Public Property ContactForms() As Collection
    Get
      Return m_ContactForms
    End Get
    Set(ByVal value As Collection)
      m_ContactForms = value
    End Set
  End Property
  Private m_ContactForms As New Microsoft.VisualBasic.Collection


  ''' <summary>
  ''' The constructor fills this before InitializeComponent runs, so the property is never Nothing
  ''' after construction unless something sets it so.
  ''' </summary>
  Public Property OverviewForm() As frmProjectOverview
    Get
      Return _Form
    End Get
    Set(ByVal value As frmProjectOverview)
      _Form = value
    End Set
  End Property
  Private _Form As frmProjectOverview

  ''' <summary>
  ''' True only while the AddItems loop is storing items. It is exposed through bAddingFromToolbar
  ''' so other code can tell that filing came from the add-in's own command.
  ''' </summary>
  Private mb_AddingFromToolbar As Boolean
  Public Property bAddingFromToolbar() As Boolean
    Get
      Return mb_AddingFromToolbar
    End Get
    Set(ByVal value As Boolean)
      mb_AddingFromToolbar = value
    End Set
  End Property

#End Region

#Region "Plugin Events"

  ''' <summary>
  ''' Runs once Outlook has finished loading the add-in. Outlook 2000 reports a host version
  ''' starting with "9.", and there the user gets a warning first. After that the item-event sink is
  ''' created and canConnect opens the gate for InspectorActivate, and the mail-folder pane gets the
  ''' project of the folder Outlook starts in.
  ''' </summary>
  Private Sub AddinModule_AddinStartupComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.AddinStartupComplete
    If HostVersion.IndexOf("9.") = 0 Then
      MsgBox("We don't recommend using the 'ADXOutlookItemEvents' class in Microsoft Outlook 2000." & vbCrLf & "Outlook 2000 can hang in the background.", MsgBoxStyle.OkOnly, AddinName)
    End If
    itemEvents = New OutlookItemEventsClass1(Me)
    canConnect = True
    ' The explorer's first folder raises no FolderSwitch, so the mail-folder pane is pointed at it here.
    If Not (OutlookApp.ActiveExplorer() Is Nothing) Then adxOutlookEvents_ExplorerFolderSwitch(Me, OutlookApp.ActiveExplorer())
  End Sub

  ''' <summary>
  ''' Disposes the item-event sink at shutdown, if startup ever created it.
  ''' </summary>
  Private Sub AddinModule_AddinBeginShutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.AddinBeginShutdown
    If Not (itemEvents Is Nothing) Then _
        itemEvents.Dispose()
  End Sub

  ''' <summary>
  ''' Points the mail-folder pane (the third forms item, frmEmailProjectView) at the folder now
  ''' shown and loads the project linked to it, or the blank unlinked state when none is.
  ''' </summary>
  Private Sub adxOutlookEvents_ExplorerFolderSwitch(ByVal sender As System.Object, ByVal explorer As Object) Handles adxOutlookEvents.ExplorerFolderSwitch

    Dim oMailForm As frmEmailProjectView = Nothing

    Try
      If AdxOlFormsManager1.Items(2).FormInstanceCount > 0 Then
        oMailForm = TryCast(AdxOlFormsManager1.Items(2).FormInstances(0), frmEmailProjectView)
        oMailForm.sOutlookEmailFolderID = explorer.CurrentFolder.EntryID
        oMailForm.iProjectID = New CProject().FindProjectByFolderID(oMailForm.sOutlookEmailFolderID)
        oMailForm.LoadProjectData()
      End If
    Catch ex As Exception
      Dim sTrace As String = ""
      Try
        sTrace = ex.StackTrace
      Catch x As Exception
        sTrace = "Unable to get stack trace."
      End Try
      MsgBox("The following error occurred initializing the plug-in: " & ex.Message & vbCrLf & "StackTrace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")
      Exit Sub
    End Try
  End Sub

  ''' <summary>
  ''' Connects the sink to the item of the inspector being activated. Nothing happens before startup
  ''' has completed, or while the sink reports that it is closing.
  ''' </summary>
  Private Sub adxOutlookEvents_InspectorActivate(ByVal sender As Object, ByVal inspector As Object, ByVal folderName As String) Handles adxOutlookEvents.InspectorActivate
    If canConnect AndAlso Not itemEvents.IsClosing Then
      itemEvents.ConnectTo(inspector.CurrentItem, True)
    End If
  End Sub

  ''' <summary>
  ''' Drops the sink's current item connection when an inspector closes. A later activation or
  ''' selection change connects it again.
  ''' </summary>
  Private Sub adxOutlookEvents_InspectorClose(ByVal sender As Object, ByVal inspector As Object, ByVal folderName As String) Handles adxOutlookEvents.InspectorClose
    If Not (itemEvents Is Nothing) Then _
        itemEvents.RemoveConnection()
  End Sub

  ''' <summary>
  ''' Drops the sink's current item connection when an explorer closes, as InspectorClose does for
  ''' inspectors, so no item of that window stays watched. Sub New attaches it with AddHandler.
  ''' </summary>
  Private Sub adxOutlookEvents_ExplorerClose(ByVal sender As Object, ByVal explorer As Object)
    If Not (itemEvents Is Nothing) Then _
        itemEvents.RemoveConnection()
  End Sub
#End Region

  ''' <summary>
  ''' Turns on visual styles, creates the overview form, and builds the designer components. The
  ''' ExplorerClose handler is attached at runtime instead of through a Handles clause.
  ''' </summary>
  Public Sub New()
    MyBase.new()
    ' Windows Forms
    System.Windows.Forms.Application.EnableVisualStyles()
    'new object is now made from a class
    'we already have a frmProjectOverview class
    'now a frmProjectOverview object
    _Form = New frmProjectOverview
    InitializeComponent()
    AddHandler adxOutlookEvents.ExplorerClose, AddressOf adxOutlookEvents_ExplorerClose
  End Sub
  ''' <summary>
  ''' Migrates the old LicenseInfo.sdf in the common application data folder to a .vdb4 database
  ''' next to it, showing progress in an frmShowUpdates window. It returns True only when the .sdf
  ''' existed and the migration finished. If there is no file it returns False. On an exception it
  ''' shows a message, and Exit Function returns the default False.
  ''' </summary>
  Private Function ConvertLicenseInfo() As Boolean
    Dim bConverted As Boolean
    Dim sLicenseInfo As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\OutlookProjectCenter\LicenseInfo.sdf"
    Dim sLicenseInfoVDB As String = sLicenseInfo

    Try
      bConverted = False
      If File.Exists(sLicenseInfo) Then
        Dim frmShowerUp As frmShowUpdates = New frmShowUpdates
        frmShowerUp.Show()
        frmShowerUp.Refresh()
        ' Builds the destination name by cutting at ".sdf" and appending ".vdb4". For example,
        ' LicenseInfo.sdf becomes LicenseInfo.vdb4 in the same folder.
        sLicenseInfoVDB = Mid(sLicenseInfoVDB, 1, InStr(sLicenseInfoVDB, ".sdf") - 1) & ".vdb4"

        Dim oMigration As DataMigrationWizard.DataMigrationEngine = Nothing

        oMigration = New DataMigrationWizard.DataMigrationEngine(sLicenseInfo, Nothing, sLicenseInfoVDB, Nothing, 0, False, False)
        oMigration.LoadDatabaseStructure(Nothing)

        ' The three progress-form methods are passed as callbacks, so the migration engine reports
        ' list messages, progress bar updates and status text into the visible window while it
        ' builds the new database.
        oMigration.GenerateDestinationDatabase(AddressOf frmShowerUp.UpdateListOfMessages, AddressOf frmShowerUp.UpdateProgressBar, AddressOf frmShowerUp.UpdateMessage)
        frmShowerUp.Hide()
        frmShowerUp = Nothing

        oMigration = Nothing
        bConverted = True
      End If
    Catch ex As Exception
      Dim sTrace As String = ""
      Try
        sTrace = ex.StackTrace
      Catch x As Exception
        sTrace = "Unable to get stack trace."
      End Try
      MsgBox("The following error has occurred: " & ex.Message & " in ConvertLicenseInfo" & vbCrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")
      Exit Function
    End Try
    Return bConverted
  End Function

  ''' <summary>
  ''' Runs when the add-in loads. It prepares licensing and user login, moves an old connection
  ''' string over to the .vdb4 file type, makes sure the local folders exist, migrates old license
  ''' data, and then points DefaultConnectionString at the database from InitializeUserDB. Any
  ''' failure shows one message and stops the remaining steps.
  ''' </summary>
  Private Sub AddinModule_AddinInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.AddinInitialize
    Dim clsHelper As CHelper
    Dim sLicenseInfo As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\OutlookProjectCenter\LicenseInfo.sdf"
    Try
      Application.EnableVisualStyles()
      clsHelper = New CHelper
      Dim sLicenseKey As String = clsHelper.GetLicenseKey
      ' With no stored key, a 30-day key is fetched and written back, so
      ' CheckToEnableProfessionalVersion always receives a key.
      If sLicenseKey = "" Then
        sLicenseKey = clsHelper.Get30DayLicenseKey()
        clsHelper.WriteLicenseKey(sLicenseKey)
      End If
      clsHelper.CheckToEnableProfessionalVersion(sLicenseKey)
      clsHelper.GetUserLoginInformation()

      Dim sConnectionString As String = My.Settings.DefaultConnectionString

      ' Everything from ".db4" onward is replaced by ".vdb4", and the setting is saved. For
      ' example, "Data Source=proj.db4;Open Mode=X" becomes "Data Source=proj.vdb4", so any text
      ' after the old extension is dropped.
      If InStr(sConnectionString, ".db4") > 0 Then
        'We need to change this file over to vdb4 so get rid of db4
        sConnectionString = Mid(sConnectionString, 1, InStr(sConnectionString, ".db4") - 1)

        sConnectionString = sConnectionString & ".vdb4"

        'save it to the My.Settings object
        My.Settings.DefaultConnectionString = sConnectionString
        My.Settings.Save()

      End If


      ' CreateDirectory does nothing for folders that already exist. The MissingLinkProjectCenter
      ' folder must exist because every Add* method and ItemSend write TmpFile.Out there.
      System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\OutlookProjectCenter\")
      System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\MissingLink\")

      System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\MissingLinkProjectCenter\")
      System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\SyreZaProjectCenter\")
      ' After a successful conversion the .sdf is renamed to .sdf.old. File.Exists then fails on
      ' the next start, so the migration runs only once.
      If (ConvertLicenseInfo()) Then
        File.Move(sLicenseInfo, sLicenseInfo & ".old")
      End If

      ' Replaces the setting with the value returned by InitializeUserDB. Every later
      ' VistaDBConnection in this module opens this string.
      My.Settings("DefaultConnectionString") = clsHelper.InitializeUserDB()
      ' gbIsProfessionalVersion is read here after CheckToEnableProfessionalVersion has run
      ' earlier in this method.
      If (gbIsProfessionalVersion) Then
        clsHelper.MakeSureSingleLicenseExists()
      End If

      ' Release notes are shown modally, so initialization waits until the user closes them.
      If (My.Settings.ShowReleaseNotes) Then
        Dim frmReleaseNote As New frmReleaseNotes
        frmReleaseNote.ShowDialog()
      End If

    Catch ex As Exception
      Dim sTrace As String = ""
      Try
        sTrace = ex.StackTrace
      Catch x As Exception
        sTrace = "Unable to get stack trace."
      End Try
      MsgBox("The following error occurred initializing the plug-in: " & ex.Message & " in AddInInitialize" & vbCrLf & "StackTrace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")
    End Try
  End Sub

  Private Sub AdxCommandBarButton1_Click(ByVal sender As Object) Handles adxAddToProjectCenter.Click
    AddItems()
  End Sub

  ''' <summary>
  ''' Files every item in the active explorer's selection into one project. The user picks the
  ''' project, importance and delete option in frmSelectProject. Each item goes to the Add* method
  ''' for its Outlook type, and the method's True result is counted. Finally one summary message
  ''' reports how many were added and how many were skipped.
  ''' </summary>
  Private Sub AddItems()
    Dim oExplorer As Outlook.Explorer = Nothing
    Dim i As Integer
    Dim oSelectProject As frmSelectProject
    Dim iSkipped As Integer
    Dim iCount As Integer
    Dim oItemsSelected As Outlook.Selection = Nothing
    Dim oItem As Object = Nothing
    Dim iSkippedCount As Integer = 0
    Dim sMessage As String = ""
    Dim ofrmUpdates As frmShowUpdates = Nothing

    Try
      oExplorer = OutlookApp.ActiveExplorer()
      ' With an empty selection no dialog opens; the user only sees the "must select an item"
      ' message.
      If oExplorer.Selection.Count > 0 Then
        oSelectProject = New frmSelectProject
        oSelectProject.bShowDelete = True
        oSelectProject.ShowDialog()
        ' Only an OK result goes on to store anything; cancelling the dialog changes nothing.
        If oSelectProject.DialogResult = DialogResult.OK Then
          ofrmUpdates = New frmShowUpdates
          ofrmUpdates.Text = "Adding items"
          ofrmUpdates.Label1.Text = "Adding items ..."
          ofrmUpdates.Show()
          ofrmUpdates.Refresh()
          mb_AddingFromToolbar = True

          iCount = 0
          Dim oItems As New List(Of Object)
          For i = 1 To oExplorer.Selection.Count
            oItems.Add(oExplorer.Selection.Item(i))
          Next i
          ' Selection is indexed from 1. Note items go to AddNoteItems and are never added to
          ' iCount.
          For i = 1 To oItems.Count
            oItem = oItems(i - 1)
            'Figure out what type of item we have
            'it is mail
            If TypeOf (oItem) Is Outlook.MailItem Then
              ' Only mail honours the delete checkbox. iSkippedCount is passed ByRef so
              ' AddMailItems can count emails already in the database.
              If AddMailItems(oItem, oSelectProject.chkDelete.Checked, oSelectProject.sProjectID, oSelectProject.sImportanceID, iSkippedCount) Then
                iCount = iCount + 1
              End If
            ElseIf TypeOf oItem Is Outlook.ContactItem Then
              If AddContactItems(oItem, oSelectProject.sProjectID, oSelectProject.sImportanceID) Then
                iCount = iCount + 1
              End If
            ElseIf TypeOf oItem Is Outlook.TaskItem Then
              If AddTaskItems(oItem, oSelectProject.sProjectID, oSelectProject.sImportanceID) Then
                iCount = iCount + 1
              End If
            ElseIf TypeOf oItem Is Outlook.NoteItem Then
              AddNoteItems(oItem)
            ElseIf TypeOf oItem Is Outlook.AppointmentItem Then
              If AddAppointmentItems(oItem, oSelectProject.sProjectID, oSelectProject.sImportanceID) Then
                iCount = iCount + 1
              End If
            End If
            ' The progress bar gets the percentage of items handled so far. For example, after
            ' item 3 of 4 it shows (3 / 4) * 100 = 75.
            ofrmUpdates.prgUpdates.Value = (i / oItems.Count) * 100
            ofrmUpdates.prgUpdates.Refresh()

          Next i
          mb_AddingFromToolbar = False
          ofrmUpdates.Close()
          sMessage = "You have successfully added " & iCount.ToString & " items."
          ' AddMailItems returns True for skipped duplicates too, so iCount includes them and is
          ' reduced by iSkippedCount. For example, 5 emails with 2 already stored give "added 3
          ' ... 2 skipped". If all 3 selected emails were stored before, 3 - 3 = 0 and the
          ' skipped-only message is used.
          If iSkippedCount <> 0 Then
            If iCount - iSkippedCount > 0 Then
              sMessage = "You have added " & iCount - iSkippedCount & " items while " & iSkippedCount & " items have been skipped because they already exist in the database."
            Else
              sMessage = "There were " & iSkippedCount & " items skipped because they already exist in the database."
            End If

          End If
          MsgBox(sMessage, MsgBoxStyle.Information, "MissingLink Project Center")
        End If
      Else
        MsgBox("You must select an item to add.", MsgBoxStyle.Information, "MissingLink Project Center")
      End If

    Catch ex As Exception
      mb_AddingFromToolbar = False
      If Not ofrmUpdates Is Nothing Then
        ofrmUpdates.Close()
      End If
      Dim sTrace As String = ""
      Try

        sTrace = ex.StackTrace
      Catch x As Exception
        sTrace = "Unable to get stack trace."
      End Try
      MsgBox("The following error has occurred: " & ex.Message & " Add to Project Center" & vbCrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")
    End Try

  End Sub

  ''' <summary>
  ''' Stores one email, with its attachments as separate file records, in a single transaction. An
  ''' email whose Outlook EntryID is already in tblEmail is not stored: piSkipped goes up by 1 and
  ''' the result is still True. It returns False when an attachment fails or on any exception, and
  ''' the temp .msg file is deleted in every case.
  ''' </summary>
  Private Function AddMailItems(ByVal pMailItem As Outlook.MailItem, ByVal pbDeleteItem As Boolean, ByVal psProjectID As String, ByVal psImportanceID As String, ByRef piSkipped As Integer) As Boolean
    Dim tran As VistaDBTransaction = Nothing
    Dim sTmpFile As String = ""
    Dim bInTransaction As Boolean = False
    Dim bAddEmail As Boolean = True
    Dim sResults As String = ""
    Dim oConn As VistaDB.Provider.VistaDBConnection = Nothing


    Try
      oConn = New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
      oConn.Open()

      ' The duplicate check uses a parameter for EntryID, so the EntryID text goes to the query as
      ' a value, not as part of the SQL.
      sResults = "SELECT EmailID FROM tblEmail WHERE OutlookEmailID = @OutlookEmailID"
      Using cmd As New VistaDBDataAdapter(sResults, oConn)
        cmd.SelectCommand.Parameters.AddWithValue("@OutlookEmailID", pMailItem.EntryID)
        Using dt As New DataTable
          cmd.Fill(dt)
          If dt.Rows.Count > 0 Then
            bAddEmail = False
          End If
        End Using
      End Using
      If bAddEmail Then

        tran = oConn.BeginTransaction()
        bInTransaction = True
        ' All Add* methods and ItemSend share this one temp path. Items are handled one after
        ' another, and each method deletes the file in its Finally block.
        sTmpFile = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\MissingLinkProjectCenter\TmpFile.Out"
        pMailItem.SaveAs(sTmpFile, Outlook.OlSaveAsType.olMSG)

        Dim oEmail As New CEmail

        ' When SentOn equals the fixed date compared here, the current time is stored as the email
        ' date instead.
        If pMailItem.SentOn = CDate("1/1/4501") Then
          oEmail.dEmailDate = Now
        Else
          oEmail.dEmailDate = pMailItem.SentOn
        End If

        oEmail.iProjectID = psProjectID
        ' Concatenating "" turns a Nothing from Outlook into an empty string before it is stored.
        oEmail.sSentTo = Left(pMailItem.To, 1024) & "" 'We can only store 1024 characters in the field so cut it back
        oEmail.sSentFrom = Left(pMailItem.SenderName, 1024) & "" 'We can only store 1024 characters in the field so cut it back
        oEmail.sSubject = pMailItem.Subject & ""
        oEmail.sEmailBody = pMailItem.Body & ""
        oEmail.dDateTransferred = Now
        oEmail.sImportanceID = psImportanceID
        ' The whole message, saved to the temp file in .msg format, is stored through
        ' ConvertItemToByte, so the original email can be rebuilt from the database.
        oEmail.bActualEmail = ConvertItemToByte(sTmpFile, False)
        oEmail.sOutlookEmailID = pMailItem.EntryID
        oEmail.AddNew(oConn)
        ' The new email's iEmailID links the file records to this email. If SaveAttachments fails,
        ' the whole email is rolled back and False is returned.
        If Not SaveAttachments(pMailItem, CInt(psProjectID), psImportanceID, oConn, oEmail.iEmailID) Then
          tran.Rollback()
          AddMailItems = False
          Exit Function
        End If

        ' The item is moved to Deleted Items before Commit. If Commit then throws, the catch block
        ' rolls back while the email stays moved.
        If pbDeleteItem Then
          Dim oInBox As Outlook.MAPIFolder

          oInBox = OutlookApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDeletedItems)
          pMailItem.Move(oInBox)
        End If
        tran.Commit()
        bInTransaction = False

      Else
        piSkipped = piSkipped + 1
      End If
      AddMailItems = True
    Catch ex As Exception
      ' Rollback only runs while a transaction is open. The duplicate path never begins one.
      If bInTransaction Then
        tran.Rollback()
      End If
      Dim sTrace As String = ""
      Try
        sTrace = ex.StackTrace
      Catch x As Exception
        sTrace = "Unable to get stack trace."
      End Try
      MsgBox("The following error occurred: " & ex.Message & " in AddNewRow adding an email with the following subject: " & pMailItem.Subject & vbCrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")
      AddMailItems = False
    Finally
      If Not oConn Is Nothing Then
        oConn.Dispose()
      End If
      If Not sTmpFile = "" Then
        System.IO.File.Delete(sTmpFile)
      End If
    End Try
  End Function
  ''' <summary>
  ''' Saves each attachment of the email as a CFile record, with the attachment's bytes in a detail
  ''' row, on the caller's connection. A Redemption session pairs each Outlook attachment with the
  ''' Redemption attachment that has the same Index. It returns True when every attachment was
  ''' handled and False after showing a message on the first exception.
  ''' </summary>
  Private Function SaveAttachments(ByVal pMailItem As Outlook.MailItem, ByVal piProjectID As Integer, ByVal psImportanceID As String, ByVal pConn As VistaDB.Provider.VistaDBConnection, ByVal piEmailID As Integer) As Boolean
    Dim oAttachments As Outlook.Attachments
    Dim oAttachment As Outlook.Attachment
    Dim sTmpFile As String = ""
    Dim oFile As CFile
    Dim oFileDetail As System.Data.DataRow
    Dim i As Integer
    Dim safeAttach As Global.Redemption.Attachment
    Dim sStore As String
    Dim olSafeItem As Global.Redemption.SafeMailItem
    Dim oSession As Global.Redemption.RDOSession = Nothing

    Try
      If pMailItem.Attachments.Count > 0 Then
        ' The Redemption session is opened only when the email has attachments.
        oSession = Redemption.RedemptionLoader.new_RDOSession()
        oSession.Logon()
        For i = 1 To pMailItem.Attachments.Count
          oAttachment = pMailItem.Attachments.Item(i)
          ' The email is wrapped again in a SafeMailItem for every attachment, and its attachments
          ' are searched for the one whose Index equals the Outlook index i.
          olSafeItem = New Global.Redemption.SafeMailItemClass
          olSafeItem.Item = pMailItem
          For Each safeAttach In olSafeItem.Attachments
            If safeAttach.Index = i Then
              ' Reads the attachment field at this property tag. When it is not empty, the inner
              ' loop ends and this attachment gets no file record, so the rest of this block only
              ' runs when the field is empty.
              sStore = safeAttach.Fields(&H3712001E)
              If Not sStore = "" Then
                Exit For
              End If

              oFile = New CFile
              oFile.iEmailID = piEmailID
              oFile.sImportanceID = psImportanceID
              oFile.iProjectID = piProjectID
              oFile.dDateCreated = Now()
              oFile.sFileName = oAttachment.FileName
              oFile.sLongDesc = "Created from an email with the subject: " & pMailItem.Subject
              ' The file name is reduced to its last part with GetFileName and combined under the
              ' local folder, and the full path is checked against that folder. A name that
              ' resolves outside the folder, or resolves to the folder itself (for example an
              ' empty file name), throws. That fails the whole email.
              Dim sAttachFolder As String = Path.GetFullPath(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\MissingLinkProjectCenter\")
              Dim sAttachPath As String = Path.GetFullPath(Path.Combine(sAttachFolder, Path.GetFileName(oAttachment.FileName)))
              If Not sAttachPath.StartsWith(sAttachFolder, StringComparison.OrdinalIgnoreCase) OrElse sAttachPath.Length = sAttachFolder.Length Then
                Throw New IOException("The attachment file name " & oAttachment.FileName & " is not valid.")
              End If
              sTmpFile = sAttachPath
              ' The attachment is written to disk and read back by ConvertItemToByte. The bytes go
              ' into the FileName column of the detail row, dated with the current time.
              oAttachment.SaveAsFile(sTmpFile)
              oFileDetail = oFile.Details.NewRow
              oFileDetail("DateAdded") = Now
              oFileDetail("ShortDesc") = "Initial creation from email"
              oFileDetail("FileName") = ConvertItemToByte(sTmpFile, False)
              System.IO.File.Delete(sTmpFile)

              oFile.Details.Rows.Add(oFileDetail)
              ' Each attachment record is written through the caller's connection, while
              ' AddMailItems has its transaction open on that same connection.
              oFile.AddNew(pConn)
              Exit For
            End If
          Next
        Next i
      End If

      SaveAttachments = True
    Catch ex As Exception
      SaveAttachments = False
      Dim sTrace As String = ""
      Try
        sTrace = ex.StackTrace
      Catch x As Exception
        sTrace = "Unable to get stack trace."
      End Try
      MsgBox("The following error occurred: " & ex.Message & " in SaveAttachments" & vbCrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")
    Finally
      If Not oSession Is Nothing Then
        oSession.Logoff()
        ReleaseComObject(oSession)
      End If
      If Not sTmpFile = "" Then
        System.IO.File.Delete(sTmpFile)
      End If
    End Try
  End Function
  ''' <summary>
  ''' Stores one contact as a CContact. The record holds its name, company, e-mail address and the
  ''' full .msg bytes, under the chosen project and importance. Unlike AddMailItems, no lookup by
  ''' EntryID is made first. It returns False after showing a message on any exception.
  ''' </summary>
  Private Function AddContactItems(ByVal pContactItem As Outlook.ContactItem, ByVal piProjectID As Integer, ByVal psImportanceID As String) As Boolean
    Dim sTmpFile As String = ""

    Dim bInTransaction As Boolean = False
    Try
      'We want to save this in the database
      sTmpFile = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\MissingLinkProjectCenter\TmpFile.Out"
      pContactItem.SaveAs(sTmpFile, Outlook.OlSaveAsType.olMSG)

      Dim oContact As New CContact

      oContact.sFirstName = pContactItem.FirstName & ""
      oContact.sLastName = pContactItem.LastName & ""
      ' Formatting and parsing again drops the fractions of a second. For example, 10:15:30.742 is
      ' stored as 10:15:30.
      oContact.dDateTransferred = CDate(Format(Now, "yyyy-MM-dd HH:mm:ss"))
      oContact.sImportanceID = psImportanceID
      oContact.iProjectID = piProjectID
      oContact.bContact = ConvertItemToByte(sTmpFile, False)
      oContact.sOutlookContactID = pContactItem.EntryID
      ' Company and e-mail address are cut to their first 250 characters.
      oContact.sCompany = Left(pContactItem.CompanyName, 250)
      oContact.sEmailAddress = Left(pContactItem.Email1Address, 250)
      Using oConn As New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
        oConn.Open()

        oContact.AddNew(oConn)
      End Using

      AddContactItems = True

    Catch ex As Exception
      Dim sTrace As String = ""
      Try
        sTrace = ex.StackTrace
      Catch x As Exception
        sTrace = "Unable to get stack trace."
      End Try
      MsgBox("The following error occurred: " & ex.Message & " in AddNewRow adding an Contact with the following subject: " & pContactItem.FirstName & " " & pContactItem.LastName & vbCrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")
      AddContactItems = False
    Finally
      If Not sTmpFile = "" Then
        System.IO.File.Delete(sTmpFile)
      End If
    End Try
  End Function
  ''' <summary>
  ''' Stores one task as a CTask at the end of the project's task order. The order is read on one
  ''' connection, and the task is written on a second. It returns False after showing a message on
  ''' any exception.
  ''' </summary>
  Private Function AddTaskItems(ByVal pTaskItem As Outlook.TaskItem, ByVal piProjectID As Integer, ByVal psImportanceID As String) As Boolean
    Dim sTmpFile As String = ""
    Dim bInTransaction As Boolean = False
    Dim sSQL As String = ""
    Dim iLastTaskOrder As Integer = 0
    Try
      'We want to save this in the database
      Using oConn As New VistaDBConnection(My.Settings.DefaultConnectionString)
        oConn.Open()

        ' MAX over a project with no tasks gives DBNull. That case leaves iLastTaskOrder at 0, so
        ' the first task of a project gets order 1.
        sSQL = "SELECT MAX(TaskOrder) as TaskOrder FROM tblTask WHERE ProjectID = @ProjectID "
        Using cmd As New VistaDBCommand(sSQL, oConn)
          cmd.Parameters.AddWithValue("@ProjectID", piProjectID)
          Dim dr As VistaDBDataReader = cmd.ExecuteReader
          If dr.Read() AndAlso Not IsDBNull(dr("TaskOrder")) Then
            iLastTaskOrder = dr("TaskOrder")
          End If
        End Using
      End Using
      ' The new task goes right after the highest existing order. For example, existing orders 1,
      ' 2 and 4 give 5.
      iLastTaskOrder = iLastTaskOrder + 1
      sTmpFile = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\MissingLinkProjectCenter\TmpFile.Out"

      pTaskItem.SaveAs(sTmpFile, Outlook.OlSaveAsType.olMSG)

      Dim oTask As New CTask
      oTask.sDateTransferred = Format(Now, "yyyy-MM-dd HH:mm:ss")
      oTask.sImportanceID = psImportanceID
      oTask.iProjectID = piProjectID
      oTask.bTask = ConvertItemToByte(sTmpFile, False)
      oTask.sOutlookTaskID = pTaskItem.EntryID
      oTask.sTaskSummary = pTaskItem.Subject
      oTask.sTaskDesc = pTaskItem.Subject
      oTask.bHasBeenCompleted = pTaskItem.Complete
      oTask.iTaskOrder = iLastTaskOrder
      oTask.dTaskDueDate = pTaskItem.DueDate
      oTask.dTaskStartDate = pTaskItem.StartDate
      ' Body can be Nothing, and then sTaskDetails stays unset. Longer text is cut to 1000
      ' characters; IIf evaluates both of its branches, which is harmless while Body is not
      ' Nothing.
      If Not pTaskItem.Body Is Nothing Then
        oTask.sTaskDetails = IIf(pTaskItem.Body.Length > 1000, Left(pTaskItem.Body, 1000), pTaskItem.Body)
      End If


      Using oConn As New VistaDBConnection(My.Settings.DefaultConnectionString)
        oConn.Open()

        oTask.AddNew(oConn, 0)
      End Using

      AddTaskItems = True

    Catch ex As Exception
      Dim sTrace As String = ""
      Try
        sTrace = ex.StackTrace
      Catch x As Exception
        sTrace = "Unable to get stack trace."
      End Try
      MsgBox("The following error occurred: " & ex.Message & " in AddNewRow adding an Task with the following subject: " & pTaskItem.Subject & vbCrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")
      AddTaskItems = False
    Finally
      If Not sTmpFile = "" Then
        System.IO.File.Delete(sTmpFile)
      End If
    End Try
  End Function
  ''' <summary>
  ''' Stores one appointment as a CAppointment, with its .msg bytes, its subject and its start and
  ''' end as text. It returns False after showing a message on any exception.
  ''' </summary>
  Private Function AddAppointmentItems(ByVal pAppointmentItem As Outlook.AppointmentItem, ByVal piProjectID As Integer, ByVal psImportanceID As String) As Boolean
    Dim sTmpFile As String = ""

    Dim bInTransaction As Boolean = False
    Try
      'We want to save this in the database
      sTmpFile = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\MissingLinkProjectCenter\TmpFile.Out"
      pAppointmentItem.SaveAs(sTmpFile, Outlook.OlSaveAsType.olMSG)

      Dim oAppointment As New CAppointment
      oAppointment.dDateTransferred = Now
      oAppointment.sImportanceID = psImportanceID
      oAppointment.iProjectID = piProjectID
      oAppointment.bActualAppointment = ConvertItemToByte(sTmpFile, False)

      oAppointment.sOutlookAppointmentID = pAppointmentItem.EntryID
      ' The summary keeps the first 100 characters of the subject. The description is always
      ' stored empty.
      oAppointment.sAppointmentSummary = Left(pAppointmentItem.Subject, 100) & ""
      oAppointment.sAppointmentDesc = ""
      ' Start and end are stored as 24-hour text. For example, 2:30 PM becomes 14:30:00 in the
      ' time part.
      oAppointment.sStartTime = Format(pAppointmentItem.Start, "yyyy-MM-dd HH:mm:ss")
      oAppointment.sEndTime = Format(pAppointmentItem.End, "yyyy-MM-dd HH:mm:ss")
      Using oConn As New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
        oConn.Open()

        oAppointment.AddNew(oConn)
      End Using

      AddAppointmentItems = True
    Catch ex As Exception
      Dim sTrace As String = ""
      Try
        sTrace = ex.StackTrace
      Catch x As Exception
        sTrace = "Unable to get stack trace."
      End Try
      MsgBox("The following error occurred: " & ex.Message & " in AddNewRow adding an Appointment with the following subject: " & pAppointmentItem.Subject & vbCrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")
      AddAppointmentItems = False
    Finally
      If Not sTmpFile = "" Then
        System.IO.File.Delete(sTmpFile)
      End If
    End Try
  End Function
  Private Sub AddNoteItems(ByVal pNoteItem As Outlook.NoteItem)

  End Sub

  Private Sub AdxCommandBarButton2_Click(ByVal sender As Object)
    AddItems()
  End Sub

  Private Sub AdxCommandBarButton3_Click(ByVal sender As Object)
    AddItems()
  End Sub

  Private Sub AdxCommandBarButton6_Click(ByVal sender As Object) Handles adxOPCDashboard.Click
    Showdashboard()
  End Sub

  ''' <summary>
  ''' Shows the dashboard. Only when the folder refresh reports success are the add and show buttons
  ''' disabled and the hide buttons enabled, on both the command bar and the ribbon.
  ''' </summary>
  Private Sub Showdashboard()

    If ShowMissingLinkProjectCenter() Then
      adxAddToProjectCenter.Enabled = False
      ribAddToMissingLink.Enabled = False
      adxHideDashboard.Enabled = True
      ribHideDashboard.Enabled = True
      adxOPCDashboard.Enabled = False
      ribDashboard.Enabled = False

    End If
  End Sub

  ''' <summary>
  ''' Attaches the overview form, the FormClassName of AdxOlFormsCollectionItem1, to whatever folder
  ''' is current. It does this by setting the item's FolderName and refreshing the folder so the
  ''' forms manager builds the view. It returns the refresh result.
  ''' </summary>
  Public Function ShowMissingLinkProjectCenter() As Boolean
    Dim bOK As Boolean = True
    Dim strFolder As String = OutlookUtils.GetFullNameOfCurrentFolder(Me.OutlookApp)
    Me.AdxOlFormsCollectionItem1.FolderName = strFolder
    bOK = OutlookUtils.RefreshCurrentFolder(Me.OutlookApp)
    Return bOK

  End Function

  ''' <summary>
  ''' Removes the dashboard only when an overview form is visible. Any open project form is offered
  ''' a save, its controls and the overview are disposed, the folder binding and the web view
  ''' properties are cleared, and the folder is refreshed. The folder COM object is released in
  ''' Finally, which also runs after the Exit Sub in Catch.
  ''' </summary>
  Public Sub HideMissingLinkProjectCenter()
    If (ADXUtils.ExistsVisibleForm(AdxOlFormsCollectionItem1)) Then
      Dim myFolder As Outlook.MAPIFolder = OutlookUtils.GetCurrentFolder(Me.OutlookApp)

      Try

        Dim oAddinModule As AddinModule = TryCast(ADXAddinModule.CurrentInstance, AddinModule)
        ' Only the first control in the right-hand panel is checked, and it is cast to frmProject.
        ' Unsaved changes are saved only when the user answers Yes.
        If TryCast(oAddinModule.AdxOlFormsManager1.Items(0).FormInstances(0), frmProjectOverview).uiPanel2Container.Controls.Count > 0 Then
          Dim ofrmProject As frmProject = CType(TryCast(oAddinModule.AdxOlFormsManager1.Items(0).FormInstances(0), frmProjectOverview).uiPanel2Container.Controls(0), frmProject)
          If ofrmProject.bDatachanged Then
            If MsgBox("Do you want to save your changes?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "MissingLink Project Center") = MsgBoxResult.Yes Then
              ofrmProject.SaveChanges()
              ofrmProject.bDatachanged = False
            End If

          End If
          TryCast(oAddinModule.AdxOlFormsManager1.Items(0).FormInstances(0), frmProjectOverview).uiPanel2Container.Controls(0).Dispose()
        End If
        ' Clearing the panel and disposing the tree empty the overview before it is disposed.
        TryCast(oAddinModule.AdxOlFormsManager1.Items(0).FormInstances(0), frmProjectOverview).uiPanel2Container.Controls.Clear()

        ' Under Mono, Nodes.Clear raises AfterSelect for each node it moves the selection to (.NET raises
        ' none), which showed the dashboard's "New Project" hint; disposing the tree empties it without that.
        TryCast(oAddinModule.AdxOlFormsManager1.Items(0).FormInstances(0), frmProjectOverview).tvwProject.Dispose()
        DirectCast(TryCast(oAddinModule.AdxOlFormsManager1.Items(0).FormInstances(0), frmProjectOverview), ComponentModel.Component).Dispose()


        ' An empty FolderName stops the forms manager from showing the overview in any folder
        ' until ShowMissingLinkProjectCenter sets it again.
        Me.AdxOlFormsCollectionItem1.FolderName = String.Empty
        OutlookUtils.ClearFolderWebViewProperties(myFolder)

        OutlookUtils.RefreshCurrentFolder(Me.OutlookApp)
      Catch ex As Exception
        Dim sTrace As String = ""
        Try
          sTrace = ex.StackTrace
        Catch x As Exception
          sTrace = "Unable to get stack trace."
        End Try
        MsgBox("The following error has occurred: " & ex.Message & " in HideMissingLinkDashboard" & vbCrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        Exit Sub
      Finally

        If Not (myFolder Is Nothing) Then
          ReleaseComObject(myFolder)
          myFolder = Nothing
        End If
      End Try
    End If

  End Sub

  Private Sub AdxOlFormsManager1_ADXReadingPaneHide(ByVal sender As Object, ByVal args As ObroVik.OL.ReadingPaneHideEventArgs) Handles AdxOlFormsManager1.ADXReadingPaneHide

  End Sub

  ''' <summary>
  ''' Sets up the Outlook version in OutlookUtils when the forms manager starts, before any folder
  ''' helper of that class is used.
  ''' </summary>
  Private Sub adxOlFormsManager1_OnInitialize() Handles AdxOlFormsManager1.OnInitialize
    OutlookUtils.InitOutlookVersion(Me.OutlookApp)
  End Sub

  ''' <summary>
  ''' Runs before Outlook leaves a folder. When the source folder is the web-view folder hosting the
  ''' dashboard, any open project form is offered a save, the panel is cleared, the folder binding
  ''' and web view properties are removed, and the command bar buttons go back to the
  ''' hidden-dashboard state.
  ''' </summary>
  Private Sub adxOlFormsManager1_ADXBeforeFolderSwitchEx(ByVal sender As Object, ByVal args As ObroVik.OL.BeforeFolderSwitchExEventArgs) Handles AdxOlFormsManager1.ADXBeforeFolderSwitchEx
    Try
      ' Switches raised while OutlookUtils reports a refresh in progress are ignored. Both Show
      ' and Hide call RefreshCurrentFolder, and a switch during that refresh must not tear the
      ' dashboard down.
      If Not (OutlookUtils.RefreshCurrentFolderExecuting) Then
        If Not (args.SrcFolder Is Nothing) Then
          Dim strFolder As String = OutlookUtils.GetFullFolderName(args.SrcFolder)
          If ADXUtils.IsADXWebViewUrl(args.SrcFolder) Then
            ' Only a source folder whose full name matches FolderName at position 0, by
            ' Common.IndexOfString, is treated as the dashboard folder.
            If (Common.IndexOfString(strFolder, AdxOlFormsCollectionItem1.FolderName) = 0) Then
              Dim oAddinModule As AddinModule = TryCast(ADXAddinModule.CurrentInstance, AddinModule)
              ' With no overview instance there is no panel to save or clear, but the folder
              ' binding is still removed below.
              If (oAddinModule.AdxOlFormsManager1.Items(0).FormInstanceCount > 0) Then
                If TryCast(oAddinModule.AdxOlFormsManager1.Items(0).FormInstances(0), frmProjectOverview).uiPanel2Container.Controls.Count > 0 Then
                  Dim ofrmProject As frmProject

                  ofrmProject = CType(TryCast(oAddinModule.AdxOlFormsManager1.Items(0).FormInstances(0), frmProjectOverview).uiPanel2Container.Controls(0), frmProject)

                  If ofrmProject.bDatachanged Then
                    If MsgBox("Do you want to save your changes?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "MissingLink Project Center") = MsgBoxResult.Yes Then
                      ofrmProject.SaveChanges()
                      ofrmProject.bDatachanged = False
                    End If

                  End If

                End If
                TryCast(oAddinModule.AdxOlFormsManager1.Items(0).FormInstances(0), frmProjectOverview).uiPanel2Container.Controls.Clear()

              End If
              AdxOlFormsCollectionItem1.FolderName = String.Empty
              OutlookUtils.ClearFolderWebViewProperties(args.SrcFolder)

              Me.adxAddToProjectCenter.Enabled = True
              Me.adxHideDashboard.Enabled = False
              Me.adxOPCDashboard.Enabled = True

              ' Forces a collection and waits for finalizers, so the wrappers left by the cleared
              ' controls are finalized now rather than at some later collection.
              System.GC.Collect()
              System.GC.WaitForPendingFinalizers()

            End If
          End If
        End If
      End If
    Catch ex As Exception
      Dim sTrace As String = ""
      Try
        sTrace = ex.StackTrace
      Catch x As Exception
        sTrace = "Unable to get stack trace."
      End Try
      MsgBox("The following error has occurred: " & ex.Message & " in BeforeFolderSwitch" & vbCrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")
    End Try
  End Sub


  ''' <summary>
  ''' Runs before Outlook sends an item. For mail, it checks the active frmProjectDetail form of the
  ''' second forms item. When the user ticked "add" without choosing a project, the user may cancel
  ''' the send. When a project is chosen, the subject is changed and the mail is saved as .msg to
  ''' the shared temp path. Any exception cancels the send.
  ''' </summary>
  Private Sub adxOutlookEvents_ItemSend(ByVal sender As Object, ByVal e As ObroVik.MSO.ADXOlItemSendEventArgs) Handles adxOutlookEvents.ItemSend
    Dim oAddInModule As AddinModule = Nothing
    Dim bInTrans As Boolean
    Dim oConn As VistaDBConnection = Nothing
    Dim iTaskOrder As Integer
    Dim sTmpFile As String = ""
    Dim sMessage As String = ""
    Dim oMail As Outlook._MailItem = Nothing
    Dim oFDetail As frmProjectDetail

    bInTrans = False
    iTaskOrder = 0
    Dim trans As VistaDBTransaction = Nothing
    Try

      'pass the event to frmProjectDetail if a user is adding a new email
      e.Cancel = False
      ' Items that are not mail, such as meeting requests, give Nothing here and are sent without
      ' any check.
      oMail = TryCast(e.Item, Outlook._MailItem)
      If Not oMail Is Nothing Then
        oAddInModule = TryCast(ADXAddinModule.CurrentInstance, AddinModule)
        If Not oAddInModule Is Nothing Then
          ' Items(1) is AdxOlFormsCollectionItem2, the frmProjectDetail region shown in
          ' inspectors. Without an instance of it, no check is made.
          If oAddInModule.AdxOlFormsManager1.Items(1).FormInstanceCount > 0 Then
            oFDetail = TryCast(oAddInModule.AdxOlFormsManager1.Items(1).GetCurrentForm(EmbeddedFormStates.adxEmbeddedFormStateActiveForm), frmProjectDetail)
            If Not oFDetail Is Nothing Then

              If oFDetail.chkAdd.Checked Then
                If oFDetail.chkAdd.Checked Then
                  ' A project ID of 0 means no project is chosen. Answering No cancels the send so
                  ' the user can pick one; Yes sends without storing.
                  If oFDetail.iProjectID = 0 Then
                    sMessage = "You have selected to add this item to MissingLinkProjectCenter but you have not selected a project."
                    sMessage = sMessage & "If you continue your item will not be stored in MissingLinkProjectCenter. Do you want to continue and "
                    sMessage = sMessage & "disregard your changes?"
                    If MsgBox(sMessage, MsgBoxStyle.YesNo + MsgBoxStyle.Question, "MissingLink Project Center") = MsgBoxResult.No Then
                      e.Cancel = True
                      Exit Sub
                    End If

                  Else

                    oMail.Subject = oMail.Subject & " " 'Put a space at the End

                    sTmpFile = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\MissingLinkProjectCenter\TmpFile.Out"
                    oMail.SaveAs(sTmpFile, Outlook.OlSaveAsType.olMSG)

                  End If
                End If
              End If
            End If
          End If

        End If
      End If

    Catch ex As Exception
      If bInTrans Then
        trans.Rollback()
        oConn.Close()
      End If
      ' Any failure in this handler stops the send rather than letting the mail go out unchecked.
      e.Cancel = True
      Dim sTrace As String = ""
      Try
        sTrace = ex.StackTrace
      Catch x As Exception
        sTrace = "Unable to get stack trace."
      End Try
      MsgBox("The following error occurred: " & vbCrLf & ex.Message & " in Project.SendItem" & vbCrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")
    Finally
      If Not oAddInModule Is Nothing Then
        oAddInModule = Nothing

      End If
      ' The mail COM reference taken from e.Item is released in every path.
      If Not oMail Is Nothing Then
        ReleaseComObject(oMail)
        oMail = Nothing
      End If
    End Try
  End Sub

  Private Sub AdxCommandBarButton2_Click1(ByVal sender As Object) Handles AdxCommandBarButton2.Click
    ShowFind()
  End Sub

  ''' <summary>
  ''' Opens the find form once and reuses it. Later calls only make item 1 of the collection visible
  ''' and bring it forward, so hidden state is kept between uses.
  ''' </summary>
  Private Sub ShowFind()
    Try
      Dim ofrmFind As frmFind
      If m_findCollection.Count = 0 Then
        ofrmFind = New frmFind
        m_findCollection.Add(ofrmFind)
        ofrmFind.Show()
      Else

        ofrmFind = CType(m_findCollection.Item(1), frmFind)
        ofrmFind.Visible = True
        ofrmFind.BringToFront()
      End If
    Catch ex As Exception
      Dim sTrace As String = ""
      Try
        sTrace = ex.StackTrace
      Catch x As Exception
        sTrace = "Unable to get stack trace."
      End Try
      MsgBox("The following error has occurred: " & ex.Message & " in frmMenu.ShowFind" & vbCrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")
      Exit Sub
    End Try
  End Sub

  Private Sub AdxCommandBarButton3_Click1(ByVal sender As Object) Handles AdxCommandBarButton3.Click
    ShowHelp()
  End Sub

  Private Sub adxOPCMainMenu_Help_Click(ByVal sender As System.Object) Handles adxOPCMainMenu_Help.Click
    ShowHelp()

  End Sub
  ''' <summary>
  ''' Opens the compiled help file from the common application data folder, with the Outlook
  ''' application's Parent as the owner.
  ''' </summary>
  Private Sub ShowHelp()
    Dim oAddinModule As AddinModule = AddinModule.CurrentInstance
    Help.ShowHelp(oAddinModule.OutlookApp.Parent, System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\OutlookProjectCenter\MissingLinkProjectCenter.chm")
  End Sub
  Private Sub adxOPCMainMenu_CheckUpdates_Click(ByVal sender As System.Object) Handles adxOPCMainMenu_CheckUpdates.Click
    DoCheckForUpdates()
  End Sub
  ''' <summary>
  ''' Asks UpdateExists and reacts to its result. On UpdateExists the user may open the download
  ''' page in the default browser; on UpToDate a confirmation is shown. UpdateError gets no second
  ''' message here, because UpdateExists has already shown one.
  ''' </summary>
  Private Sub DoCheckForUpdates()
    Dim oUpdateStatus As UpdateExistsStatus

    oUpdateStatus = UpdateExists()
    If oUpdateStatus = UpdateExistsStatus.UpdateExists Then
      If MsgBox("An update exists for your application, do you want to download it now?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "MissingLink Project Center") = MsgBoxResult.Yes Then
        System.Diagnostics.Process.Start("http://www.updates.example/downloadupdate")
      End If
    ElseIf oUpdateStatus = UpdateExistsStatus.UpToDate Then
      MsgBox("You are running the latest version of MissingLink Project Center.", MsgBoxStyle.Information, "MissingLink Project Center")
    End If

  End Sub
  ''' <summary>
  ''' Compares this assembly's four-part version with the version text from the update file on the
  ''' server. Proxy settings stored in tblCode are applied to the request when enabled. It returns
  ''' UpdateExists when the server version is higher and UpToDate when it is not. Any exception,
  ''' including a version string that does not parse, shows a message and returns UpdateError.
  ''' </summary>
  Public Function UpdateExists() As UpdateExistsStatus
    Dim sInfo As String = "http://www.updates.example/Downloads/Update.dat"
    Dim sVersion As String = ""
    Dim iCurrentMajor As Integer
    Dim iNewMajor As Integer
    Dim iCurrentMinor As Integer
    Dim iNewMinor As Integer
    Dim iCurrentMsg As Integer
    Dim iNewMsg As Integer
    Dim iCurrentFixes As Integer
    Dim iNewFixes As Integer
    Dim bConnectThruProxy As Boolean = False
    Dim sUserName As String = ""
    Dim sPassword As String = ""
    Dim sDomain As String = ""
    Dim sProxyServer As String = ""
    Dim sSQL As String = ""
    Dim oConn As VistaDB.Provider.VistaDBConnection = Nothing

    Try

      sVersion = Me.GetType().Assembly.GetName().Version.ToString()

      iCurrentMajor = CInt(Mid(sVersion, 1, InStr(sVersion, ".") - 1))
      sVersion = Mid(sVersion, InStr(sVersion, ".") + 1)
      iCurrentMinor = CInt(Mid(sVersion, 1, InStr(sVersion, ".") - 1))
      sVersion = Mid(sVersion, InStr(sVersion, ".") + 1)
      iCurrentMsg = CInt(Mid(sVersion, 1, InStr(sVersion, ".") - 1))
      sVersion = Mid(sVersion, InStr(sVersion, ".") + 1)
      iCurrentFixes = CInt(sVersion)
      Dim oRequest As WebRequest = WebRequest.Create(sInfo)
      oConn = New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
      oConn.Open()

      ' Proxy settings live in the tblCode row with CodeID PROXY and SystemID SETTINGS; without
      ' that row no proxy is set.
      sSQL = "SELECT CodeID, SystemID, strValue FROM tblCode "
      sSQL = sSQL & " WHERE CodeID = 'PROXY' AND SystemID = 'SETTINGS' "

      Dim cmd As VistaDBDataAdapter = New VistaDBDataAdapter(sSQL, oConn)

      Dim cb As VistaDBCommandBuilder = New VistaDBCommandBuilder(cmd)
      Dim oTable As System.Data.DataTable = New System.Data.DataTable

      cmd.Fill(oTable)
      If oTable.Rows.Count > 0 Then
        sSQL = Fld(oTable.Rows(0)("strValue"), "")
        If InStr(sSQL, ";") > 0 Then
          ' The stored value is cut at fixed character counts and at the next field's name. For
          ' example, "UseProxy=1;UserID=user;Pwd=pw;Domain=dom;Address=S;" gives proxy flag "1",
          ' user "user", password "pw", domain "dom" and server "S".
          sSQL = Mid(sSQL, 10)
          ' Only a "1" in the tenth character turns the proxy on; any other character leaves the
          ' request without one.
          If InStr(Mid(sSQL, 1, 1), "1") > 0 Then
            bConnectThruProxy = True
          Else
            bConnectThruProxy = False
          End If

          sSQL = Mid(sSQL, 3)
          sSQL = Mid(sSQL, 8)
          ' Each field ends where the next field's name starts, so a user name, domain or
          ' password may contain a semicolon.
          sUserName = Mid(sSQL, 1, InStr(sSQL, ";Pwd=") - 1)

          sSQL = Mid(sSQL, (InStr(sSQL, ";Pwd=") + 1))
          sSQL = Mid(sSQL, 5)
          sPassword = Mid(sSQL, 1, InStr(sSQL, ";Domain=") - 1)

          sSQL = Mid(sSQL, (InStr(sSQL, ";Domain=") + 1))
          sSQL = Mid(sSQL, 8)
          sDomain = Mid(sSQL, 1, InStr(sSQL, ";Address=") - 1)

          sSQL = Mid(sSQL, (InStr(sSQL, ";Address=") + 1))

          sSQL = Mid(sSQL, 9)
          ' The last character, the closing ";" in the layout above, is dropped, and what remains
          ' is passed to New Uri. So it must be an absolute URI.
          sProxyServer = Mid(sSQL, 1, Len(sSQL) - 1)

        End If
      End If
      If bConnectThruProxy Then
        Dim oProxy As System.Net.WebProxy = New System.Net.WebProxy
        Dim oCreds As New NetworkCredential(sUserName, sPassword, sDomain)
        oProxy.Address = New Uri(sProxyServer)
        oProxy.Credentials = oCreds
        oRequest.Proxy = oProxy
      End If

      Dim oResponse As WebResponse = oRequest.GetResponse()
      Dim oStream As Stream = oResponse.GetResponseStream()
      Dim oReader As StreamReader = New StreamReader(oStream)

      ' The whole response body is read as the version text. An empty body skips the comparison.
      Dim sVersionNumber As String = oReader.ReadToEnd()
      oReader.Close()

      If Not sVersionNumber = "" Then

        iNewMajor = CInt(Mid(sVersionNumber, 1, InStr(sVersionNumber, ".") - 1))
        sVersionNumber = Mid(sVersionNumber, InStr(sVersionNumber, ".") + 1)
        iNewMinor = CInt(Mid(sVersionNumber, 1, InStr(sVersionNumber, ".") - 1))
        sVersionNumber = Mid(sVersionNumber, InStr(sVersionNumber, ".") + 1)
        iNewMsg = CInt(Mid(sVersionNumber, 1, InStr(sVersionNumber, ".") - 1))
        sVersionNumber = Mid(sVersionNumber, InStr(sVersionNumber, ".") + 1)
        iNewFixes = CInt(sVersionNumber)

        ' Starts from UpToDate and moves to UpdateExists in the first branch whose part is higher
        ' while the earlier parts are not lower.
        UpdateExists = UpdateExistsStatus.UpToDate
        If iNewMajor > iCurrentMajor Then
          UpdateExists = UpdateExistsStatus.UpdateExists
        ElseIf iNewMajor >= iCurrentMajor And iNewMinor > iCurrentMinor Then
          UpdateExists = UpdateExistsStatus.UpdateExists
        ElseIf iNewMajor >= iCurrentMajor And iNewMinor >= iCurrentMinor And iNewMsg > iCurrentMsg Then
          UpdateExists = UpdateExistsStatus.UpdateExists
        ElseIf iNewMajor >= iCurrentMajor And iNewMinor >= iCurrentMinor And iNewMsg >= iCurrentMsg And iNewFixes > iCurrentFixes Then
          UpdateExists = UpdateExistsStatus.UpdateExists
        End If
      End If
    Catch exp As Exception
      MsgBox("The following error occurred attempting to check for updates: " & exp.Message & ", please check that your network connection to the Internet is working.", MsgBoxStyle.Critical, "MissingLink Project Center")
      Return UpdateExistsStatus.UpdateError

    Finally
      If Not oConn Is Nothing Then
        oConn.Dispose()
      End If
    End Try
  End Function
  Private Sub adxOPCMainMenu_LicenseInformation_Click(ByVal sender As System.Object) Handles adxOPCMainMenu_LicenseInformation.Click
    ShowRegistrationDialog()
  End Sub
  ''' <summary>
  ''' Shows the license information dialog modally. Any exception becomes a message.
  ''' </summary>
  Private Sub ShowRegistrationDialog()
    Try

      Dim oRegister As frmLicenseInformation

      oRegister = New frmLicenseInformation
      oRegister.ShowDialog()


    Catch ex As Exception
      Dim sTrace As String = ""
      Try
        sTrace = ex.StackTrace
      Catch x As Exception
        sTrace = "Unable to get stack trace."
      End Try

      MsgBox("The following error has occurred: " & vbCrLf & ex.Message & vbCrLf & " in Menu.LicenseInformation" & vbCrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")
      Exit Sub
    End Try
  End Sub
  Private Sub adxOPCMainMenu_About_Click(ByVal sender As System.Object) Handles adxOPCMainMenu_About.Click
    ShowHelpAbout()
  End Sub
  Private Sub ShowHelpAbout()
    Dim frmabout As New frmAbout
    frmabout.ShowDialog()

  End Sub
  Private Sub adxOPCMainMenu_ConfigureUpdates_Click(ByVal sender As System.Object) Handles adxOPCMainMenu_ConfigureUpdates.Click
    ConfigureUpdates()
  End Sub
  Private Sub ConfigureUpdates()
    Try
      Dim frmConfigUpdates As New frmConfigureUpdates
      frmConfigUpdates.ShowDialog()

    Catch ex As Exception
      Dim sTrace As String = ""
      Try
        sTrace = ex.StackTrace
      Catch x As Exception
        sTrace = "Unable to get stack trace."
      End Try
      MsgBox("The following error has occurred: " & vbCrLf & ex.Message & vbCrLf & " in Menu.ConfigureUpdates" & vbCrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")
      Exit Sub
    End Try

  End Sub

  Private Sub adxHideDashboard_Click(ByVal sender As Object) Handles adxHideDashboard.Click
    HideDashboard()
  End Sub
  ''' <summary>
  ''' Removes the dashboard and then puts both command bar and ribbon buttons back into the state
  ''' where the dashboard can be shown and items added.
  ''' </summary>
  Private Sub HideDashboard()
    HideMissingLinkProjectCenter()
    adxHideDashboard.Enabled = False
    ribHideDashboard.Enabled = False
    adxOPCDashboard.Enabled = True
    ribDashboard.Enabled = True
    adxAddToProjectCenter.Enabled = True
    ribAddToMissingLink.Enabled = True

  End Sub
  ''' <summary>
  ''' Opens the tag form once and reuses item 1 of m_tagCollection on later calls.
  ''' </summary>
  Private Sub ShowTags()
    Try
      Dim ofrmTag As frmTag
      If m_tagCollection.Count = 0 Then
        ofrmTag = New frmTag
        m_tagCollection.Add(ofrmTag)
        ofrmTag.Show()
      Else

        ofrmTag = CType(m_tagCollection.Item(1), frmTag)
        ofrmTag.Visible = True
        ofrmTag.BringToFront()
      End If
    Catch ex As Exception
      Dim sTrace As String = ""
      Try
        sTrace = ex.StackTrace
      Catch x As Exception
        sTrace = "Unable to get stack trace."
      End Try
      MsgBox("The following error has occurred: " & ex.Message & " in frmMenu.ShowTag" & vbCrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")

    End Try
  End Sub
  Private Sub adxMissingLinkMenu_Tags_Click(ByVal sender As System.Object) Handles adxMissingLinkMenu_Tags.Click
    ShowTags()
  End Sub

  ''' <summary>
  ''' Moves the item-event sink to the first item of the new selection. The old connection is
  ''' removed first. A new sink is created and connected only when the current folder's name does
  ''' not contain "Outbox" and at least one item is selected. The explorer and selection COM objects
  ''' are released after use.
  ''' </summary>
  Private Sub adxOutlookEvents_ExplorerSelectionChange(ByVal sender As Object, ByVal explorer As Object) Handles adxOutlookEvents.ExplorerSelectionChange

    Dim oExplorer As Outlook.Explorer = Nothing

    Try
      If Not (itemEvents Is Nothing) Then _
          itemEvents.RemoveConnection()
      oExplorer = Me.OutlookApp.ActiveExplorer
      If Not oExplorer Is Nothing Then
        If InStr(oExplorer.CurrentFolder.Name, "Outbox") = 0 Then
          Dim oSelection As Outlook.Selection = Nothing
          ' Reading Selection can throw. In that case oSelection stays Nothing and nothing is
          ' connected.
          Try
            oSelection = oExplorer.Selection
          Catch ex As Exception
          End Try
          If Not oSelection Is Nothing Then
            If oSelection.Count > 0 Then
              ' A new sink object replaces the previous one on each selection change; only item 1
              ' of a multiple selection is watched.
              If Not (itemEvents Is Nothing) Then _
                  itemEvents.Dispose()
              itemEvents = New OutlookItemEventsClass1(Me)
              itemEvents.ConnectTo(oSelection.Item(1), True)
            End If

            ReleaseComObject(oSelection)
            oSelection = Nothing
          End If

          ReleaseComObject(oExplorer)
          oExplorer = Nothing

        End If
      End If

    Catch ex As Exception
      Dim sTrace As String = ""

      Try
        sTrace = ex.StackTrace
      Catch ex1 As Exception
        sTrace = "Unable to get stack trace."
      End Try

      MsgBox("The following error has occurred: " & ex.Message & " in ExplorerSelectionChange" & vbCrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")

    End Try
  End Sub


  Private Sub AdxCommandBarButton1_Click1(ByVal sender As Object) Handles AdxCommandBarButton1.Click
    ShowTimeCategories()
  End Sub

  Private Sub AdxCommandBarButton4_Click(ByVal sender As Object) Handles AdxCommandBarButton4.Click
    ShowReports()
  End Sub

  Private Sub AdxCommandBarButton5_Click(ByVal sender As Object) Handles AdxCommandBarButton5.Click
    PackDatabase()
  End Sub

  Private Sub AdxCommandBarButton6_Click1(ByVal sender As Object) Handles AdxCommandBarButton6.Click
    AddItems()
  End Sub

  Private Sub adxPredefinedTasks_Click(ByVal sender As Object) Handles adxPredefinedTasks.Click
    ShowPredefinedTasks()
  End Sub

  Private Sub AdxCommandBarButton7_Click(ByVal sender As Object) Handles AdxCommandBarButton7.Click
    ShowProjectStatus()
  End Sub

  Private Sub AdxCommandBarButton8_Click(ByVal sender As Object) Handles AdxCommandBarButton8.Click
    ShowReleaseNotes()
  End Sub

  Private Sub AdxCommandBarButton9_Click(ByVal sender As Object) Handles AdxCommandBarButton9.Click
    ShowUsers()
  End Sub

  ''' <summary>
  ''' Opens the user maintenance form once, through the running module instance, and brings it to
  ''' the front on later calls.
  ''' </summary>
  Private Sub ShowUsers()
    Try

      Dim oAddinModule As AddinModule = AddinModule.CurrentInstance
      If Not oAddinModule.UsersForm Is Nothing Then
        oAddinModule.UsersForm.BringToFront()

      Else
        Dim oUserModule As frmUserMaintenance = New frmUserMaintenance
        oAddinModule.UsersForm = oUserModule
        oUserModule.Show()

      End If
    Catch ex As Exception
      Dim sTrace As String = ""
      Try
        sTrace = ex.StackTrace
      Catch x As Exception
        sTrace = "Unable to get stack trace."
      End Try
      MsgBox("The following error has occurred: " & ex.Message & " in Project.Users" & vbCrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")
    End Try
  End Sub

  Private Sub ribAddToMissingLink_OnClick(ByVal sender As Object, ByVal control As ObroVik.MSO.IRibbonControl, ByVal pressed As Boolean) Handles ribAddToMissingLink.OnClick
    AddItems()
  End Sub

  Private Sub ShowReleaseNotes()
    Dim frmRNotes As New frmReleaseNotes
    frmRNotes.ShowDialog()

  End Sub

  Private Sub ribDatabaseUsers_OnClick(ByVal sender As Object, ByVal control As ObroVik.MSO.IRibbonControl, ByVal pressed As Boolean) Handles ribDatabaseUsers.OnClick
    ShowUsers()
  End Sub

  Private Sub ribReleaseNotes_OnClick(ByVal sender As Object, ByVal control As ObroVik.MSO.IRibbonControl, ByVal pressed As Boolean) Handles ribReleaseNotes.OnClick
    ShowReleaseNotes()
  End Sub

  ''' <summary>
  ''' Shows the predefined tasks form, creating it only while the field is Nothing.
  ''' </summary>
  Private Sub ShowPredefinedTasks()
    If Not m_PredefinedTaskForm Is Nothing Then
      m_PredefinedTaskForm.BringToFront()
    Else
      m_PredefinedTaskForm = New frmPredefinedTasks
      m_PredefinedTaskForm.Show()
    End If

  End Sub

  ''' <summary>
  ''' Shows the project status form, creating it only while the field is Nothing.
  ''' </summary>
  Private Sub ShowProjectStatus()
    If Not m_ProjectStatusForm Is Nothing Then
      m_ProjectStatusForm.BringToFront()
    Else
      m_ProjectStatusForm = New frmProjectStatusMaintenance
      m_ProjectStatusForm.Show()
    End If
  End Sub

  Private Sub ribPredefinedTasks_OnClick(ByVal sender As Object, ByVal control As ObroVik.MSO.IRibbonControl, ByVal pressed As Boolean) Handles ribPredefinedTasks.OnClick
    ShowPredefinedTasks()
  End Sub

  Private Sub ribProjectStatus_OnClick(ByVal sender As Object, ByVal control As ObroVik.MSO.IRibbonControl, ByVal pressed As Boolean) Handles ribProjectStatus.OnClick
    ShowProjectStatus()
  End Sub

  ''' <summary>
  ''' Packs the VistaDB file after the user confirms. Pooled connections are cleared first, so no
  ''' pooled connection keeps the file open during the pack. The file path comes from
  ''' DefaultConnectionString.
  ''' </summary>
  Private Sub PackDatabase()
    Try
      If MsgBox("Are you sure you want to pack the database?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "MissingLink Project Center") = MsgBoxResult.Yes Then

        Using conn As New VistaDBConnection()
          VistaDBConnection.ClearAllPools()
        End Using

        Dim oDDA As VistaDB.DDA.IVistaDBDDA = VistaDB.DDA.VistaDBEngine.Connections.OpenDDA()
        Dim sDB As String = My.Settings.DefaultConnectionString
        ' Mid from character 13 skips the 12 characters of "Data Source=". That is correct only
        ' when this text starts the connection string.
        If InStr(sDB, "Data Source=") > 0 Then
          sDB = Mid(sDB, 13)
        End If
        ' Everything after ".vdb4" is cut off. For example, "Data Source=proj.vdb4;Open
        ' Mode=Shared" becomes "proj.vdb4".
        sDB = Mid(sDB, 1, InStr(sDB, ".vdb4") - 1) & ".vdb4"

        oDDA.PackDatabase(sDB, Nothing, True, Nothing)
        MsgBox("The database has been packed", MsgBoxStyle.Information, "MissingLink Project Center")

      End If
    Catch ex As Exception
      Dim sTrace As String = ""
      Try
        sTrace = ex.StackTrace
      Catch x As Exception
        sTrace = "Unable to get stack trace."
      End Try
      MsgBox("The following error has occurred: " & ex.Message & " in PackDatabase" & vbCrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")
      Exit Sub
    End Try


  End Sub

  Private Sub ribPackDatabase_OnClick(ByVal sender As Object, ByVal control As ObroVik.MSO.IRibbonControl, ByVal pressed As Boolean) Handles ribPackDatabase.OnClick
    PackDatabase()
  End Sub

  ''' <summary>
  ''' Opens the reports form once, through the running module's ReportCollection, and reuses item 1
  ''' on later calls.
  ''' </summary>
  Private Sub ShowReports()
    Try
      Dim oAddinModule As AddinModule = AddinModule.CurrentInstance
      Dim ofrmReport As frmReports
      If oAddinModule.ReportCollection.Count = 0 Then
        ofrmReport = New frmReports
        oAddinModule.ReportCollection.Add(ofrmReport)
        ofrmReport.Show()

      Else

        ofrmReport = oAddinModule.ReportCollection.Item(1)
        ofrmReport.Visible = True
        ofrmReport.BringToFront()
      End If

    Catch ex As Exception
      Dim sTrace As String = ""
      Try
        sTrace = ex.StackTrace
      Catch x As Exception
        sTrace = "Unable to get stack trace."
      End Try
      MsgBox("The following error has occurred: " & ex.Message & " in ShowReportOptions" & vbCrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")
    End Try
  End Sub

  Private Sub ribMissingLinkReports_OnClick(ByVal sender As Object, ByVal control As ObroVik.MSO.IRibbonControl, ByVal pressed As Boolean) Handles ribMissingLinkReports.OnClick
    ShowReports()
  End Sub

  ''' <summary>
  ''' Opens the time entry categories form once and reuses item 1 of m_timeCollection on later
  ''' calls.
  ''' </summary>
  Private Sub ShowTimeCategories()
    Try
      Dim ofrmTimeCategories As frmTimeCategories
      If m_timeCollection.Count = 0 Then
        ofrmTimeCategories = New frmTimeCategories
        m_timeCollection.Add(ofrmTimeCategories)
        ofrmTimeCategories.Show()
      Else

        ofrmTimeCategories = CType(m_timeCollection.Item(1), frmTimeCategories)
        ofrmTimeCategories.Visible = True
        ofrmTimeCategories.BringToFront()
      End If
    Catch ex As Exception
      Dim sTrace As String = ""
      Try
        sTrace = ex.StackTrace
      Catch x As Exception
        sTrace = "Unable to get stack trace."
      End Try
      MsgBox("The following error has occurred: " & ex.Message & " in frmMenu.ShowTimeCategories" & vbCrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")
      Exit Sub
    End Try
  End Sub

  Private Sub ribTimeCategories_OnClick(ByVal sender As Object, ByVal control As ObroVik.MSO.IRibbonControl, ByVal pressed As Boolean) Handles ribTimeCategories.OnClick
    ShowTimeCategories()
  End Sub

  Private Sub ribHideDashboard_OnClick(ByVal sender As Object, ByVal control As ObroVik.MSO.IRibbonControl, ByVal pressed As Boolean) Handles ribHideDashboard.OnClick
    HideDashboard()

  End Sub

  Private Sub ribTags_OnClick(ByVal sender As Object, ByVal control As ObroVik.MSO.IRibbonControl, ByVal pressed As Boolean) Handles ribTags.OnClick
    ShowTags()

  End Sub

  Private Sub ribConfigureUpdates_OnClick(ByVal sender As Object, ByVal control As ObroVik.MSO.IRibbonControl, ByVal pressed As Boolean) Handles ribConfigureUpdates.OnClick
    ConfigureUpdates()

  End Sub

  Private Sub ribHelpAbout_OnClick(ByVal sender As Object, ByVal control As ObroVik.MSO.IRibbonControl, ByVal pressed As Boolean) Handles ribHelpAbout.OnClick
    ShowHelpAbout()

  End Sub

  Private Sub ribRegistrationDialog_OnClick(ByVal sender As Object, ByVal control As ObroVik.MSO.IRibbonControl, ByVal pressed As Boolean) Handles ribRegistrationDialog.OnClick
    ShowRegistrationDialog()

  End Sub

  Private Sub ribCheckForUpdates_OnClick(ByVal sender As Object, ByVal control As ObroVik.MSO.IRibbonControl, ByVal pressed As Boolean) Handles ribCheckForUpdates.OnClick
    DoCheckForUpdates()
  End Sub

  Private Sub ribMissingLinkHelp_OnClick(ByVal sender As Object, ByVal control As ObroVik.MSO.IRibbonControl, ByVal pressed As Boolean) Handles ribMissingLinkHelp.OnClick
    ShowHelp()

  End Sub

  Private Sub ribFindInMissingLink_OnClick(ByVal sender As Object, ByVal control As ObroVik.MSO.IRibbonControl, ByVal pressed As Boolean) Handles ribFindInMissingLink.OnClick
    ShowFind()

  End Sub

  Private Sub ribDashboard_OnClick(ByVal sender As Object, ByVal control As ObroVik.MSO.IRibbonControl, ByVal pressed As Boolean) Handles ribDashboard.OnClick
    Showdashboard()
  End Sub

End Class
