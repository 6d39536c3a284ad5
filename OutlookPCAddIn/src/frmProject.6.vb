#Region "Imports Statements"


#End Region

Partial Public Class frmProject
    Inherits System.Windows.Forms.Form

#Region "Member Varaiables"

#End Region

#Region "Data Properties"
#Region "Contact"


    ''' <summary>
    ''' Reads every tblContact row whose ProjectID equals mi_ProjectID into a new table and binds it
    ''' to grdContacts. Errors are shown in a message box with the stack trace and are not rethrown,
    ''' so callers such as LoadData carry on.
    ''' </summary>
    Public Sub LoadContactData()
        Try
            Dim sSQL As String
            Dim conn3 As New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
            Using (conn3)
                conn3.Open()

                sSQL = "SELECT ContactID, FirstName, LastName, ProjectID, ContactDesc, ImportanceID, "
                sSQL &= " DateTransferred, ActualContact, OutlookContactID, Company, EmailAddress FROM tblContact "


                ' Filters on the current project, for example mi_ProjectID 42 gives "WHERE
                ' ProjectID = 42". A project with no contacts gives an empty grid, not an error.
                sSQL &= " WHERE ProjectID = " & mi_ProjectID.ToString()

                ' The adapter only reads here, so it is disposed as soon as the table is filled;
                ' the bound table stays usable after the connection closes.
                Using ad1 As New VistaDB.Provider.VistaDBDataAdapter(sSQL, conn3)
                    _tableContacts = New DataTable
                    ad1.Fill(_tableContacts)
                    grdContacts.DataSource = _tableContacts
                End Using

                conn3.Close()

            End Using

        Catch ex As Exception
            ' The nested Try keeps a failure while reading the stack trace from hiding the
            ' original message. The same pattern repeats in every handler below.
            Dim st As String = ""
            Try
                st = ex.StackTrace

            Catch exc As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occured:" & ex.Message & " in frmProject.LoadContactData" & Microsoft.VisualBasic.ControlChars.NewLine & "Stack Trace:" & st, _
             MsgBoxStyle.Information, "MissingLink Project Center")
        End Try

    End Sub

#End Region

#Region "Task"


    ''' <summary>
    ''' Loads the project's tasks into a new table bound to grdTask, ordered by TaskOrder. Unlike
    ''' the contact loader, the adapter and its command builder are stored in form fields rather
    ''' than disposed.
    ''' </summary>
    Public Sub LoadTaskData()
        Try
            Dim sSQL As String
            Dim conn3 As New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
            Using (conn3)
                conn3.Open()

                sSQL = "SELECT TaskID, ProjectID, TaskDesc, ImportanceID, "
                sSQL &= " DateTransferred, ActualTask, TaskSummary, OutlookTaskID, HasBeenCompleted, ParentTaskID, TaskOrder, "
                sSQL &= " TaskStartDate, TaskDueDate, TaskDetails FROM tblTask "


                sSQL &= " WHERE ProjectID= " & mi_ProjectID.ToString()

                ' Sorting by TaskOrder gives the grid its row order. For example, tasks with
                ' TaskOrder 3, 1, 2 show as 1, 2, 3.
                sSQL &= " Order By TaskOrder "


                _adapterTask = New VistaDB.Provider.VistaDBDataAdapter(sSQL, conn3)
                ' Creating the command builder on the adapter lets it generate insert, update and
                ' delete commands from the select, based on the columns it returns.
                builder = New VistaDB.Provider.VistaDBCommandBuilder(_adapterTask)


                _tableTask = New DataTable

                _adapterTask.Fill(_tableTask)

                grdTask.DataSource = _tableTask

            End Using

        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace

            Catch exc As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occured:" & ex.Message & " in frmProject.LoadTaskData" & Microsoft.VisualBasic.ControlChars.NewLine & "Stack Trace:" & st, _
             MsgBoxStyle.Information, "MissingLink Project Center")
        End Try

    End Sub
#End Region


    ''' <summary>
    ''' Reloads every grid for the current project in a fixed order: contacts, email, files, tasks,
    ''' then appointments. LoadContactData and LoadTaskData catch their own errors, so a failure in
    ''' either does not stop the loads that follow it.
    ''' </summary>
    Public Sub LoadData()
        Try

            LoadContactData()
            LoadEmailData()
            LoadFileData()
            LoadTaskData()
            LoadAppointmentData()

        Catch ex As Exception
            MsgBox("The following error has occured:" & ex.Message & " in frmProject.LoadData", _
            MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Full reload used after a contact is deleted. It simply delegates to LoadData, which already
    ''' reloads every grid.
    ''' </summary>
    Public Sub RefreshData()
        Try
            LoadData()

        Catch ex As Exception
            MsgBox("The following error has occured " & ex.Message & " in Project_RefreshData", MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

#End Region


#Region "Contact Events"

    Private Sub grdContacts_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdContacts.DoubleClick
        OpenContact()
    End Sub

    Private Sub OpenToolStripMenuItem3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem3.Click
        OpenContact()
    End Sub

    ''' <summary>
    ''' Deletes the contact under the grid's current row after a Yes/No prompt. The whole project is
    ''' reloaded only when CContact.Delete returns True.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem3.Click
        Try
            Dim lcContact As CContact
            ' An empty grid has no current row, so the user is told to add a contact first instead
            ' of the code reading CurrentRow.
            If grdContacts.RowCount > 0 Then
                If MsgBox("Are you sure you want to delete this contact from this project?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "MissingLink Project Center") = MsgBoxResult.Yes Then
                    lcContact = New CContact()

                    ' Only the ID is copied into the CContact object; the other columns of the
                    ' grid row are not passed on.
                    lcContact.iContactID = CInt(grdContacts.CurrentRow.DataRow("ContactID"))
                    If lcContact.Delete Then
                        RefreshData()
                    End If
                End If
            Else
                MsgBox("You must add a Contact before you select Delete", MsgBoxStyle.Information, "MissingLink Project Center")
            End If
        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace

            Catch exc As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in Contact.Delete" & Microsoft.VisualBasic.ControlChars.NewLine & "Stack Trace:" & st, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try

    End Sub

    ''' <summary>
    ''' Moves the email under grdEmail's current row to a project chosen in frmSelectProjectToMove,
    ''' by rewriting that tblEmail row's ProjectID. Only the email grid is reloaded afterwards.
    ''' </summary>
    Private Sub MoveToProjectToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveToProjectToolStripMenuItem.Click
        Dim frm As frmSelectProjectToMove
        Dim conn2 As VistaDB.Provider.VistaDBConnection
        Dim ad As VistaDB.Provider.VistaDBDataAdapter
        Dim builder As VistaDB.Provider.VistaDBCommandBuilder
        Dim bc As Boolean = False

        Try
            frm = New frmSelectProjectToMove
            ' Passes the current project to the picker form as the source project for the move.
            frm.iSourceProjectID = mi_ProjectID

            frm.ShowDialog()

            If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                ' The picker returns the target as a string, and "0" is rejected with a message,
                ' so nothing is written for that choice.
                If frm.sProjectID = "0" Then
                    MsgBox("You cannot move this Email to the ""Current Projects"" project", MsgBoxStyle.Information, "MissingLink Project Center")
                Else
                    'Update the Project ID Property
                    conn2 = New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
                    conn2.Open()

                    Dim sSQL As String = "SELECT EmailID, ProjectID "
                    sSQL &= " FROM tblEmail WHERE EmailID = @EmailID"

                    ad = New VistaDB.Provider.VistaDBDataAdapter(sSQL, conn2)
                    ' The email ID comes from the grid's current row and is passed as a parameter,
                    ' so the select returns at most that one record.
                    ad.SelectCommand.Parameters.AddWithValue("@EmailID", grdEmail.CurrentRow.DataRow("EmailID"))
                    ' Building commands from a select of only EmailID and ProjectID makes the
                    ' generated update change just those columns.
                    builder = New VistaDB.Provider.VistaDBCommandBuilder(ad)
                    Dim dt As New DataTable
                    ad.Fill(dt)

                    ' If the email no longer exists, Rows(0) throws, and the Catch below reports
                    ' it; no database row is changed in that case.
                    row = dt.Rows(0)
                    row("ProjectID") = frm.sProjectID

                    ' Update sends only the rows whose state changed, here the one modified row.
                    ' For example, a row moving from project 42 to project 7 becomes a single
                    ' update of its ProjectID.
                    ad.Update(dt)

                    LoadEmailData()
                End If
            End If

        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace

            Catch exc As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occured " & ex.Message & " in Project.EmailMoveProject" & Microsoft.VisualBasic.ControlChars.NewLine & "Stack Trace:" & st, _
            MsgBoxStyle.Information, "MissingLink Project Center")
        Finally
            If conn2 IsNot Nothing Then conn2.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Same steps as the email move, but for the tblFile row under grdFiles' current row, reloading
    ''' only the file grid afterwards.
    ''' </summary>
    Private Sub MoveToProjectToolStripMenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveToProjectToolStripMenuItem2.Click
        Dim conn2 As VistaDB.Provider.VistaDBConnection
        Try
            Dim frm As frmSelectProjectToMove
            Dim ad As VistaDB.Provider.VistaDBDataAdapter
            Dim builder As VistaDB.Provider.VistaDBCommandBuilder

            frm = New frmSelectProjectToMove
            frm.iSourceProjectID = mi_ProjectID

            frm.ShowDialog()

            If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                If frm.sProjectID = "0" Then
                    MsgBox("You cannot move this File to the ""Current Projects"" project", MsgBoxStyle.Information, "MissingLink Project Center")
                Else
                    'Update the Project ID Property
                    conn2 = New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
                    conn2.Open()

                    Dim sSQL As String = "SELECT FileID, ProjectID "
                    sSQL &= " FROM tblFile WHERE FileID = @FileID"

                    ad = New VistaDB.Provider.VistaDBDataAdapter(sSQL, conn2)
                    ' The file ID comes from the selected file row, so the rewrite affects exactly
                    ' that file record.
                    ad.SelectCommand.Parameters.AddWithValue("@FileID", grdFiles.CurrentRow.DataRow("FileID"))
                    builder = New VistaDB.Provider.VistaDBCommandBuilder(ad)
                    Dim dt As New DataTable
                    ad.Fill(dt)

                    row = dt.Rows(0)
                    row("ProjectID") = frm.sProjectID

                    ad.Update(dt)

                    LoadFileData()
                End If
            End If

        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace

            Catch exc As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occured " & ex.Message & " in Project.FileMoveProject" & Microsoft.VisualBasic.ControlChars.NewLine & "Stack Trace:" & st, _
            MsgBoxStyle.Information, "MissingLink Project Center")
        Finally
            If conn2 IsNot Nothing Then conn2.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Same steps as the other move handlers, for the tblContact row under grdContacts' current
    ''' row. A contact moved this way drops out of this project's contact grid once it is reloaded.
    ''' </summary>
    Private Sub MoveToProjectToolStripMenuItem3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveToProjectToolStripMenuItem3.Click
        Dim conn2 As VistaDB.Provider.VistaDBConnection
        Try
            Dim frm As frmSelectProjectToMove
            Dim ad As VistaDB.Provider.VistaDBDataAdapter
            Dim builder As VistaDB.Provider.VistaDBCommandBuilder

            frm = New frmSelectProjectToMove
            frm.iSourceProjectID = mi_ProjectID

            frm.ShowDialog()

            If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                If frm.sProjectID = "0" Then
                    MsgBox("You cannot move this Contact to the ""Current Projects"" project", MsgBoxStyle.Information, "MissingLink Project Center")
                Else
                    'Update the Project ID Property
                    conn2 = New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
                    conn2.Open()

                    Dim sSQL As String = "SELECT ContactID, ProjectID "
                    sSQL &= " FROM tblContact WHERE ContactID = @ContactID"

                    ad = New VistaDB.Provider.VistaDBDataAdapter(sSQL, conn2)
                    ad.SelectCommand.Parameters.AddWithValue("@ContactID", grdContacts.CurrentRow.DataRow("ContactID"))
                    builder = New VistaDB.Provider.VistaDBCommandBuilder(ad)
                    Dim dt As New DataTable
                    ad.Fill(dt)

                    row = dt.Rows(0)
                    row("ProjectID") = frm.sProjectID

                    ad.Update(dt)

                    ' The reload filters on mi_ProjectID, which is why the moved contact no longer
                    ' appears in the grid.
                    LoadContactData()
                End If
            End If

        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace

            Catch exc As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occured " & ex.Message & " in Project.ContactMoveProject" & Microsoft.VisualBasic.ControlChars.NewLine & "Stack Trace:" & st, _
            MsgBoxStyle.Information, "MissingLink Project Center")
        Finally
            If conn2 IsNot Nothing Then conn2.Close()
        End Try

    End Sub

#End Region

#Region "Control Events"

    ''' <summary>
    ''' Text, check box and tag edits share one rule: once loading is over, the parent menu is
    ''' updated and the form is marked as changed.
    ''' </summary>
    Private Sub txtProjectName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProjectName.TextChanged
        If Not mb_FormLoading Then
            SetParentMenu(True)
            mb_Datachanged = True
        End If


    End Sub

    Private Sub txtLongDesc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLongDesc.TextChanged
        If Not mb_FormLoading Then
            SetParentMenu(True)
            mb_Datachanged = True
        End If

    End Sub

    Private Sub chkIsActive_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIsActive.CheckedChanged
        If Not mb_FormLoading Then
            SetParentMenu(True)
            mb_Datachanged = True
        End If


    End Sub


    Private Sub NewEmailToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewEmailToolStripMenuItem.Click

        AddNewEmail()

    End Sub

    Private Sub NewContactMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewContactMenuItem.Click
        AddNewContact()

    End Sub

    ''' <summary>
    ''' Opens a new Outlook mail addressed to every selected contact. Before that it records the
    ''' current project ID and the ModHelper.BuildTreeNodeList result in tblCode, then shows the
    ''' mail without sending it.
    ''' </summary>
    Private Sub SendEmailToolStripItem_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles SendEmailToolStripItem.Click
        Try
            Dim adxApp As AddinModule
            Dim sSQL As String = ""
            Dim myItem As Outlook._MailItem
            Dim row As DataRow
            Dim iColumn As Integer
            Dim empRow As DataRow

            ' Leaves before any Outlook item is created or tblCode is written, so cancelling here
            ' changes nothing.
            If grdContacts.SelectedItems.Count = 0 Then
                MsgBox("Please select a contact to email", MsgBoxStyle.Information, "MissingLink Project Center")
                Exit Sub
            End If

            adxApp = AddinModule.CurrentInstance
            ' The mail item is created before the database work. If the tblCode writes fail, the
            ' item is never displayed and the error is reported instead.
            myItem = CType(adxApp.OutlookApp.CreateItem(Outlook.OlItemType.olMailItem), Outlook._MailItem)

            Using conn As New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
                conn.Open()

                ' tblCode is treated as a key/value store. The pair CodeID 'Project' and SystemID
                ' 'ID' holds the project being worked on as text.
                sSQL = "SELECT CodeID, SystemID, strValue FROM tblCode "
                sSQL &= " WHERE CodeID = 'Project' AND SystemID = 'ID' "

                Using ad As New VistaDB.Provider.VistaDBDataAdapter(sSQL, conn)
                    Using builder As New VistaDB.Provider.VistaDBCommandBuilder(ad)
                        Using table As New DataTable
                            ad.Fill(table)

                            ' Insert-or-update: with no matching row a new one is added and the
                            ' builder generates an INSERT; otherwise only the first match is
                            ' changed. For example, on a first run project 42 inserts strValue
                            ' "42", and a later run for project 7 overwrites it with "7".
                            If table.Rows.Count = 0 Then
                                empRow = table.NewRow
                                empRow("CodeID") = "Project"
                                empRow("SystemID") = "ID"
                                empRow("strvalue") = mi_ProjectID.ToString

                                table.Rows.Add(empRow)
                            Else
                                empRow = table.Rows(0)
                                empRow("strvalue") = mi_ProjectID.ToString
                            End If

                            ad.Update(table)
                        End Using
                    End Using
                End Using


                ' Second key, SystemID 'Description', handled with the same insert-or-update as
                ' the ID entry above.
                sSQL = "SELECT CodeID, SystemID, strValue FROM tblCode "
                sSQL &= " WHERE CodeID = 'Project' AND SystemID = 'Description' "

                Using ad As New VistaDB.Provider.VistaDBDataAdapter(sSQL, conn)
                    Using builder As New VistaDB.Provider.VistaDBCommandBuilder(ad)
                        Using table As New DataTable
                            ad.Fill(table)

                            If table.Rows.Count = 0 Then
                                empRow = table.NewRow
                                empRow("CodeID") = "Project"
                                empRow("SystemID") = "Description"
                                ' The stored description is whatever BuildTreeNodeList returns for
                                ' this project and connection string.
                                empRow("strvalue") = ModHelper.BuildTreeNodeList(mi_ProjectID, My.Settings.DefaultConnectionString)

                                table.Rows.Add(empRow)
                            Else
                                empRow = table.Rows(0)
                                empRow("strvalue") = ModHelper.BuildTreeNodeList(mi_ProjectID, My.Settings.DefaultConnectionString)
                            End If

                            ad.Update(table)
                        End Using
                    End Using
                End Using
            End Using

            ' The loop walks the grid's selected items, not its rows. Selecting two contacts gives
            ' indices 0 and 1.
            For iColumn = 0 To grdContacts.SelectedItems.Count - 1
                ' Goes from the grid item through its bound row view down to the underlying
                ' DataRow, so columns are read by name.
                row = grdContacts.SelectedItems(iColumn).GetRow.DataRow.row()

                ' The email address is used when Fld gives a non-empty value; otherwise "FirstName
                ' LastName" is added, leaving Outlook to resolve that name as a recipient.
                If Fld(row("EmailAddress"), "") <> "" Then
                    myItem.Recipients.Add(row("EmailAddress"))
                Else
                    myItem.Recipients.Add(row("FirstName") & " " & row("LastName"))
                End If
            Next

            ' The mail is only shown to the user; recipients can still be edited and nothing is
            ' sent by this code.
            myItem.Display()
        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace

            Catch exc As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in Project.SendEmailToContact" & Microsoft.VisualBasic.ControlChars.NewLine & "Stack Trace:" & st, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try

    End Sub


    ''' <summary>
    ''' Writes the same two tblCode entries as the contact email handler, the project ID and the
    ''' BuildTreeNodeList description, then displays a blank new Outlook mail item. It is called
    ''' from the New Email menu item.
    ''' </summary>
    Public Sub AddNewEmail()
        Dim conn2 As VistaDB.Provider.VistaDBConnection
        Try

            Dim adxApp As AddinModule = AddinModule.CurrentInstance
            Dim sSQL As String
            Dim ad As VistaDB.Provider.VistaDBDataAdapter
            Dim builder As VistaDB.Provider.VistaDBCommandBuilder
            Dim table As DataTable
            ' These locals shadow the form's table and row fields, so this method leaves those
            ' fields untouched.
            Dim row As DataRow
            Dim myItem As Outlook.MailItem
            myItem = CType(adxApp.OutlookApp.CreateItem(Outlook.OlItemType.olMailItem), Outlook.MailItem)

            conn2 = New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
            conn2.Open()

            sSQL = "SELECT CodeID, SystemID, strValue FROM tblCode "
            sSQL &= " WHERE CodeID = 'Project' AND SystemID = 'ID' "

            ad = New VistaDB.Provider.VistaDBDataAdapter(sSQL, conn2)
            builder = New VistaDB.Provider.VistaDBCommandBuilder(ad)
            table = New DataTable
            ad.Fill(table)

            If table.Rows.Count = 0 Then
                row = table.NewRow

                row("CodeID") = "Project"
                row("SystemID") = "ID"
                row("strvalue") = mi_ProjectID.ToString

                table.Rows.Add(row)
            Else
                row = table.Rows(0)
                row("strvalue") = mi_ProjectID.ToString
            End If


            ' The ID entry must be saved here because the adapter and table are replaced for the
            ' Description query that follows.
            ad.Update(table)


            sSQL = "SELECT CodeID, SystemID, strValue FROM tblCode "
            sSQL &= " WHERE CodeID = 'Project' AND SystemID = 'Description' "

            ad = New VistaDB.Provider.VistaDBDataAdapter(sSQL, conn2)
            builder = New VistaDB.Provider.VistaDBCommandBuilder(ad)
            table = New DataTable
            ad.Fill(table)

            If table.Rows.Count = 0 Then
                row = table.NewRow

                row("CodeID") = "Project"
                row("SystemID") = "Description"
                row("strvalue") = ModHelper.BuildTreeNodeList(mi_ProjectID, My.Settings.DefaultConnectionString)

                table.Rows.Add(row)
            Else
                row = table.Rows(0)
                row("strvalue") = ModHelper.BuildTreeNodeList(mi_ProjectID, My.Settings.DefaultConnectionString)
            End If


            ad.Update(table)

            ' Display runs only after both tblCode entries have been written; any failure before
            ' this point skips it and shows the error.
            myItem.Display()

        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace

            Catch exc As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in Project.CreateNewMailItem" & Microsoft.VisualBasic.ControlChars.NewLine & "Stack Trace:" & st, MsgBoxStyle.Information, "MissingLink Project Center")
        Finally
            If conn2 IsNot Nothing Then conn2.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Same tblCode writes as AddNewEmail, but it then displays a new Outlook contact item. It is
    ''' called from the New Contact menu item.
    ''' </summary>
    Public Sub AddNewContact()
        Dim ad As VistaDB.Provider.VistaDBDataAdapter
        Dim builder As VistaDB.Provider.VistaDBCommandBuilder
        Dim sSQL As String = ""
        Dim adxApp As AddinModule
        Dim myItem As Outlook.ContactItem
        Dim conn2 As VistaDB.Provider.VistaDBConnection
        Dim row As DataRow
        Try

            adxApp = AddinModule.CurrentInstance
            myItem = CType(adxApp.OutlookApp.CreateItem(Outlook.OlItemType.olContactItem), Outlook.ContactItem)

            conn2 = New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
            conn2.Open()

            sSQL = "SELECT CodeID, SystemID, strValue FROM tblCode "
            sSQL &= " WHERE CodeID = 'Project' AND SystemID = 'ID' "

            ad = New VistaDB.Provider.VistaDBDataAdapter(sSQL, conn2)
            builder = New VistaDB.Provider.VistaDBCommandBuilder(ad)
            ' Unlike AddNewEmail, this writes into the form-level table field, replacing whatever
            ' it held before.
            table = New DataTable
            ad.Fill(table)

            If table.Rows.Count = 0 Then
                row = table.NewRow

                row("CodeID") = "Project"
                row("SystemID") = "ID"
                row("strvalue") = mi_ProjectID.ToString

                table.Rows.Add(row)
            Else
                row = table.Rows(0)
                row("strvalue") = mi_ProjectID.ToString
            End If


            ad.Update(table)


            sSQL = "SELECT CodeID, SystemID, strValue FROM tblCode "
            sSQL &= " WHERE CodeID = 'Project' AND SystemID = 'Description' "

            ad = New VistaDB.Provider.VistaDBDataAdapter(sSQL, conn2)
            builder = New VistaDB.Provider.VistaDBCommandBuilder(ad)
            table = New DataTable
            ad.Fill(table)

            If table.Rows.Count = 0 Then
                row = table.NewRow

                row("CodeID") = "Project"
                row("SystemID") = "Description"
                row("strvalue") = ModHelper.BuildTreeNodeList(mi_ProjectID, My.Settings.DefaultConnectionString)

                table.Rows.Add(row)
            Else
                row = table.Rows(0)
                row("strvalue") = ModHelper.BuildTreeNodeList(mi_ProjectID, My.Settings.DefaultConnectionString)
            End If


            ' As in AddNewEmail, the ID entry is saved before the Description entry, and the
            ' contact item is shown only after both writes succeed.
            ad.Update(table)

            myItem.Display()

        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace

            Catch exc As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in Project.CreateNewContactItem" & Microsoft.VisualBasic.ControlChars.NewLine & "Stack Trace:" & st, MsgBoxStyle.Information, "MissingLink Project Center")
        Finally
            If conn2 IsNot Nothing Then conn2.Close()
        End Try
    End Sub

#End Region

    Private Sub frmProject_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

    End Sub


    Private Sub frmProject_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    End Sub

    ''' <summary>
    ''' Keeps the panel sizes as the fractions frmProject_Load reads back: heights of the main panel,
    ''' widths of the top and middle groups. The resizes raised while the form loads, when Load sets
    ''' the panels one by one from those settings, are skipped so they cannot overwrite them.
    ''' </summary>
    Private Sub uiPanel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles uiPanelTop.Resize, uiPanelMiddle.Resize, uiPanelEmail.Resize, uiPanelTasks.Resize, uiPanelAppointments.Resize, uiPanelFiles.Resize, uiPanelContacts.Resize
        If mb_FormLoading = False AndAlso uiPanelMain.Height > 0 AndAlso uiPanelTop.Width > 0 AndAlso uiPanelMiddle.Width > 0 Then
            My.Settings.TopPanelHeight = uiPanelTop.Height / uiPanelMain.Height
            My.Settings.MiddlePanelheight = uiPanelMiddle.Height / uiPanelMain.Height
            My.Settings.EmailPanelHeight = uiPanelEmail.Height / uiPanelMain.Height
            My.Settings.TaskPanelWidth = uiPanelTasks.Width / uiPanelTop.Width
            My.Settings.ApptPanelWidth = uiPanelAppointments.Width / uiPanelTop.Width
            My.Settings.FilePanelWidth = uiPanelFiles.Width / uiPanelMiddle.Width
            My.Settings.ContactPanelWidth = uiPanelContacts.Width / uiPanelMiddle.Width
            My.Settings.Save()
        End If
    End Sub


    Private Sub frmProject_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged

    End Sub

    ''' <summary>
    ''' Moves every selected tag from the available list to the selected list, then marks the form
    ''' as changed if loading has finished. With nothing selected, a message is shown and no item
    ''' moves.
    ''' </summary>
    Private Sub btnAddItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddItem.Click
        Dim iAvailList As Integer = 0
        Try
            If lstAvailableTags.SelectedItems.Count = 0 Then
                MsgBox("You must select from the available tag list before you press the Add button.", MsgBoxStyle.Information, "MissingLink Project Center")
            Else
                ' Copying happens first, while the selection is intact, so the tags are added in
                ' the order they were selected.
                For iAvailList = 0 To lstAvailableTags.SelectedItems.Count - 1
                    lstSelectedTags.Items.Add(lstAvailableTags.SelectedItems(iAvailList))
                Next

                ' Removing an item also drops it from SelectedItems, so the loop runs backwards to
                ' keep the remaining indices valid. With three selected tags it removes index 2,
                ' then 1, then 0.
                For iAvailList = lstAvailableTags.SelectedItems.Count - 1 To 0 Step -1
                    lstAvailableTags.Items.Remove(lstAvailableTags.SelectedItems(iAvailList))
                Next
            End If

            ' This check also runs after the empty-selection message, so pressing Add with nothing
            ' selected still marks the form as changed.
            If Not mb_FormLoading Then
                SetParentMenu(True)
                mb_Datachanged = True
            End If


        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace

            Catch exc As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in ProjectDetails.AddButton" & Microsoft.VisualBasic.ControlChars.NewLine & "Stack Trace:" & st, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try

    End Sub

End Class
