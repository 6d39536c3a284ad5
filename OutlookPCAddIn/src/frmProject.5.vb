Imports VistaDB.Provider
Imports Microsoft.Office.Core
Imports Janus.Windows.GridEX
Imports System.IO
Imports System.Runtime.InteropServices
Imports ObroVik.MSO

Partial Public Class frmProject
    Inherits System.Windows.Forms.Form

#Region " Declarations "

#End Region

#Region " Class Variables "

#End Region

#Region " Tasks "

    ''' <summary>
    ''' Creates a new Outlook task and records the current project in tblCode before showing it. Two
    ''' rows are written, one with the project id and one with its BuildTreeNodeList description, so
    ''' both are stored by the time the task window appears.
    ''' </summary>
    Public Sub AddNewTask()

        Dim sSql As String = ""
        Dim task As Outlook.TaskItem = Nothing
        Dim row As DataRow
        Try
            Dim currentAddin As AddinModule = AddinModule.CurrentInstance

            ' CreateItem returns a new, unsaved TaskItem. It is released in the Finally block
            ' whether or not the database steps succeed.
            task = CType(currentAddin.OutlookApp.CreateItem(Outlook.OlItemType.olTaskItem), Outlook.TaskItem)

            Using connection As New VistaDBConnection(My.Settings.DefaultConnectionString)
            connection.Open()

            'This portion writes the code for the project to the db.
            sSql = "SELECT CodeID, SystemID, strValue FROM tblCode "
            ' The pair CodeID 'Project' and SystemID 'ID' selects a single setting row, which is
            ' inserted when missing and overwritten when present.
            sSql += " WHERE CodeID = 'Project' AND SystemID = 'ID' "
            Dim adapter As New VistaDBDataAdapter(sSql, connection)
            ' This local builder hides the builder field. It generates the insert and update
            ' commands that adapter.Update runs against tblCode.
            Dim builder As New VistaDBCommandBuilder(adapter)
            table = New DataTable
            adapter.Fill(table)

            ' An empty result means the setting row does not exist yet, so a new row is built. For
            ' example, with mi_ProjectID = 42 the row is 'Project', 'ID', "42".
            If table.Rows.Count = 0 Then
                row = table.NewRow
                row("CodeID") = "Project"
                row("SystemID") = "ID"
                ' "strvalue" still finds the strValue column because DataTable column lookup
                ' ignores case when there is only one match.
                row("strvalue") = mi_ProjectID.ToString
                table.Rows.Add(row)
            Else
                row = table.Rows(0)
                row("strvalue") = mi_ProjectID.ToString
            End If
            ' Update runs an insert for the added row or an update for the changed row, so after
            ' this call the database holds exactly one current project id.
            adapter.Update(table)


            sSql = "SELECT CodeID, SystemID, strValue FROM tblCode "
            ' This is the same upsert pattern as above, this time for the Description row. The
            ' earlier adapter and table are replaced rather than reused.
            sSql += " WHERE CodeID = 'Project' AND SystemID = 'Description' "
            builder.Dispose()
            adapter.Dispose()
            adapter = New VistaDBDataAdapter(sSql, connection)
            builder = New VistaDBCommandBuilder(adapter)
            table = New DataTable
            adapter.Fill(table)

            If table.Rows.Count = 0 Then
                row = table.NewRow
                row("CodeID") = "Project"
                row("SystemID") = "Description"
                ' The stored description is whatever BuildTreeNodeList returns for this project
                ' and connection string.
                row("strvalue") = BuildTreeNodeList(mi_ProjectID, My.Settings.DefaultConnectionString)
                table.Rows.Add(row)
            Else
                row = table.Rows(0)
                row("strvalue") = BuildTreeNodeList(mi_ProjectID, My.Settings.DefaultConnectionString)
            End If
            adapter.Update(table)
            builder.Dispose()
            adapter.Dispose()
            End Using

            ' Display runs only after both writes succeed. If either database step throws, the
            ' task is never shown and the Catch reports the error instead.
            task.Display()
        Catch ex As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch exStack As Exception
                sStackTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in Project.CreateNewTaskItem" & vbCrLf & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        Finally
            ' Releasing the runtime callable wrapper here drops this method's reference to the
            ' TaskItem on both the success and the error path.
            If Not task Is Nothing Then
                ReleaseComObject(task)
                task = Nothing
            End If
        End Try
    End Sub

#End Region

#Region " Files "

    ''' <summary>
    ''' Opens a frmFile for adding a file to this project. LoadFileData must have run first, because
    ''' it is what fills _tableFile, the table the file form receives.
    ''' </summary>
    Public Sub AddNewFile()

        Dim frmF As New frmFile(_tableFile, _adapterFile)
        frmF.iProjectID = mi_ProjectID
        frmF.ProjectForm = Me
        ' The detail form gets the project's tree description, its id and a back-reference to this
        ' form before AddNewFile is called.
        frmF.sProjectTreeDesc = BuildTreeNodeList(mi_ProjectID, My.Settings.DefaultConnectionString)
        frmF.AddNewFile()

    End Sub

    Private Sub NewStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewStripMenuItem.Click
        AddNewFile()
    End Sub

    Private Sub OpenToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem2.Click
        OpenFileInformation()
    End Sub

    Private Sub OpenLatestFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenLatestFileToolStripMenuItem.Click
        OpenFileData()
    End Sub

    ''' <summary>
    ''' A double-click asks whether to open the stored file itself (OpenFileData) or its details
    ''' window (OpenFileInformation). It refuses when the file table is empty.
    ''' </summary>
    Private Sub grdFile_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdFiles.DoubleClick

        Try
            If _tableFile.Rows.Count = 0 Then
                MsgBox("You must add a file before you try and Open it", MsgBoxStyle.Information, "MissingLink Project Center")
                Return
            End If

            Dim frmF As New frmFileDoubleClickSelection

            ' Nothing happens unless the selection dialog returns OK. bOpenFile then picks between
            ' the two paths.
            If frmF.ShowDialog = Windows.Forms.DialogResult.OK Then
                If frmF.bOpenFile = True Then
                    OpenFileData()
                Else
                    OpenFileInformation()
                End If

            End If

        Catch ex As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch exStack As Exception
                sStackTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & ex.Message & " in grdFile.DoubleClick" & vbCrLf & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try

    End Sub

    ''' <summary>
    ''' Saves the newest stored version of the selected file into the storage folder and opens it,
    ''' or opens the linked file for other storage types. The storage folder setting is created on
    ''' first use and always ends in a backslash.
    ''' </summary>
    Private Sub OpenFileData()
        Try
            Dim stFilePath As String = ""

            If _tableFile.Rows.Count = 0 Then
                MsgBox("You must add a file before you Open the file", MsgBoxStyle.Information, "MissingLink Project Center")
                Exit Sub
            End If

            ' An empty folder setting triggers a folder prompt. The chosen path is saved with a
            ' trailing backslash, so later calls skip the prompt.
            If My.Settings.FileStorageFolder = "" Then
                FolderBrowserDialog1.Description = "Select the folder where you would like MissingLink to copy your file to:"
                FolderBrowserDialog1.ShowDialog()
                ' An empty SelectedPath ends the method without saving anything to the settings.
                If FolderBrowserDialog1.SelectedPath = "" Then
                    MsgBox("You must select a folder", MsgBoxStyle.Information, "MissingLink Project Center")
                    Exit Sub
                Else
                    My.Settings.FileStorageFolder = FolderBrowserDialog1.SelectedPath & "\"
                    My.Settings.Save()
                End If
            End If

            ' Mid(s, Len(s), 1) is the last character of the setting. For example, "C:\Docs" ends
            ' in "s", so it becomes "C:\Docs\" and is saved, which keeps the path concatenation
            ' below valid.
            If Mid(My.Settings.FileStorageFolder, Len(My.Settings.FileStorageFolder), 1) <> "\" Then
                My.Settings.FileStorageFolder &= "\"
                My.Settings.Save()
            End If


            ' TOP 1 with ORDER BY DateAdded DESC picks only the most recently added detail row of
            ' the file, so older versions are ignored.
            Dim sSql As String = "SELECT TOP 1 FileDetailID, FileID, FileName, DateAdded, ShortDesc, FileStorageType, LinkedFileName FROM tblFileDetail "
            sSql &= " WHERE FileID = @FileID"
            sSql &= " ORDER BY DateAdded DESC "

            Dim adapter As New VistaDBDataAdapter(sSql, My.Settings.DefaultConnectionString)
            ' The FileID comes from the grid's current row and is passed as a parameter. If the
            ' file has no detail rows, Rows(0) below throws and the Catch reports the error.
            adapter.SelectCommand.Parameters.AddWithValue("@FileID", DirectCast(grdFiles.CurrentRow.DataRow, DataRowView)("FileID"))
            builder = New VistaDBCommandBuilder(adapter)
            Dim table As New DataTable
            adapter.Fill(table)

            ' Fld is given "0" as its fallback. Storage type "0" is handled as content written to
            ' the storage folder, and any other type is handled through LinkedFileName.
            If Fld(table.Rows(0).Item("FileStorageType"), "0") = "0" Then
                ' The target path is the storage folder plus the FileName of the selected grid
                ' row.
                stFilePath = My.Settings.FileStorageFolder & DirectCast(grdFiles.CurrentRow.DataRow, DataRowView)("FileName")
                If File.Exists(stFilePath) Then
                    ' Only an explicit Yes continues. No and Cancel both leave the existing file
                    ' untouched.
                    If Not MsgBox("This file already exists, do you want to continue and overwrite this file?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "MissingLink Project Center") = MsgBoxResult.Yes Then
                        Exit Sub
                    End If
                End If

                Dim fileData As FileStream
                Dim br As BinaryWriter
                ' FileMode.Create truncates an existing file, which is why the overwrite question
                ' above comes first.
                fileData = New FileStream(stFilePath, FileMode.Create, System.IO.FileAccess.ReadWrite)
                br = New BinaryWriter(fileData)
                br.Write(table.Rows(0).Item("FileName"))
                ' Closing the writer also closes the stream, so the file is complete before
                ' Process.Start hands it to its associated application.
                br.Close()
                Process.Start(stFilePath)
            ElseIf table.Rows(0).Item("LinkedFileName") <> "" Then
                ' Process.Start with a path opens the file with its shell association.
                Process.Start(table.Rows(0).Item("LinkedFileName"))
            End If

        Catch ex As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch exStack As Exception
                sStackTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & ex.Message & " in frmProject.OpenFileData" & vbCrLf & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the details window for the selected file. It keeps at most one window per FileID by
    ''' checking the add-in's FileForms registry before creating a new window.
    ''' </summary>
    Public Sub OpenFileInformation()
        Dim fileAlreadyOpen As Boolean = False
        Dim currentAddin As AddinModule = AddinModule.CurrentInstance
        Try
            If grdFiles.RowCount > 0 Then

                Dim id As Integer = CType(DirectCast(grdFiles.CurrentRow.DataRow, DataRowView)("FileID"), Integer)

                'Loop through all instances of the file form objects to see if the selected file is open.
                For i As Integer = 1 To currentAddin.FileForms.Count
                    If DirectCast(currentAddin.FileForms.Item(i), frmFile).iFileID = id Then
                        DirectCast(currentAddin.FileForms.Item(i), frmFile).BringToFront()
                        fileAlreadyOpen = True
                        Exit For
                    End If
                Next

                If Not fileAlreadyOpen Then
                    ' The new form gets the shared file table and adapter, the id, the tree
                    ' description and a back-reference before OpenFile runs.
                    Dim newForm As New frmFile(_tableFile, _adapterFile)
                    newForm.iFileID = id
                    newForm.sProjectTreeDesc = BuildTreeNodeList(mi_ProjectID, My.Settings.DefaultConnectionString)
                    newForm.ProjectForm = Me
                    newForm.OpenFile()
                    ' The form is registered only after OpenFile returns. If OpenFile throws, the
                    ' window is not tracked, and a later open creates a new one.
                    currentAddin.FileForms.Add(newForm)
                End If

            Else
                MsgBox("You must add a file before you select Open", MsgBoxStyle.Information, "MissingLink Project Center")
            End If


        Catch ex As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch exStack As Exception
                sStackTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error occurred: " & ex.Message & " in OpenFile" & vbCrLf & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

#End Region

#Region " Emails "

    ''' <summary>
    ''' Opens the selected e-mail with the same one-window-per-id rule as the file path, using
    ''' EmailForms and EmailID.
    ''' </summary>
    Public Sub OpenEmail()
        Dim emailAlreadyOpen As Boolean = False
        Dim currentAddin As AddinModule = AddinModule.CurrentInstance
        Try
            If grdEmail.RowCount > 0 Then

                ' The id comes from the grid's current row. A zero row count has already been
                ' turned into a message above.
                Dim id As Integer = CType(DirectCast(grdEmail.CurrentRow.DataRow, DataRowView)("EmailID"), Integer)

                'Loop through all instances of the email form objects to see if the selected email is open.
                For i As Integer = 1 To currentAddin.EmailForms.Count
                    If DirectCast(currentAddin.EmailForms.Item(i), frmEmail).iEmailID = id Then
                        DirectCast(currentAddin.EmailForms.Item(i), frmEmail).BringToFront()
                        emailAlreadyOpen = True
                        Exit For
                    End If
                Next

                If Not emailAlreadyOpen Then
                    ' The new e-mail form is built from the shared e-mail table and adapter filled
                    ' by LoadEmailData.
                    Dim newForm As New frmEmail(_tableEmail, _adapterEmail)
                    newForm.iEmailID = id
                    newForm.sProjectTreeDesc = BuildTreeNodeList(mi_ProjectID, My.Settings.DefaultConnectionString)
                    newForm.OpenEmail()
                    currentAddin.EmailForms.Add(newForm)
                End If

            Else
                MsgBox("You must add an Email before you select Open", MsgBoxStyle.Information, "MissingLink Project Center")
            End If


        Catch ex As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch exStack As Exception
                sStackTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error occurred: " & ex.Message & " in OpenEmail" & vbCrLf & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the selected contact, reusing an already open window that has the same ContactID.
    ''' </summary>
    Public Sub OpenContact()

        Dim contactAlreadyOpen As Boolean = False
        Dim currentAddin As AddinModule = AddinModule.CurrentInstance
        Try
            If grdContacts.RowCount > 0 Then

                ' GetRow gives the grid's current row. Its DataRowView is unwrapped to reach the
                ' underlying DataRow.
                Dim aDataRow As DataRow = DirectCast(grdContacts.GetRow.DataRow, DataRowView).Row

                Dim id As Integer = CType(aDataRow("ContactID"), Integer)

                'Loop through all instances of the contact form objects to see if the selected contact is open.
                For i As Integer = 1 To currentAddin.ContactForms.Count
                    If DirectCast(currentAddin.ContactForms.Item(i), frmContact).iContactID = id Then
                        DirectCast(currentAddin.ContactForms.Item(i), frmContact).BringToFront()
                        contactAlreadyOpen = True
                        Exit For
                    End If
                Next

                If Not contactAlreadyOpen Then
                    ' The contact form receives only the contact table; no adapter is passed to
                    ' it.
                    Dim newForm As New frmContact(_tableContacts)
                    newForm.ProjectForm = Me
                    newForm.sProjectTreeDesc = BuildTreeNodeList(mi_ProjectID, My.Settings.DefaultConnectionString)
                    newForm.iContactID = id
                    newForm.OpenContact()
                    currentAddin.ContactForms.Add(newForm)
                End If

            Else
                MsgBox("You must add an Contact before you select Open", MsgBoxStyle.Information, "MissingLink Project Center")
            End If


        Catch ex As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch exStack As Exception
                sStackTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error occurred: " & ex.Message & " in OpenContact" & vbCrLf & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub
    ''' <summary>
    ''' Opens the selected task, reusing an open window that has the same TaskID.
    ''' </summary>
    Public Sub OpenTask()
        Dim taskAlreadyOpen As Boolean = False
        Dim currentAddin As AddinModule = AddinModule.CurrentInstance
        Try

            ' Pending grid edits are committed to the bound row first, so the TaskID and values
            ' read below reflect what the user sees.
            If grdTask.DataChanged Then
                grdTask.Update()
            End If
            If grdTask.RowCount > 0 Then

                Dim aDataRow As DataRow = DirectCast(grdTask.GetRow.DataRow, DataRowView).Row

                Dim id As Integer = CType(aDataRow("TaskID"), Integer)

                'Loop through all instances of the task form objects to see if the selected task is open.
                For i As Integer = 1 To currentAddin.TaskForms.Count
                    If DirectCast(currentAddin.TaskForms.Item(i), frmTask).iTaskID = id Then
                        DirectCast(currentAddin.TaskForms.Item(i), frmTask).BringToFront()
                        taskAlreadyOpen = True
                        Exit For
                    End If
                Next

                If Not taskAlreadyOpen Then
                    ' The task form receives the shared task table and adapter, then this form,
                    ' the tree description and the id before OpenTask runs.
                    Dim newForm As New frmTask(_tableTask, _adapterTask)
                    newForm.ProjectForm = Me
                    newForm.sProjectTreeDesc = BuildTreeNodeList(mi_ProjectID, My.Settings.DefaultConnectionString)
                    newForm.iTaskID = id
                    newForm.OpenTask()
                    currentAddin.TaskForms.Add(newForm)
                End If

            Else
                MsgBox("You must add an Task before you select Open", MsgBoxStyle.Information, "MissingLink Project Center")
            End If


        Catch ex As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch exStack As Exception
                sStackTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error occurred: " & ex.Message & " in OpenTask" & vbCrLf & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub
    ''' <summary>
    ''' Opens the appointment selected in the schedule control, reusing an open window that has the
    ''' same AppointmentID.
    ''' </summary>
    Public Sub OpenAppointment()
        Dim appointmentAlreadyOpen As Boolean = False
        Dim currentAddin As AddinModule = AddinModule.CurrentInstance
        Try
            ' When several appointments are selected, only the first one is opened.
            If schAppointment.SelectedAppointments.Count > 0 Then

                ' GetValue reads the AppointmentID field of the row bound to that schedule entry.
                Dim id As Integer = CType(schAppointment.SelectedAppointments(0).GetValue("AppointmentID"), Integer)

                'Loop through all instances of the appointment form objects to see if the selected appointment is open.
                For i As Integer = 1 To currentAddin.AppointmentForms.Count
                    If DirectCast(currentAddin.AppointmentForms.Item(i), frmAppointment).iAppointmentID = id Then
                        DirectCast(currentAddin.AppointmentForms.Item(i), frmAppointment).BringToFront()
                        appointmentAlreadyOpen = True
                        Exit For
                    End If
                Next

                If Not appointmentAlreadyOpen Then
                    ' Unlike the other detail forms, this one also receives bsAppointment along
                    ' with the appointment table and adapter.
                    Dim newForm As New frmAppointment(_tableAppointment, _adapterAppointment, bsAppointment)
                    newForm.ProjectForm = Me
                    newForm.sProjectTreeDesc = BuildTreeNodeList(mi_ProjectID, My.Settings.DefaultConnectionString)
                    newForm.iAppointmentID = id
                    newForm.OpenAppointment()
                    currentAddin.AppointmentForms.Add(newForm)
                End If

            Else
                MsgBox("You must add an Appointment before you select Open", MsgBoxStyle.Information, "MissingLink Project Center")
            End If


        Catch ex As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch exStack As Exception
                sStackTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error occurred: " & ex.Message & " in OpenAppointment" & vbCrLf & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' The Open menu item and a double-click on the e-mail grid both go through OpenEmail.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        OpenEmail()
    End Sub

    Private Sub grdEmail_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdEmail.DoubleClick
        OpenEmail()
    End Sub

#End Region

#Region " Tab Page Data "

    ''' <summary>
    ''' Reloads this project's e-mails into a new _tableEmail and binds grdEmail to it. OpenEmail
    ''' later reads EmailID from that grid and passes the table to frmEmail.
    ''' </summary>
    Public Sub LoadEmailData()
        Try
            Dim sSql As String

            ' The Using blocks dispose the connection, adapter and builder. Only the filled table
            ' outlives this method.
            Using vistaConnection As New VistaDBConnection(My.Settings.DefaultConnectionString)
                vistaConnection.Open()
                sSql = "SELECT EmailID, ProjectID, EmailDate, SentTo, SentFrom, Subject, EmailBody, ImportanceID, "
                sSql &= " ActualEmail, EmailDesc, OutlookEmailID, DateTransferred FROM tblEmail "
                ' The ProjectID parameter limits the rows to mi_ProjectID. A project with no
                ' e-mails yields an empty table, which OpenEmail checks through RowCount.
                sSql &= " WHERE ProjectID = @ProjectID"
                Using adapter As New VistaDBDataAdapter(sSql, vistaConnection)
                    adapter.SelectCommand.Parameters.AddWithValue("@ProjectID", mi_ProjectID)
                    Using builder As New VistaDBCommandBuilder(adapter)
                        _tableEmail = New DataTable
                        adapter.Fill(_tableEmail)
                        grdEmail.DataSource = _tableEmail
                    End Using
                End Using
                vistaConnection.Close()
            End Using
        Catch ex As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch exStack As Exception
                sStackTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occured:" & ex.Message & " in frmProject.LoadEmailData" & vbCrLf & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try

    End Sub

    ''' <summary>
    ''' Loads this project's appointments into a new _tableAppointment and binds the schedule to it.
    ''' OpenAppointment reads AppointmentID from the selected entries.
    ''' </summary>
    Public Sub LoadAppointmentData()
        Try
            Dim sSql As String

            Using vistaConnection As New VistaDBConnection(My.Settings.DefaultConnectionString)
                vistaConnection.Open()
                sSql = "SELECT AppointmentID, ProjectID, StartTime, EndTime, AppointmentSummary, RecurrencePatternInfo, AppointmentDesc, DateTransferred, "
                sSql &= " ImportanceID, ActualAppointment, OutlookAppointmentID "
                sSql &= " FROM tblAppointment "
                sSql &= " WHERE ProjectID = @ProjectID"
                Using adapter As New VistaDBDataAdapter(sSql, vistaConnection)
                    adapter.SelectCommand.Parameters.AddWithValue("@ProjectID", mi_ProjectID)
                    Using builder As New VistaDBCommandBuilder(adapter)
                        _tableAppointment = New DataTable
                        adapter.Fill(_tableAppointment)

                        ' The column mappings are set before DataSource, so the schedule already
                        ' knows which columns hold the times, the text and the recurrence data
                        ' when the table is bound.
                        Me.schAppointment.EndTimeMember = "EndTime"
                        Me.schAppointment.StartTimeMember = "StartTime"
                        Me.schAppointment.TextMember = "AppointmentSummary"
                        Me.schAppointment.RecurrenceInfoMember = "RecurrencePatternInfo"

                        Me.schAppointment.DataSource = _tableAppointment
                    End Using
                End Using
                vistaConnection.Close()
            End Using
        Catch ex As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch exStack As Exception
                sStackTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occured:" & ex.Message & " in frmProject.LoadAppointmentData" & vbCrLf & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try

    End Sub

    ''' <summary>
    ''' Loads this project's files into a new _tableFile and binds grdFiles to it. The file-opening
    ''' methods read FileID and FileName from this grid and check _tableFile for rows.
    ''' </summary>
    Public Sub LoadFileData()
        Try
            Dim sSql As String

            Using vistaConnection As New VistaDBConnection(My.Settings.DefaultConnectionString)
                vistaConnection.Open()
                ' FileName and FileID must stay in this select, because OpenFileData and
                ' OpenFileInformation read both from the grid's current row.
                sSql = "SELECT FileID, ShortDesc, LongDesc, DateCreated, ProjectID, FileName, ImportanceID, EmailID FROM tblFile "
                sSql &= " WHERE ProjectID = @ProjectID"
                Using adapter As New VistaDBDataAdapter(sSql, vistaConnection)
                    adapter.SelectCommand.Parameters.AddWithValue("@ProjectID", mi_ProjectID)
                    Using builder As New VistaDBCommandBuilder(adapter)
                        _tableFile = New DataTable
                        adapter.Fill(_tableFile)
                        grdFiles.DataSource = _tableFile
                    End Using
                End Using
                vistaConnection.Close()
            End Using
        Catch ex As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch exStack As Exception
                sStackTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occured:" & ex.Message & " in frmProject.LoadFileData" & vbCrLf & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

#End Region

End Class
