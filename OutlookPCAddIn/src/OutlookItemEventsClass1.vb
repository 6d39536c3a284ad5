Imports System
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook
Imports Office = Microsoft.Office.Core
Imports System.Data
Imports VistaDB
Imports VistaDB.Provider
Imports OutlookPCAddIn.ModHelper
Imports Janus.Windows.GridEX
Imports Janus.Windows.ExplorerBar
Imports Janus.Windows.CalendarCombo
Imports Janus.Windows.Schedule
Imports System.IO
Imports VistaDB.Diagnostic
Imports System.Text
Imports OutlookPCAddIn.ThreadHelper
Imports ObroVik.MSO

''' <summary>
''' Copies an Outlook item into the VistaDB database when Outlook writes it, then refreshes the
''' project view. Apart from that, only a property change and a coming delete set flags; every other
''' event handler is empty. ProcessWrite takes the item from the active inspector, or the first
''' selected item in the active explorer, and passes it by type to SaveEmailItem, SaveContactItem,
''' SaveTaskItem or SaveApptItem. Each save method saves the Outlook item, finds its row by EntryID
''' inside one transaction, inserts or updates it along with a .msg copy of the item, and replaces
''' its tag links from the detail form. Only the email save requires the form; without a form the
''' other saves update rows that already exist and never create new ones.
''' </summary>
Public Class OutlookItemEventsClass1
    Inherits ADXOutlookItemEvents
    ''' <summary>
    ''' Becomes True once ProcessBeforeDelete fires for this item, and nothing in this class sets it
    ''' back to False.
    ''' </summary>
    Dim mb_FromDelete As Boolean = False
    ''' <summary>
    ''' Set by any property change and cleared at the end of ProcessWrite, so between writes it
    ''' shows whether the item has been edited since the last save.
    ''' </summary>
    Private mb_IsChanged As Boolean = False
    ''' <summary>
    ''' True only while ProcessWrite is running. It is set before the save starts and cleared after
    ''' the save and the COM cleanup, and outside code reads it through IsClosing.
    ''' </summary>
    Private mb_IsClosing As Boolean = False
    ''' <summary>
    ''' Returns to False even when the save fails, because the reset in ProcessWrite comes after the
    ''' Try block and the Catch there does not rethrow.
    ''' </summary>
    ReadOnly Property IsClosing() As Boolean
        Get
            Return mb_IsClosing
        End Get
    End Property

    ''' <summary>
    ''' The module is only handed to the base class. Elsewhere this class reaches the add-in through
    ''' ADXAddinModule.CurrentInstance and does not keep this reference.
    ''' </summary>
    Sub New(ByVal ADXModule As ObroVik.MSO.ADXAddinModule)
        MyBase.New(ADXModule)
    End Sub
    Public Overrides Sub ProcessAttachmentAdd(ByVal Attachment As Object)
    End Sub
    Public Overrides Sub ProcessAttachmentRead(ByVal Attachment As Object)
    End Sub
    Public Overrides Sub ProcessBeforeAttachmentSave(ByVal Attachment As Object, ByVal E As ObroVik.MSO.ADXCancelEventArgs)
    End Sub
    Public Overrides Sub ProcessAfterWrite()
    End Sub
    Public Overrides Sub ProcessBeforeRead()
    End Sub
    Public Overrides Sub ProcessBeforeCheckNames(ByVal E As ObroVik.MSO.ADXCancelEventArgs)
    End Sub
    Public Overrides Sub ProcessClose(ByVal E As ObroVik.MSO.ADXCancelEventArgs)
    End Sub
    Public Overrides Sub ProcessCustomAction(ByVal Action As Object, ByVal Response As Object, ByVal E As ObroVik.MSO.ADXCancelEventArgs)
    End Sub
    Public Overrides Sub ProcessCustomPropertyChange(ByVal Name As String)
    End Sub
    Public Overrides Sub ProcessForward(ByVal Forward As Object, ByVal E As ObroVik.MSO.ADXCancelEventArgs)
    End Sub
    Public Overrides Sub ProcessOpen(ByVal E As ObroVik.MSO.ADXCancelEventArgs)
    End Sub
    ''' <summary>
    ''' Any property name counts. The flag does not record which field changed.
    ''' </summary>
    Public Overrides Sub ProcessPropertyChange(ByVal Name As String)
        mb_IsChanged = True
    End Sub
    Public Overrides Sub ProcessRead()
    End Sub
    Public Overrides Sub ProcessReply(ByVal Response As Object, ByVal E As ObroVik.MSO.ADXCancelEventArgs)
    End Sub
    Public Overrides Sub ProcessReplyAll(ByVal Response As Object, ByVal E As ObroVik.MSO.ADXCancelEventArgs)
    End Sub
    Public Overrides Sub ProcessSend(ByVal E As ObroVik.MSO.ADXCancelEventArgs)
    End Sub
    ''' <summary>
    ''' Runs when Outlook writes the item, and follows a fixed order: pick the source item, send it
    ''' to a save method by type, release COM references, reset the flags, then refresh the project
    ''' view. Errors are shown in a message box and not rethrown, so Outlook's own write goes on
    ''' whatever happens to the database copy.
    ''' </summary>
    Public Overrides Sub ProcessWrite(ByVal E As ObroVik.MSO.ADXCancelEventArgs)
        Dim lContact As Outlook.ContactItem
        Dim lAppt As Outlook.AppointmentItem
        Dim lMail As Outlook.MailItem
        Dim lTask As Outlook.TaskItem

        Dim oInsp As Outlook.Inspector
        Dim oExp As Outlook.Explorer

        Dim oTrans As VistaDBTransaction
        Dim lblnInTrans As Boolean
        Dim lblnExists As Boolean = True
        Dim oSelection As Outlook.Selection = Nothing
        Dim oItem As Object
        Dim lstrFilePath As String
        Dim lstrFileName As String = ""
        Dim lstrPath As String = ""
        Dim lstrAttachmentList As StringBuilder

        lstrPath = ""
        oItem = Nothing
        lblnInTrans = False

        ' Set before the Try so that IsClosing reads True for the whole save, including while an
        ' error message box is open.
        mb_IsClosing = True
        Try
            ' The write is never cancelled here. Storing the database copy is extra work, and a
            ' failure in it does not stop Outlook from saving the item.
            E.Cancel = False
            ' An open inspector means the item is being saved from its own window. Otherwise the
            ' save is treated as coming from the explorer's current selection.
            If Not IsNothing(TryCast(ADXAddinModule.CurrentInstance, AddinModule).OutlookApp.ActiveInspector) Then
                ' CurrentItem is whatever the active inspector shows. When several windows are
                ' open, this may not be the item these events were raised for.
                oItem = CType(CType(ADXAddinModule.CurrentInstance, AddinModule).OutlookApp.ActiveInspector, Outlook._Inspector).CurrentItem

                If Not oItem Is Nothing Then
                    'The code bit determines that an item is open but that is not enough.  When multiple forms are open, the ProcessWrite event
                    'might be raised but it is not the form that contains the code but a different form.  We check to make sure the form type
                    'contains our appointment detail form - maybe only one form is allowed at a time (?) and then get the specific form instance.
                    If TryCast(ADXAddinModule.CurrentInstance, AddinModule).AdxOlFormsManager1.Items(1).FormInstanceCount > 0 Then
                        ' The detail form comes from forms-manager item 1, not from the inspector.
                        ' If there is no current form or it is not a frmProjectDetail, lForm is
                        ' Nothing and the item is skipped.
                        Dim lForm As frmProjectDetail
                        lForm = TryCast(TryCast(ADXAddinModule.CurrentInstance, AddinModule).AdxOlFormsManager1.Items(1).GetCurrentForm(CType(2, ObroVik.OL.EmbeddedFormStates)), frmProjectDetail)
                        If Not lForm Is Nothing Then
                            ' A project ID of 0 stores nothing. For example, a new email written
                            ' with no project picked is saved by Outlook but never reaches
                            ' tblEmail.
                            If lForm.iProjectID <> 0 Then
                                ' Mail can only be stored on this path, because SaveEmailItem
                                ' requires the form.
                                If TypeOf (oItem) Is Outlook.MailItem Then
                                    lMail = CType(oItem, Outlook.MailItem)
                                    SaveEmailItem(CType(lMail, Outlook.MailItem), lForm)
                                ElseIf TypeOf (oItem) Is Outlook.ContactItem Then
                                    lContact = CType(oItem, Outlook.ContactItem)
                                    SaveContactItem(CType(lContact, Outlook.ContactItem), lForm)
                                ElseIf TypeOf (oItem) Is Outlook.TaskItem Then
                                    lTask = CType(oItem, Outlook.TaskItem)
                                    SaveTaskItem(CType(lTask, Outlook.TaskItem), lForm)
                                ElseIf TypeOf (oItem) Is Outlook.AppointmentItem Then
                                    lAppt = CType(oItem, Outlook.AppointmentItem)
                                    SaveApptItem(CType(lAppt, Outlook.AppointmentItem), lForm)
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                'This is the code to add items from windows.
                'Have to make sure we have an explorer in case another type of inspector is active and we save from a non outlook window.
                oExp = TryCast(ADXAddinModule.CurrentInstance, AddinModule).OutlookApp.ActiveExplorer
                ' Reading Selection can throw, for example when oExp is Nothing because there is
                ' no active explorer. The error is swallowed and oSelection stays Nothing, which
                ' skips the rest of this branch.
                Try
                    oSelection = CType(oExp, Outlook._Explorer).Selection
                Catch ex As System.Exception
                    'do nothing
                End Try
                ' While bAddingFromToolbar is set on the add-in module, writes that arrive without
                ' an inspector are ignored here.
                If Not CType(ADXAddinModule.CurrentInstance, AddinModule).bAddingFromToolbar Then
                    If Not oSelection Is Nothing Then
                        If oSelection.Count > 0 Then
                            ' Only the first selected item is considered, even when several are
                            ' selected. The item is read again through ActiveExplorer rather than
                            ' through oSelection.
                            oItem = CType(CType(ADXAddinModule.CurrentInstance, AddinModule).OutlookApp.ActiveExplorer, Outlook._Explorer).Selection.Item(1)
                            ' No form is passed, so these calls only refresh rows that already
                            ' exist for the item's EntryID. Mail items fall through every branch
                            ' and are not stored on this path.
                            If TypeOf (oItem) Is Outlook.ContactItem Then
                                lContact = CType(oItem, Outlook.ContactItem)
                                SaveContactItem(CType(lContact, Outlook.ContactItem))
                            ElseIf TypeOf (oItem) Is Outlook.TaskItem Then
                                lTask = CType(oItem, Outlook.TaskItem)
                                SaveTaskItem(CType(lTask, Outlook.TaskItem))
                            ElseIf TypeOf (oItem) Is Outlook.AppointmentItem Then
                                lAppt = CType(oItem, Outlook.AppointmentItem)
                                SaveApptItem(CType(lAppt, Outlook.AppointmentItem))
                            End If
                        End If
                    End If


                End If
            End If
        Catch ex As System.Exception
            If lblnInTrans Then
                oTrans.Rollback()
            End If
            ' StackTrace is read inside its own Try so that building the message cannot raise a
            ' second exception inside the handler.
            Dim lstrMsg As String = ""
            Try
                lstrMsg = ex.StackTrace
            Catch exstk As System.Exception
                lstrMsg = "Unable to get stack trace."
            End Try

            ' MsgBox is modal, so the write event does not return until the user closes the box.
            MsgBox("The following error occurred: " & ControlChars.CrLf & ex.Message & " in Inspector.ProcessWrite" & ControlChars.CrLf & "Stack trace:" & lstrMsg, vbInformation, "MissingLink Project Center")
        Finally
            ' The typed variables and oItem all point at the same Outlook item. Every reference
            ' this method holds is released here, and each save method also releases the item it
            ' was given in its own Finally.
            If Not lMail Is Nothing Then
                ReleaseComObject(lMail)
                lMail = Nothing
            End If

            If Not lContact Is Nothing Then
                ReleaseComObject(lContact)
                lContact = Nothing
            End If

            If Not lTask Is Nothing Then
                ReleaseComObject(lTask)
                lTask = Nothing
            End If

            If Not lAppt Is Nothing Then
                ReleaseComObject(lAppt)
                lAppt = Nothing
            End If

            If lstrFileName <> "" Then System.IO.File.Delete(lstrFileName)

            If Not oItem Is Nothing Then
                ReleaseComObject(oItem)
                oItem = Nothing
            End If

            If Not oSelection Is Nothing Then
                ReleaseComObject(oSelection)
                oSelection = Nothing
            End If

            ' oExp is only assigned on the explorer path, so on the inspector path it is still
            ' Nothing here and is skipped.
            If Not oExp Is Nothing Then
                ReleaseComObject(oExp)
                oExp = Nothing
            End If
        End Try

        ' These resets sit after the Try block, so they run whether the save worked or failed.
        mb_IsClosing = False
        mb_IsChanged = False

        ' The refresh is kept apart from the save so that a failure while refreshing is swallowed
        ' and cannot show an error after a successful save.
        Try
            Dim lAddin As AddinModule = CType(ADXAddinModule.CurrentInstance, AddinModule)
            ' Forms-manager item 0 is expected to host frmProjectOverview. The refresh only
            ' happens when an instance exists and is visible.
            If lAddin.AdxOlFormsManager1.Items(0).FormInstanceCount > 0 Then
                Dim lForm As frmProjectOverview = TryCast(lAddin.AdxOlFormsManager1.Items(0).FormInstances(0), frmProjectOverview)
                If lForm.Visible Then
                    ' The project view is taken as the first control of uiPanel2Container. If that
                    ' control is not a frmProject, lfrm is Nothing, the RefreshData call throws,
                    ' and the empty Catch absorbs it.
                    Dim lfrm As frmProject = TryCast(lForm.uiPanel2Container.Controls(0), frmProject)
                    lfrm.RefreshData()
                End If
            End If
        Catch ex As System.Exception
            'Not important, just proceed
        End Try
    End Sub
    ''' <summary>
    ''' Only records that a delete is coming. E.Cancel is left as it is, so the delete goes ahead.
    ''' </summary>
    Public Overrides Sub ProcessBeforeDelete(ByVal Item As Object, ByVal E As ObroVik.MSO.ADXCancelEventArgs)
        mb_FromDelete = True
    End Sub
    Public Overrides Sub ProcessAttachmentRemove(ByVal ByValAttachment As Object)
    End Sub
    Public Overrides Sub ProcessBeforeAttachmentAdd(ByVal Attachment As Object, ByVal E As ObroVik.MSO.ADXCancelEventArgs)
    End Sub
    Public Overrides Sub ProcessBeforeAttachmentPreview(ByVal Attachment As Object, ByVal E As ObroVik.MSO.ADXCancelEventArgs)
    End Sub
    Public Overrides Sub ProcessBeforeAttachmentRead(ByVal Attachment As Object, ByVal E As ObroVik.MSO.ADXCancelEventArgs)
    End Sub
    Public Overrides Sub ProcessBeforeAttachmentWriteToTempFile(ByVal Attachment As Object, ByVal E As ObroVik.MSO.ADXCancelEventArgs)
    End Sub
    Public Overrides Sub ProcessUnload()
    End Sub
    Public Overrides Sub ProcessBeforeAutoSave(ByVal E As ObroVik.MSO.ADXCancelEventArgs)
    End Sub


    ''' <summary>
    ''' Stores or refreshes a contact in tblContact, then replaces its tag links, all inside one
    ''' transaction. With a form, rows are matched on EntryID and the form's project, so one Outlook
    ''' contact can have a row for each project. Without a form, the first row found for the EntryID
    ''' is updated, and a contact with no row is not stored.
    ''' </summary>
    Private Sub SaveContactItem(ByVal pContactItem As Outlook.ContactItem, Optional ByVal plForm As frmProjectDetail = Nothing)
        Dim lblnInTransaction As Boolean = False

        Dim lstrSQL As String = ""
        Dim lstrFileName As String
        Dim lblnAdding As Boolean = False
        Dim lrowData As DataRow = Nothing
        Dim lintContactID As Integer
        Dim ldtData As DataTable
        Dim tblAdapter As VistaDBDataAdapter
        Dim cb As VistaDBCommandBuilder
        Dim cmd As VistaDBCommand
        Dim cn As VistaDBConnection
        Dim trn As VistaDBTransaction

        Try
            ' Saving first gives a new contact its EntryID to match on and makes the .msg copy
            ' include the latest edits.
            pContactItem.Save()

            ' Each save opens its own connection from the configured connection string and closes
            ' it after committing.
            cn = New VistaDBConnection(My.Settings.DefaultConnectionString)
            cn.Open()
            trn = cn.BeginTransaction
            lblnInTransaction = True
            lstrSQL = "SELECT ProjectID, ContactID, FirstName, LastName, ContactDesc, ImportanceID, DateTransferred, ActualContact, OutlookContactID,  "
            lstrSQL &= " Company, EmailAddress "
            lstrSQL &= " FROM tblContact WHERE OutlookContactID = @OutlookContactID"
            If Not plForm Is Nothing Then
                If plForm.iProjectID <> 0 Then
                    ' Example: if the contact is stored under project 4 and the form now shows
                    ' project 9, no row matches, so a new row is added for project 9 and the
                    ' project 4 row is left unchanged.
                    lstrSQL &= " AND ProjectID = " & CStr(plForm.iProjectID)
                End If
            End If
            tblAdapter = New VistaDBDataAdapter(lstrSQL, cn)
            tblAdapter.SelectCommand.Transaction = trn
            tblAdapter.SelectCommand.Parameters.AddWithValue("@OutlookContactID", pContactItem.EntryID)
            ' The command builder produces the insert, update and delete commands that Update uses
            ' from this select, so the column list must keep the key column ContactID.
            cb = New VistaDBCommandBuilder(tblAdapter)

            ldtData = New DataTable
            tblAdapter.Fill(ldtData)
            ' Zero rows means this contact has not been stored yet for this match. When there is
            ' also no form, lrowData stays Nothing and the whole write below is skipped.
            If ldtData.Rows.Count = 0 Then
                'Need to add a row to the table. 
                'SelectCommand also acts as insert command in this.
                If Not plForm Is Nothing Then
                    lblnAdding = True
                    lrowData = ldtData.NewRow()
                    ' DateTransferred is only set when the row is inserted, so later saves keep
                    ' the first transfer time.
                    lrowData("DateTransferred") = Now
                End If
            Else
                lblnAdding = False
                lrowData = ldtData.Rows(0)
            End If
            If Not lrowData Is Nothing Then
                ' The same temp path is overwritten on every contact or task save. SaveAs writes
                ' the contact there in .msg format, and the file is read back for the
                ' ActualContact column.
                lstrFileName = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\MissingLinkProjectCenter" & "\TmpFile.Out"
                pContactItem.SaveAs(lstrFileName, Outlook.OlSaveAsType.olMSG)

                If Not plForm Is Nothing Then
                    ' The form's values are written only when a form exists. Without one, the row
                    ' keeps the project, importance and description it already had.
                    lrowData("ContactDesc") = plForm.txtLongFileDesc.Text & ""
                    lrowData("ProjectID") = plForm.iProjectID
                    lrowData("ImportanceID") = plForm.cmbImportance.SelectedValue
                End If
                lrowData("FirstName") = pContactItem.FirstName
                lrowData("LastName") = pContactItem.LastName
                lrowData("ActualContact") = ConvertItemToByte(lstrFileName, False)
                lrowData("OutlookContactID") = pContactItem.EntryID
                ' Company and email address are cut to 250 characters with Left.
                lrowData("Company") = Left(pContactItem.CompanyName, 250)
                lrowData("EmailAddress") = Left(pContactItem.Email1Address, 250)
                ' A row from NewRow is detached until it is added here. A row loaded by Fill is
                ' already in the table, so Update just writes its changed columns.
                If lblnAdding Then
                    ldtData.Rows.Add(lrowData)
                End If
                tblAdapter.Update(ldtData)

                'Get the new link id identity
                lstrSQL = "SELECT @@IDENTITY "
                ' The @@IDENTITY query runs on the same connection and transaction right after the
                ' insert, so it returns the new ContactID. For an existing row the ID is read from
                ' the loaded row, and the command is never executed.
                cmd = New VistaDBCommand(lstrSQL, cn)
                cmd.Transaction = trn
                If lblnAdding Then
                    lintContactID = cmd.ExecuteScalar
                Else
                    lintContactID = lrowData("ContactID")
                End If

                If Not plForm Is Nothing Then
                    ' Tag links are replaced, not merged. Every stored link is marked deleted, one
                    ' row is added per selected tag, and a single Update sends both. Example:
                    ' stored tags 3 and 5 with 5 and 7 selected gives two deletes and two inserts,
                    ' ending with 5 and 7.
                    lstrSQL = "SELECT ContactID, TagID FROM tblContactTag WHERE ContactiD = " & lintContactID.ToString
                    tblAdapter = New VistaDBDataAdapter(lstrSQL, cn)
                    tblAdapter.SelectCommand.Transaction = trn
                    cb = New VistaDBCommandBuilder(tblAdapter)
                    ldtData = New DataTable
                    tblAdapter.Fill(ldtData)
                    ' Delete on a loaded row only marks it as deleted. The row stays in the
                    ' collection until Update runs, so the For Each loop is not disturbed.
                    For Each lrowData In ldtData.Rows
                        lrowData.Delete()
                    Next
                    ' An empty selected-tags list leaves the contact with no tag links at all.
                    For I As Integer = 0 To plForm.lstSelectedTags.Items.Count - 1
                        lrowData = ldtData.NewRow
                        lrowData("ContactID") = lintContactID
                        lrowData("TagID") = plForm.lstSelectedTags.Items(I)
                        ldtData.Rows.Add(lrowData)
                    Next
                    tblAdapter.Update(ldtData)
                End If
                ' The commit comes after the tag update, so the contact row and its tags are
                ' committed together.
                trn.Commit()
                cn.Close()
                lblnInTransaction = False
            Else
                trn.Rollback()
                cn.Close()
                lblnInTransaction = False
            End If


        Catch ex As System.Exception
            ' Rollback undoes everything done since BeginTransaction. The error is then only
            ' reported, not rethrown, so ProcessWrite carries on.
            If lblnInTransaction Then
                trn.Rollback()
            End If

            Dim lstrMsg2 As String = ""
            Try
                lstrMsg2 = ex.StackTrace
            Catch exstk As System.Exception
                lstrMsg2 = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in SaveContactItem" & vbCrLf & "Stack trace:" & lstrMsg2, MsgBoxStyle.Information, "MissingLink Project Center")
        Finally
            ' The contact passed in is released here, whether the save worked or not.
            If Not pContactItem Is Nothing Then
                ReleaseComObject(pContactItem)
                pContactItem = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Stores or refreshes an email in tblEmail by EntryID and replaces its tag links. Unlike the
    ''' other save methods, it requires the form and always writes a row. With no project filter in
    ''' the match, one Outlook email maps to one row, and that row's project is overwritten by
    ''' whatever the form shows now.
    ''' </summary>
    Private Sub SaveEmailItem(ByVal mailItem As Outlook.MailItem, ByVal plForm As frmProjectDetail)
        Dim lblnInTransaction As Boolean = False

        Dim lstrSQL As String = ""
        Dim lstrFileName As String
        Dim lblnAdding As Boolean = False
        Dim lrowData As DataRow
        Dim lintEmailID As Integer
        Dim ldtData As DataTable
        Dim tblAdapter As VistaDBDataAdapter
        Dim cb As VistaDBCommandBuilder
        Dim cmd As VistaDBCommand
        Dim cn As VistaDBConnection
        Dim trn As VistaDBTransaction

        Try
            ' Saving first gives a new message an EntryID and makes the .msg copy match the stored
            ' fields.
            mailItem.Save()


            cn = New VistaDBConnection(My.Settings.DefaultConnectionString)
            cn.Open()
            trn = cn.BeginTransaction
            lblnInTransaction = True
            lstrSQL = "SELECT EmailID, ProjectID, EmailDate, Subject, EmailBody, ImportanceID, ActualEmail, EmailDesc, DateTransferred, SentTo, SentFrom, OutlookEmailID "
            lstrSQL &= " FROM tblEmail WHERE OutlookEmailID = @OutlookEmailID"
            tblAdapter = New VistaDBDataAdapter(lstrSQL, cn)
            tblAdapter.SelectCommand.Transaction = trn
            tblAdapter.SelectCommand.Parameters.AddWithValue("@OutlookEmailID", mailItem.EntryID)
            cb = New VistaDBCommandBuilder(tblAdapter)

            ldtData = New DataTable
            tblAdapter.Fill(ldtData)
            If ldtData.Rows.Count = 0 Then
                'Need to add a row to the table. 
                'SelectCommand also acts as insert command in this.
                lblnAdding = True
                ' Unlike the optional-form saves, a missing row is always created here, since the
                ' form is always present.
                lrowData = ldtData.NewRow()
                lrowData("DateTransferred") = Now
            Else
                lblnAdding = False
                lrowData = ldtData.Rows(0)
            End If

            ' Uses a different temp file name from the contact and task saves. The appointment
            ' save uses this same name.
            lstrFileName = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\MissingLinkProjectCenter" & "\CloseTmpFile.Out"
            mailItem.SaveAs(lstrFileName, Outlook.OlSaveAsType.olMSG)

            ' Outlook reports the sent time of an unsent message as 1/1/4501, so such mail is
            ' dated with the current time instead.
            If CDate(mailItem.SentOn) = "1/1/4501" Then
                lrowData("EmailDate") = Now
            Else
                lrowData("EmailDate") = mailItem.SentOn
            End If
            ' Appending an empty string turns a Nothing property into an empty string before it is
            ' stored.
            lrowData("Subject") = mailItem.Subject & ""
            lrowData("EmailBody") = mailItem.Body & ""
            ' Recipients and sender name are each cut to 1024 characters.
            lrowData("SentTo") = Left(mailItem.To, 1024) & ""
            lrowData("SentFrom") = Left(mailItem.SenderName, 1024) & ""
            lrowData("ProjectID") = plForm.iProjectID
            lrowData("ImportanceID") = plForm.cmbImportance.SelectedValue
            lrowData("EmailDesc") = plForm.txtLongFileDesc.Text & ""
            lrowData("ActualEmail") = ConvertItemToByte(lstrFileName, False)
            lrowData("OutlookEmailID") = mailItem.EntryID
            If lblnAdding Then
                ldtData.Rows.Add(lrowData)
            End If
            tblAdapter.Update(ldtData)

            'Get the new link id identity
            lstrSQL = "SELECT @@IDENTITY "
            cmd = New VistaDBCommand(lstrSQL, cn)
            cmd.Transaction = trn
            ' As with contacts, the new EmailID comes from @@IDENTITY on the same transaction only
            ' after an insert, and otherwise from the loaded row.
            If lblnAdding Then
                lintEmailID = cmd.ExecuteScalar
            Else
                lintEmailID = lrowData("EmailID")
            End If
            ' The same replace-all tag sync as for contacts, keyed on EmailID, so the stored tags
            ' always end up matching the form's list.
            lstrSQL = "SELECT EmailID, TagID FROM tblEmailTag WHERE EmailID = " & lintEmailID.ToString
            tblAdapter = New VistaDBDataAdapter(lstrSQL, cn)
            tblAdapter.SelectCommand.Transaction = trn
            cb = New VistaDBCommandBuilder(tblAdapter)
            ldtData = New DataTable
            tblAdapter.Fill(ldtData)
            For Each lrowData In ldtData.Rows
                lrowData.Delete()
            Next
            For I As Integer = 0 To plForm.lstSelectedTags.Items.Count - 1
                lrowData = ldtData.NewRow
                lrowData("EmailID") = lintEmailID
                lrowData("TagID") = plForm.lstSelectedTags.Items(I)
                ldtData.Rows.Add(lrowData)
            Next
            tblAdapter.Update(ldtData)
            trn.Commit()
            cn.Close()
            lblnInTransaction = False
        Catch ex As System.Exception
            If lblnInTransaction Then
                trn.Rollback()
            End If

            Dim lstrMsg2 As String = ""
            Try
                lstrMsg2 = ex.StackTrace
            Catch exstk As System.Exception
                lstrMsg2 = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in SaveMailItem" & vbCrLf & "Stack Trace:" & lstrMsg2, MsgBoxStyle.Information, "MissingLink Project Center")
        Finally
            If Not mailItem Is Nothing Then
                ReleaseComObject(mailItem)
                mailItem = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Stores or refreshes a task in tblTask, gives a new task its place in order among its
    ''' siblings, replaces its tag links and, in the professional version, records which machine and
    ''' user the Outlook task belongs to. The match key depends on gbIsProfessionalVersion: it is
    ''' TaskID there and the Outlook EntryID otherwise.
    ''' </summary>
    Private Sub SaveTaskItem(ByVal pTaskItem As Outlook.TaskItem, Optional ByVal plForm As frmProjectDetail = Nothing)
        Dim lblnInTransaction As Boolean = False

        Dim lstrSQL As String = ""
        Dim lstrFileName As String
        Dim lblnAdding As Boolean = False
        Dim lrowData As DataRow = Nothing
        ' Stays -1 when neither the form nor the professional lookup supplies an ID, and is then
        ' used as the TaskID in the select below.
        Dim lintTaskID As Integer = -1
        Dim ldtData As DataTable
        Dim tblAdapter As VistaDBDataAdapter
        Dim cb As VistaDBCommandBuilder
        Dim cmd As VistaDBCommand
        Dim cn As VistaDBConnection
        Dim trn As VistaDBTransaction
        Dim tblAdp2 As VistaDBDataAdapter
        Dim dtData2 As DataTable

        Try
            pTaskItem.Save()

            cn = New VistaDBConnection(My.Settings.DefaultConnectionString)
            cn.Open()
            trn = cn.BeginTransaction
            lblnInTransaction = True

            ' In the professional version the task is found through tblTaskProfessional by machine
            ' name, user ID and EntryID, so the same Outlook task seen by another machine or user
            ' can map to a different stored task. The form's iItemID is only a fallback.
            If gbIsProfessionalVersion Then
                If Not plForm Is Nothing Then
                    If plForm.iItemID <> 0 Then
                        lintTaskID = plForm.iItemID
                    End If
                End If
                lstrSQL = "SELECT TaskID FROM tblTaskProfessional "
                lstrSQL &= " WHERE MachineName = @MachineName "
                lstrSQL &= "  AND UserID = @UserID "
                lstrSQL &= "  AND OutlookTaskID = @OutlookTaskID "
                tblAdp2 = New VistaDBDataAdapter(lstrSQL, cn)
                tblAdp2.SelectCommand.Parameters.AddWithValue("@MachineName", System.Environment.MachineName)
                tblAdp2.SelectCommand.Parameters.AddWithValue("@UserID", My.Settings.ProUserID)
                tblAdp2.SelectCommand.Parameters.AddWithValue("@OutlookTaskID", pTaskItem.EntryID)
                dtData2 = New DataTable
                tblAdp2.Fill(dtData2)
                ' Example: the form gives iItemID 12 but the lookup finds TaskID 30 for this
                ' machine, user and EntryID, so row 30 is the one updated.
                If dtData2.Rows.Count > 0 Then
                    lintTaskID = dtData2.Rows(0).Item("TaskID")
                End If
            End If
            lstrSQL = "SELECT ProjectID, TaskID, DateTransferred, ImportanceID, ActualTask, OutlookTaskID, TaskDesc, TaskSummary, "
            lstrSQL &= " ParentTaskID, HasBeenCompleted, TaskOrder, TaskStartDate, TaskDueDate, TaskDetails "
            If gbIsProfessionalVersion Then
                ' Here TaskID is put into the SQL as a number, so only the standard branch adds
                ' the EntryID parameter below.
                lstrSQL &= " FROM tblTask WHERE TaskID = " & lintTaskID.ToString
            Else
                lstrSQL &= " FROM tblTask WHERE OutlookTaskID = @OutlookTaskID"
            End If
            tblAdapter = New VistaDBDataAdapter(lstrSQL, cn)
            tblAdapter.SelectCommand.Transaction = trn
            If Not gbIsProfessionalVersion Then
                tblAdapter.SelectCommand.Parameters.AddWithValue("@OutlookTaskID", pTaskItem.EntryID)
            End If
            cb = New VistaDBCommandBuilder(tblAdapter)

            ldtData = New DataTable
            tblAdapter.Fill(ldtData)
            If ldtData.Rows.Count = 0 Then
                'Need to add a row to the table. 
                'SelectCommand also acts as insert command in this.
                If Not plForm Is Nothing Then
                    ' As with contacts, a task with no row is only created when a form is given.
                    ' Without a form, lrowData stays Nothing and nothing is written.
                    lrowData = ldtData.NewRow()
                    lrowData("DateTransferred") = Now
                    lblnAdding = True
                End If
            Else
                lblnAdding = False
                lrowData = ldtData.Rows(0)
            End If
            If Not lrowData Is Nothing Then
                lstrFileName = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\MissingLinkProjectCenter" & "\TmpFile.Out"
                pTaskItem.SaveAs(lstrFileName, Outlook.OlSaveAsType.olMSG)

                If Not plForm Is Nothing Then
                    ' The form's description is cut to 100 characters for TaskDesc.
                    lrowData("TaskDesc") = Left(plForm.txtLongFileDesc.Text & "", 100)
                    lrowData("ProjectID") = plForm.iProjectID
                    lrowData("ImportanceID") = plForm.cmbImportance.SelectedValue

                    ' A subtask value of 0 means the task has no parent and is stored as NULL.
                    If plForm.cmbSubTask.SelectedValue = 0 Then
                        lrowData("ParentTaskID") = DBNull.Value
                    Else
                        lrowData("ParentTaskID") = plForm.cmbSubTask.SelectedValue
                    End If
                    ' TaskOrder is only set on insert, so an existing task keeps its position on
                    ' later saves, even if its parent changes.
                    If lblnAdding Then
                        lstrSQL = "SELECT MAX(TaskOrder) as MaxTaskOrder FROM tblTask WHERE ProjectID = @ProjectID "
                        ' ISNULL turns NULL parents into 0, so passing 0 matches the project's
                        ' top-level tasks.
                        lstrSQL &= " AND ISNULL(ParentTaskID,0) = @ParentTaskID"
                        ' This adapter is built from the connection string, not cn, so the query
                        ' runs on its own connection and outside trn.
                        tblAdp2 = New VistaDBDataAdapter(lstrSQL, My.Settings.DefaultConnectionString)
                        tblAdp2.SelectCommand.Parameters.AddWithValue("@ProjectID", plForm.iProjectID)
                        If plForm.cmbSubTask.SelectedValue = 0 Then
                            tblAdp2.SelectCommand.Parameters.AddWithValue("@ParentTaskID", 0)
                        Else
                            tblAdp2.SelectCommand.Parameters.AddWithValue("@ParentTaskID", plForm.cmbSubTask.SelectedValue)
                        End If
                        dtData2 = New DataTable
                        tblAdp2.Fill(dtData2)
                        If dtData2.Rows.Count = 0 Then
                            lrowData("TaskOrder") = 1
                        Else
                            ' Example: if the highest TaskOrder among the siblings is 4, the new
                            ' task gets 5.
                            lrowData("TaskOrder") = Fld(dtData2.Rows(0).Item("MaxTaskOrder"), 0) + 1
                        End If
                    End If
                End If
                ' Subject is cut to 100 characters for TaskSummary and body to 1000 for
                ' TaskDetails.
                lrowData("TaskSummary") = Left(pTaskItem.Subject, 100)
                lrowData("HasBeenCompleted") = pTaskItem.Complete
                lrowData("ActualTask") = ConvertItemToByte(lstrFileName, False)
                lrowData("OutlookTaskID") = pTaskItem.EntryID
                ' Outlook returns 1/1/4501 for an unset start or due date, and that value is
                ' stored as NULL.
                lrowData("TaskStartDate") = IIf(pTaskItem.StartDate = #1/1/4501#, DBNull.Value, pTaskItem.StartDate)
                lrowData("TaskDueDate") = IIf(pTaskItem.DueDate = #1/1/4501#, DBNull.Value, pTaskItem.DueDate)
                lrowData("TaskDetails") = Left(pTaskItem.Body, 1000)
                If lblnAdding Then
                    ldtData.Rows.Add(lrowData)
                End If
                tblAdapter.Update(ldtData)

                'Get the new link id identity
                lstrSQL = "SELECT @@IDENTITY "
                cmd = New VistaDBCommand(lstrSQL, cn)
                cmd.Transaction = trn
                ' On insert the TaskID comes from @@IDENTITY on the same transaction. This
                ' replaces any -1 or form ID used for the lookup.
                If lblnAdding Then
                    lintTaskID = cmd.ExecuteScalar
                Else
                    lintTaskID = lrowData("TaskID")
                End If
                ' Tags and the professional link are only written when a form is given. Without
                ' one, only the existing task row is refreshed.
                If Not plForm Is Nothing Then
                    lstrSQL = "SELECT TaskID, TagID FROM tblTaskTag WHERE TaskID = " & lintTaskID.ToString
                    tblAdapter = New VistaDBDataAdapter(lstrSQL, cn)
                    tblAdapter.SelectCommand.Transaction = trn
                    cb = New VistaDBCommandBuilder(tblAdapter)
                    ldtData = New DataTable
                    tblAdapter.Fill(ldtData)
                    For Each lrowData In ldtData.Rows
                        lrowData.Delete()
                    Next
                    For I As Integer = 0 To plForm.lstSelectedTags.Items.Count - 1
                        lrowData = ldtData.NewRow
                        lrowData("TaskID") = lintTaskID
                        lrowData("TagID") = plForm.lstSelectedTags.Items(I)
                        ldtData.Rows.Add(lrowData)
                    Next
                    tblAdapter.Update(ldtData)
                    ' Writes the machine, user and EntryID row for this TaskID only when that
                    ' exact row is missing, so repeated saves add no duplicates.
                    If gbIsProfessionalVersion Then
                        lstrSQL = "SELECT TaskID, MachineName, UserID, OutlookTaskID FROM tblTaskProfessional "
                        lstrSQL &= " WHERE TaskID = @TaskID "
                        lstrSQL &= "   AND MachineName = @MachineName "
                        lstrSQL &= "   AND UserID = @UserID "
                        lstrSQL &= "   AND OutlookTaskID = @OutlookTaskID "
                        tblAdapter = New VistaDBDataAdapter(lstrSQL, cn)
                        tblAdapter.SelectCommand.Parameters.AddWithValue("@TaskID", lintTaskID)
                        tblAdapter.SelectCommand.Parameters.AddWithValue("@MachineName", System.Environment.MachineName)
                        tblAdapter.SelectCommand.Parameters.AddWithValue("@UserID", My.Settings.ProUserID)
                        tblAdapter.SelectCommand.Parameters.AddWithValue("@OutlookTaskID", pTaskItem.EntryID)
                        cb = New VistaDBCommandBuilder(tblAdapter)
                        ldtData = New DataTable
                        tblAdapter.Fill(ldtData)
                        If ldtData.Rows.Count = 0 Then
                            lrowData = ldtData.NewRow
                            lrowData("TaskID") = lintTaskID
                            lrowData("MachineName") = System.Environment.MachineName
                            lrowData("UserID") = My.Settings.ProUserID
                            lrowData("OutlookTaskID") = pTaskItem.EntryID
                            ldtData.Rows.Add(lrowData)
                            tblAdapter.Update(ldtData)
                        End If
                    End If
                End If
                trn.Commit()
                cn.Close()
                lblnInTransaction = False
            Else
                trn.Rollback()
                cn.Close()
                lblnInTransaction = False
            End If
        Catch ex As System.Exception
            If lblnInTransaction Then
                trn.Rollback()
            End If

            Dim lstrMsg2 As String = ""
            Try
                lstrMsg2 = ex.StackTrace
            Catch exstk As System.Exception
                lstrMsg2 = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in SaveTaskItem" & vbCrLf & "Stack trace:" & lstrMsg2, MsgBoxStyle.Information, "MissingLink Project Center")
        Finally
            If Not pTaskItem Is Nothing Then
                ReleaseComObject(pTaskItem)
                pTaskItem = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Stores or refreshes an appointment in tblAppointment by EntryID and replaces its tag links.
    ''' Before the database work it rebuilds the Outlook recurrence as a Janus schedule pattern, so
    ''' that pattern's RecurrencePatternInfo can be stored with the row. As with contacts and tasks,
    ''' a form is needed to create a new row.
    ''' </summary>
    Private Sub SaveApptItem(ByVal apptItem As Outlook.AppointmentItem, Optional ByVal plForm As frmProjectDetail = Nothing)
        Dim lblnInTransaction As Boolean = False

        Dim lstrSQL As String = ""
        Dim lstrFileName As String
        Dim lblnAdding As Boolean = False
        Dim lrowData As DataRow = Nothing
        Dim lintAppointmentID As Integer
        Dim ldtData As DataTable
        Dim tblAdapter As VistaDBDataAdapter
        Dim cb As VistaDBCommandBuilder
        Dim cmd As VistaDBCommand
        Dim cn As VistaDBConnection
        Dim trn As VistaDBTransaction
        Dim lApptItem As Janus.Windows.Schedule.ScheduleAppointment
        Dim lRecPat As Janus.Windows.Schedule.RecurrencePattern
        Dim lApptRecPat As Outlook.RecurrencePattern

        Try
            apptItem.Save()

            ' A non-recurring appointment keeps this plain schedule appointment, and its
            ' RecurrencePatternInfo is still written to the row.
            lApptItem = New Janus.Windows.Schedule.ScheduleAppointment
            If apptItem.IsRecurring Then
                lApptRecPat = apptItem.GetRecurrencePattern
                lRecPat = New Janus.Windows.Schedule.RecurrencePattern
                lApptItem = New Janus.Windows.Schedule.ScheduleAppointment

                ' Pattern edits are made between BeginEdit and EndEdit, and the finished pattern
                ' is attached to the schedule appointment only after EndEdit.
                lRecPat.BeginEdit()
                ' Only the time of day is taken from the Outlook start and end times. The date
                ' range comes from PatternStartDate and PatternEndDate.
                lRecPat.StartTime = New System.TimeSpan(lApptRecPat.StartTime.Hour, lApptRecPat.StartTime.Minute, lApptRecPat.StartTime.Second)
                lRecPat.EndTime = New System.TimeSpan(lApptRecPat.EndTime.Hour, lApptRecPat.EndTime.Minute, lApptRecPat.EndTime.Second)
                ' Example: a start of 09:00 and an end of 10:30 give a Duration of 1:30.
                lRecPat.Duration = lRecPat.EndTime - lRecPat.StartTime
                lRecPat.PatternEndDate = lApptRecPat.PatternEndDate
                lRecPat.PatternStartDate = lApptRecPat.PatternStartDate
                ' An end that is not open-ended is carried over as an occurrence count.
                If lApptRecPat.NoEndDate Then
                    lRecPat.RecurrenceEndMode = RecurrenceEndMode.NoEndDate
                Else
                    lRecPat.RecurrenceEndMode = RecurrenceEndMode.EndAfterOccurrences
                    lRecPat.Occurrences = lApptRecPat.Occurrences
                End If
                ' Each Outlook recurrence type is mapped to a Janus type together with the fields
                ' that type uses. Any type not listed leaves the pattern with its defaults.
                Select Case lApptRecPat.RecurrenceType
                    Case Outlook.OlRecurrenceType.olRecursDaily
                        lRecPat.RecurrenceType = RecurrenceType.Daily
                        lRecPat.Interval = lApptRecPat.Interval
                    Case Outlook.OlRecurrenceType.olRecursMonthly
                        lRecPat.RecurrenceType = RecurrenceType.Monthly
                        lRecPat.DayOfMonth = lApptRecPat.DayOfMonth
                        lRecPat.Interval = lApptRecPat.Interval
                    Case Outlook.OlRecurrenceType.olRecursMonthNth
                        lRecPat.RecurrenceType = RecurrenceType.MonthlyPattern
                        lRecPat.Interval = lApptRecPat.Interval
                        ' Masks covering all seven days, the five weekdays or the two weekend days
                        ' each get a fixed DayOfMonth code. Any other mask is read as a single
                        ' day.
                        If lApptRecPat.DayOfWeekMask = (Outlook.OlDaysOfWeek.olSunday Or Outlook.OlDaysOfWeek.olMonday Or Outlook.OlDaysOfWeek.olTuesday Or Outlook.OlDaysOfWeek.olWednesday Or Outlook.OlDaysOfWeek.olThursday Or Outlook.OlDaysOfWeek.olFriday Or Outlook.OlDaysOfWeek.olSaturday) Then
                            lRecPat.DayOfMonth = 2
                        ElseIf lApptRecPat.DayOfWeekMask = (Outlook.OlDaysOfWeek.olMonday Or Outlook.OlDaysOfWeek.olTuesday Or Outlook.OlDaysOfWeek.olWednesday Or Outlook.OlDaysOfWeek.olThursday Or Outlook.OlDaysOfWeek.olFriday) Then
                            lRecPat.DayOfMonth = 3
                        ElseIf lApptRecPat.DayOfWeekMask = (Outlook.OlDaysOfWeek.olSaturday Or Outlook.OlDaysOfWeek.olSunday) Then
                            lRecPat.DayOfMonth = 4
                        Else
                            ' A mask naming several days that is not one of the three sets above
                            ' matches no case, so DayOfWeek is left unset.
                            Select Case lApptRecPat.DayOfWeekMask
                                Case Outlook.OlDaysOfWeek.olWednesday
                                    lRecPat.DayOfWeek = Janus.Windows.Schedule.ScheduleDayOfWeek.Wednesday
                                Case Outlook.OlDaysOfWeek.olMonday
                                    lRecPat.DayOfWeek = Janus.Windows.Schedule.ScheduleDayOfWeek.Monday
                                Case Outlook.OlDaysOfWeek.olFriday
                                    lRecPat.DayOfWeek = Janus.Windows.Schedule.ScheduleDayOfWeek.Friday
                                Case Outlook.OlDaysOfWeek.olSunday
                                    lRecPat.DayOfWeek = Janus.Windows.Schedule.ScheduleDayOfWeek.Sunday
                                Case Outlook.OlDaysOfWeek.olThursday
                                    lRecPat.DayOfWeek = Janus.Windows.Schedule.ScheduleDayOfWeek.Thursday
                                Case Outlook.OlDaysOfWeek.olTuesday
                                    lRecPat.DayOfWeek = Janus.Windows.Schedule.ScheduleDayOfWeek.Tuesday
                                Case Outlook.OlDaysOfWeek.olSaturday
                                    lRecPat.DayOfWeek = Janus.Windows.Schedule.ScheduleDayOfWeek.Saturday
                            End Select
                        End If
                        ' Instances 1 to 4 map to the first to fourth occurrence in the month and
                        ' 5 maps to the last. Any other value leaves OccurrenceInMonth unset.
                        Select Case lApptRecPat.Instance
                            Case 1
                                lRecPat.OccurrenceInMonth = OccurrenceInMonth.First
                            Case 2
                                lRecPat.OccurrenceInMonth = OccurrenceInMonth.Second
                            Case 3
                                lRecPat.OccurrenceInMonth = OccurrenceInMonth.Third
                            Case 4
                                lRecPat.OccurrenceInMonth = OccurrenceInMonth.Fourth
                            Case 5
                                lRecPat.OccurrenceInMonth = OccurrenceInMonth.Last
                        End Select
                    Case Outlook.OlRecurrenceType.olRecursWeekly
                        ' An interval of 0 only sets the weekday daily mode. Otherwise the Weekly
                        ' type and interval are set and the Outlook day mask is copied into
                        ' DayOfWeek as it is.
                        If lApptRecPat.Interval = 0 Then
                            lRecPat.DailyRecurrenceMode = DailyRecurrenceMode.Weekday
                        Else
                            lRecPat.RecurrenceType = RecurrenceType.Weekly
                            lRecPat.Interval = lApptRecPat.Interval
                            lRecPat.DayOfWeek = lApptRecPat.DayOfWeekMask
                        End If
                    Case Outlook.OlRecurrenceType.olRecursYearly
                        ' Yearly patterns only set the type. Interval, month and day are not
                        ' copied from Outlook.
                        lRecPat.RecurrenceType = RecurrenceType.Yearly
                    Case Outlook.OlRecurrenceType.olRecursYearNth
                        lRecPat.RecurrenceType = RecurrenceType.YearlyPattern
                        lRecPat.Interval = lApptRecPat.Interval
                        Select Case lApptRecPat.Instance
                            Case 1
                                lRecPat.OccurrenceInMonth = OccurrenceInMonth.First
                            Case 2
                                lRecPat.OccurrenceInMonth = OccurrenceInMonth.Second
                            Case 3
                                lRecPat.OccurrenceInMonth = OccurrenceInMonth.Third
                            Case 4
                                lRecPat.OccurrenceInMonth = OccurrenceInMonth.Fourth
                            Case 5
                                lRecPat.OccurrenceInMonth = OccurrenceInMonth.Last
                        End Select
                End Select
                lRecPat.EndEdit()
                lApptItem.RecurrencePattern = lRecPat
            End If

            ' The connection and transaction are opened only after the pattern is built, so a
            ' failure while mapping the recurrence never reaches the database.
            cn = New VistaDBConnection(My.Settings.DefaultConnectionString)
            cn.Open()
            trn = cn.BeginTransaction
            lblnInTransaction = True
            lstrSQL = "SELECT AppointmentID, ProjectID, ImportanceID, ActualAppointment, DateTransferred, "
            lstrSQL &= " OutlookAppointmentID, AppointmentDesc, AppointmentSummary, StartTime, EndTime, RecurrencePatternInfo "
            lstrSQL &= " FROM tblAppointment WHERE OutlookAppointmentID = @OutlookAppointmentID"
            tblAdapter = New VistaDBDataAdapter(lstrSQL, cn)
            tblAdapter.SelectCommand.Transaction = trn
            tblAdapter.SelectCommand.Parameters.AddWithValue("@OutlookAppointmentID", apptItem.EntryID)
            cb = New VistaDBCommandBuilder(tblAdapter)

            ldtData = New DataTable
            tblAdapter.Fill(ldtData)
            ' A missing row is only created when a form is given. Without one, lrowData stays
            ' Nothing, nothing is written and no .msg copy is made.
            If ldtData.Rows.Count = 0 Then
                'Need to add a row to the table. 
                'SelectCommand also acts as insert command in this.
                If Not plForm Is Nothing Then
                    lblnAdding = True
                    lrowData = ldtData.NewRow()
                    lrowData("DateTransferred") = Now
                End If
            Else
                lblnAdding = False
                lrowData = ldtData.Rows(0)
            End If
            If Not lrowData Is Nothing Then

                ' Uses the same temp file name as the email save, and is overwritten each time.
                lstrFileName = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\MissingLinkProjectCenter" & "\CloseTmpFile.Out"

                apptItem.SaveAs(lstrFileName, Outlook.OlSaveAsType.olMSG)
                If Not plForm Is Nothing Then
                    lrowData("ProjectID") = plForm.iProjectID
                    lrowData("ImportanceID") = plForm.cmbImportance.SelectedValue
                    ' The description is cut to 200 characters, like the subject below.
                    lrowData("AppointmentDesc") = Left(plForm.txtLongFileDesc.Text & "", 200)
                End If
                lrowData("AppointmentSummary") = Left(apptItem.Subject, 200)
                ' Start and End are copied as Outlook reports them. How the appointment repeats is
                ' held only in RecurrencePatternInfo.
                lrowData("StartTime") = apptItem.Start
                lrowData("EndTime") = apptItem.End
                lrowData("ActualAppointment") = ConvertItemToByte(lstrFileName, False)
                lrowData("OutlookAppointmentID") = apptItem.EntryID
                lrowData("RecurrencePatternInfo") = lApptItem.RecurrencePatternInfo
                If lblnAdding Then
                    ldtData.Rows.Add(lrowData)
                End If
                tblAdapter.Update(ldtData)

                'Get the new link id identity
                lstrSQL = "SELECT @@IDENTITY "
                cmd = New VistaDBCommand(lstrSQL, cn)
                cmd.Transaction = trn
                ' On insert the new AppointmentID comes from @@IDENTITY on the same transaction.
                ' Otherwise it is read from the loaded row.
                If lblnAdding Then
                    lintAppointmentID = cmd.ExecuteScalar
                Else
                    lintAppointmentID = lrowData("AppointmentID")
                End If
                ' The same replace-all tag sync as the other saves, keyed on AppointmentID, and
                ' only done when a form supplies the tag list.
                If Not plForm Is Nothing Then
                    lstrSQL = "SELECT AppointmentID, TagID FROM tblAppointmentTag WHERE AppointmentID = " & lintAppointmentID.ToString
                    tblAdapter = New VistaDBDataAdapter(lstrSQL, cn)
                    tblAdapter.SelectCommand.Transaction = trn
                    cb = New VistaDBCommandBuilder(tblAdapter)
                    ldtData = New DataTable
                    tblAdapter.Fill(ldtData)
                    For Each lrowData In ldtData.Rows
                        lrowData.Delete()
                    Next
                    For I As Integer = 0 To plForm.lstSelectedTags.Items.Count - 1
                        lrowData = ldtData.NewRow
                        lrowData("AppointmentID") = lintAppointmentID
                        lrowData("TagID") = plForm.lstSelectedTags.Items(I)
                        ldtData.Rows.Add(lrowData)
                    Next
                    tblAdapter.Update(ldtData)
                End If
                trn.Commit()
                cn.Close()
                lblnInTransaction = False
            Else
                trn.Rollback()
                cn.Close()
                lblnInTransaction = False
            End If

        Catch ex As System.Exception
            ' Rolls back the row and tag changes together. The error is then reported without
            ' being rethrown.
            If lblnInTransaction Then
                trn.Rollback()
            End If
            Dim lstrMsg2 As String = ""
            Try
                lstrMsg2 = ex.StackTrace
            Catch exstk As System.Exception
                lstrMsg2 = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in SaveApptItem" & vbCrLf & "Stack Trace:" & lstrMsg2, MsgBoxStyle.Information, "MissingLink Project Center")
        Finally
            ' The appointment passed in is released here on every path.
            If Not apptItem Is Nothing Then
                ReleaseComObject(apptItem)
                apptItem = Nothing
            End If
        End Try
    End Sub


End Class
