Imports ObroVik.OL
Imports ObroVik.MSO
Imports Microsoft.Office
Imports System.Windows
Imports VistaDB
Imports VistaDB.Provider

''' <summary>
''' Edits one file record and its stored versions. A caller builds the form with a table of file
''' rows, sets iFileID, iProjectID and sProjectTreeDesc, then calls OpenFile for an existing record
''' or AddNewFile for a new one. Either call fills the importance list, the two tag lists and the
''' version grid, then shows the form. Version rows live in _tableFileDetails and are changed in
''' memory by the add and delete buttons, so nothing reaches the database until UpdateData writes
''' the tblFile row, the version rows and the tag links in one VistaDB transaction, from OK or from
''' the save prompt on closing. mb_DataChanged is set by edits and cleared after loading or saving,
''' and it decides whether closing asks to save.
''' </summary>
Public Class frmFile

    ''' <summary>
    ''' Project path shown read-only in txtProject; set through sProjectTreeDesc before OpenFile or
    ''' AddNewFile, which copy it into the box.
    ''' </summary>
    Private ms_ProjectTreeDesc As String
    ' Set old and new data tables.
    Dim my_Table As DataTable
    Dim my_Adapter As VistaDBDataAdapter
    ''' <summary>
    ''' Row of my_Table whose FileID matches mi_FileID, found by OpenFile; it stays Nothing when no
    ''' row matches, and OpenFile then reports the record as deleted.
    ''' </summary>
    Dim my_Row As DataRow
    Dim my_BS As BindingSource

    ''' <summary>
    ''' In-memory version rows for this file; rows added or removed here are written to
    ''' tblFileDetail only when UpdateData calls Update on _adapterFileDetails.
    ''' </summary>
    Dim _tableFileDetails As DataTable
    ''' <summary>
    ''' Kept after LoadFileDetails so that UpdateData can reuse this adapter, and the commands
    ''' derived from its SELECT, inside the save transaction.
    ''' </summary>
    Dim _adapterFileDetails As VistaDBDataAdapter
    ''' <summary>
    ''' Holds the command builder attached to _adapterFileDetails, which supplies the insert, update
    ''' and delete commands that Update needs for changed version rows.
    ''' </summary>
    Private builder As VistaDBCommandBuilder
    Private ImportanceTable As DataTable
    ''' <summary>
    ''' True once anything has been edited; FormClosing asks to save only while it is True, so
    ''' loading and successful saving reset it.
    ''' </summary>
    Dim mb_DataChanged As Boolean = False
    ''' <summary>
    ''' Set only by AddNewFile; tells UpdateData to read the identity of the tblFile row it just
    ''' inserted and adopt it as mi_FileID.
    ''' </summary>
    Dim mb_AddNewRow As Boolean = False
    ''' <summary>
    ''' Key of the file record; every query here filters on it, and UpdateData replaces it with the
    ''' new identity for a new record.
    ''' </summary>
    Dim mi_FileID As Integer
    ''' <summary>
    ''' Used only when UpdateData has to insert the tblFile row, as its ProjectID.
    ''' </summary>
    Dim mi_ProjectID As Integer
    Dim my_Project As frmProject

    Public Property sProjectTreeDesc() As String
        Get
            Return ms_ProjectTreeDesc
        End Get

        Set(ByVal Value As String)
            ms_ProjectTreeDesc = Value
        End Set
    End Property

    Public Property ProjectForm() As frmProject
        Get
            Return my_Project
        End Get

        Set(ByVal Value As frmProject)
            my_Project = Value
        End Set
    End Property

    Public Property iFileID() As Integer
        Get
            Return mi_FileID
        End Get

        Set(ByVal Value As Integer)
            mi_FileID = Value
        End Set
    End Property

    Public Property iProjectID() As Integer
        Get
            Return mi_ProjectID
        End Get

        Set(ByVal Value As Integer)
            mi_ProjectID = Value
        End Set
    End Property

    ''' <summary>
    ''' table must carry FileID, FileName, LongDesc, DateCreated and ImportanceID columns, because
    ''' OpenFile filters it by FileID and reads those columns.
    ''' </summary>
    Public Sub New(table As DataTable, ByRef _adapterFile As VistaDBDataAdapter)

        ' This call is required by the designer.
        InitializeComponent()

        my_Table = table
        my_Adapter = _adapterFile
    End Sub

    ''' <summary>
    ''' Binds the version grid, through bsFileDetails, to every tblFileDetail row for mi_FileID. The
    ''' connection closes when the Using ends, so UpdateData later points the kept adapter at its
    ''' own connection. Errors are reported in a message box and then passed on, so the caller
    ''' does not show the form.
    ''' </summary>
    Private Sub LoadFileDetails()
        Try
            Dim _strSql As String
            Using _connectStr As New VistaDBConnection(My.Settings.DefaultConnectionString)
                _connectStr.Open()

                _strSql = "SELECT FileDetailID, FileID, FileName, DateAdded, ShortDesc, FileStorageType, LinkedFileName FROM tblFileDetail "
                _strSql &= " WHERE FileID = " & mi_FileID.ToString
                _adapterFileDetails = New VistaDBDataAdapter(_strSql, _connectStr)

                builder = New VistaDBCommandBuilder(_adapterFileDetails)

                _tableFileDetails = New DataTable
                _adapterFileDetails.Fill(_tableFileDetails)

                bsFileDetails.DataSource = _tableFileDetails
                grdDetails.DataSource = bsFileDetails
                _connectStr.Close()
            End Using
        Catch ex As Exception
            ' Reading StackTrace sits in its own Try so that building the report cannot throw out
            ' of the handler; the same pattern repeats in every handler below.
            Dim sTrace As String
            sTrace = ""

            Try
                sTrace = ex.StackTrace
            Catch ex2 As Exception
                sTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred:" & ex.Message & " in LoadFileDetails" & vbCrLf & "Stack Trace:" & sTrace, vbOKOnly + vbInformation, "MissingLink Project Center")
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads an existing file record into the form and shows it. The importance list is bound
    ''' first, so that SelectedValue can then pick the stored ImportanceID. The record row comes
    ''' from the table given to the constructor, not from the database. Tags are split so that no
    ''' tag is in both lists: available ones are SYSTEM or File tags not yet linked in tblFileTag,
    ''' and selected ones are the TagIDs already linked.
    ''' </summary>
    Public Sub OpenFile()
        Dim my_View As DataView
        Dim _strSql As String = ""
        Try

            Using _connectStr As New VistaDBConnection(My.Settings.DefaultConnectionString)
                _connectStr.Open()
                _strSql = "SELECT ImportanceID, Description FROM tblImportance ORDER BY ImportanceOrder"
                Using Adapter As New VistaDBDataAdapter(_strSql, _connectStr)
                    ImportanceTable = New DataTable
                    Adapter.Fill(ImportanceTable)
                    ' DisplayMember and ValueMember are both ImportanceID, so the list shows and
                    ' returns the ID itself; Description is fetched but not displayed.
                    cmbImportance.DisplayMember = "ImportanceID"
                    cmbImportance.ValueMember = "ImportanceID"
                    cmbImportance.DataSource = ImportanceTable
                End Using
                _connectStr.Close()
            End Using

            ' Get row to update.
            my_View = New DataView(my_Table)
            ' Filters the caller's table rather than querying tblFile, so the form shows the row
            ' as held in memory; only the first match is used.
            my_View.RowFilter = "FileID = " & mi_FileID.ToString

            ' With no match my_Row keeps its previous value, which is Nothing on a fresh form, and
            ' the Else branch reports the record as deleted without showing the form.
            If my_View.Count > 0 Then my_Row = my_View.Item(0).Row
            If Not my_Row Is Nothing Then
                Me.txtFileName.Text = Fld(my_Row("FileName"), "")
                txtLongFileDesc.Text = Fld(my_Row("LongDesc"), "")
                txtDateCreated.Text = Fld(my_Row("DateCreated"), "")
                ' Relies on the list being bound to ImportanceTable above, since SelectedValue is
                ' matched against the ValueMember column.
                cmbImportance.SelectedValue = my_Row("ImportanceID")
                txtProject.Text = ms_ProjectTreeDesc
                ' Load all tags that have not been selected for this file.
                Using connectStr As New VistaDBConnection(My.Settings.DefaultConnectionString)
                    connectStr.Open()
                    ' first load all of the tags that are not assigned to this File
                    _strSql = "SELECT TagID FROM tblTag WHERE (SystemID = 'SYSTEM' OR SystemID = 'File') "
                    ' NOT IN leaves out tags already linked to this file, so the two lists never
                    ' share a tag.
                    _strSql &= " AND TagID NOT IN (SELECT TagID FROM tblFileTag WHERE FileID = " & mi_FileID.ToString & ")"

                    Using Adapter2 As New VistaDBDataAdapter(_strSql, connectStr)
                        Using _tableTagTags As New DataTable
                            Adapter2.Fill(_tableTagTags)

                            ' Only the raw TagID value is added, so the list items are exactly the
                            ' IDs that UpdateData writes back to tblFileTag.
                            For Each Record In _tableTagTags.Rows
                                lstAvailableTags.Items.Add(Record("TagID"))
                            Next
                        End Using
                    End Using

                    ' now load all that are assigned to this File
                    'set selected tags
                    _strSql = "SELECT TagID FROM tblFileTag WHERE FileID = " & mi_FileID.ToString

                    Using _adapterTagSelected As New VistaDBDataAdapter(_strSql, connectStr)
                        Using _tableTagSelected As New DataTable
                            _adapterTagSelected.Fill(_tableTagSelected)
                            For Each Record In _tableTagSelected.Rows
                                lstSelectedTags.Items.Add(Record("TagID"))
                            Next
                        End Using
                    End Using

                    connectStr.Close()
                End Using

                ' Load details for file
                LoadFileDetails()
                ' Show is modeless: the caller keeps running, and the outcome of the form is
                ' handled in its OK, FormClosing and FormClosed handlers rather than returned.
                Me.Show()
            Else
                MsgBox("The MissingLink File record has been deleted", vbOKOnly + vbInformation, "MissingLink Project Center")
            End If
            ' Filling the notes box and the combo above fires their change handlers, which set
            ' mb_DataChanged, so it is cleared here and closing an untouched form does not ask to
            ' save.
            mb_DataChanged = False
        Catch ex As Exception
            Dim sTrace As String
            sTrace = ""

            Try
                sTrace = ex.StackTrace
            Catch ex2 As Exception
                sTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in frmEmail.OpenFile" & vbCrLf & "Stack Trace:" & sTrace, vbOKOnly + vbInformation, "MissingLink Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the form for a record that does not exist yet and shows it. It shows the current
    ''' time as the creation date, picks the first importance, and loads versions and tags with the
    ''' current mi_FileID. mb_AddNewRow is set first so that UpdateData fetches the new identity.
    ''' Unlike OpenFile, this never clears mb_DataChanged, so closing without OK offers to save.
    ''' </summary>
    Public Sub AddNewFile()
        Dim _strSql As String = ""
        Try
            mb_AddNewRow = True
            Using _connectStr As New VistaDBConnection(My.Settings.DefaultConnectionString)
                _connectStr.Open()
                _strSql = "SELECT ImportanceID, Description FROM tblImportance ORDER BY ImportanceOrder"
                Using Adapter As New VistaDBDataAdapter(_strSql, _connectStr)
                    ImportanceTable = New DataTable
                    Adapter.Fill(ImportanceTable)
                    cmbImportance.DisplayMember = "ImportanceID"
                    cmbImportance.ValueMember = "ImportanceID"
                    cmbImportance.DataSource = ImportanceTable
                    ' Index 0 is the first row by ImportanceOrder; with an empty tblImportance
                    ' this throws, and the catch below reports it before the form is shown.
                    cmbImportance.SelectedIndex = 0
                End Using
                _connectStr.Close()
            End Using

            txtProject.Text = ms_ProjectTreeDesc
            ' Display only: UpdateData stamps DateCreated with its own Now when it inserts the
            ' row, and it never reads this box.
            txtDateCreated.Text = Format(Now, "MM/dd/yyyy hh:mm:ss tt")

            ' Load details for file
            LoadFileDetails()

            ' Load all tags that have not been selected for this file.
            Using connectStr As New VistaDBConnection(My.Settings.DefaultConnectionString)
                connectStr.Open()
                ' first load all of the tags that are not assigned to this File
                _strSql = "SELECT TagID FROM tblTag WHERE (SystemID = 'SYSTEM' OR SystemID = 'File') "
                _strSql &= " AND TagID NOT IN (SELECT TagID FROM tblFileTag WHERE FileID = " & mi_FileID.ToString & ")"
                Using Adapter2 As New VistaDBDataAdapter(_strSql, connectStr)
                    Using _tableTagTags As New DataTable
                        Adapter2.Fill(_tableTagTags)

                        For Each Record In _tableTagTags.Rows
                            lstAvailableTags.Items.Add(Record("TagID"))
                        Next
                    End Using
                End Using

                ' now load all that are assigned to this File
                'set selected tags
                _strSql = "SELECT TagID FROM tblFileTag WHERE FileID = " & mi_FileID.ToString

                Using _adapterTagSelected As New VistaDBDataAdapter(_strSql, connectStr)
                    Using _tableTagSelected As New DataTable
                        _adapterTagSelected.Fill(_tableTagSelected)
                        For Each Record In _tableTagSelected.Rows
                            lstSelectedTags.Items.Add(Record("TagID"))
                        Next
                    End Using
                End Using

                connectStr.Close()
            End Using
            Me.Show()

        Catch ex As Exception
            Dim sTrace As String
            sTrace = ""

            Try
                sTrace = ex.StackTrace
            Catch ex2 As Exception
                sTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in frmEmail.AddNewFile" & vbCrLf & "Stack Trace:" & sTrace, vbOKOnly + vbInformation, "MissingLink Project Center")
        End Try

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Close still runs FormClosing, so unsaved edits trigger the save prompt even after
        ' Cancel.
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' Saves, closes, then refreshes the file grid of the project view. mb_DataChanged is cleared
    ''' before Close so that FormClosing does not ask to save again. The refresh takes the first
    ''' instance of the first forms-manager item as a frmProjectOverview and the first control of
    ''' its uiPanel2Container as a frmProject. Nothing is refreshed when there is no instance or the
    ''' container is empty. If the save fails, the form stays open and UpdateData has already shown
    ''' the error.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            Dim bResult As Boolean = UpdateData()
            If bResult Then
                mb_DataChanged = False
                DialogResult = Windows.Forms.DialogResult.OK
                Close()
                Dim adxModule As AddinModule = AddinModule.CurrentInstance

                If adxModule.AdxOlFormsManager1.Items.Item(0).FormInstanceCount > 0 Then
                    If TryCast(adxModule.AdxOlFormsManager1.Items.Item(0).FormInstances(0), frmProjectOverview).uiPanel2Container.Controls.Count > 0 Then
                        Dim _frm As frmProject = (CType(CType(adxModule.AdxOlFormsManager1.Items.Item(0).FormInstances(0), frmProjectOverview).uiPanel2Container.Controls(0), frmProject))

                        _frm.LoadFileData() 'update the grid for the file 
                    End If
                End If
            End If

        Catch ex As Exception
            Dim sTrace As String
            sTrace = ""

            Try
                sTrace = ex.StackTrace
            Catch ex2 As Exception
                sTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in frmEmail.OKButton" & vbCrLf & "Stack Trace:" & sTrace, vbOKOnly + vbInformation, "MissingLink Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the whole form in one transaction: the tblFile row, then the version rows, then the
    ''' tag links, returning True only after Commit. The order matters because a new record's
    ''' identity must be known before version rows and tag links can carry its FileID. Any failure
    ''' inside the transaction rolls everything back, shows a message and returns False.
    ''' </summary>
    Private Function UpdateData() As Boolean

        Dim bInTransaction As Boolean = False
        Dim row As DataRow

        Try
            ' Turn on wait cursor.
            Cursor = Cursors.WaitCursor

            Using connectStr As New VistaDBConnection(My.Settings.DefaultConnectionString)
                connectStr.Open()
                Using updateTransaction As VistaDBTransaction = connectStr.BeginTransaction()

                    bInTransaction = True
                    Try
                        Dim _strSql As String = ""

                        ' Reads the row by key inside the transaction. No row means a new record,
                        ' which is created with ProjectID and the current time as DateCreated; an
                        ' existing row keeps its stored date.
                        _strSql = "SELECT FileID, LongDesc, ImportanceID, FileName, ProjectID, DateCreated FROM tblFile WHERE FileID = " & mi_FileID
                        Using _adapter As New VistaDBDataAdapter(_strSql, connectStr)
                            _adapter.SelectCommand.Transaction = updateTransaction
                            Using builder As New VistaDBCommandBuilder(_adapter)
                                Using _table As New DataTable
                                    _adapter.Fill(_table)
                                    If _table.Rows.Count = 0 Then
                                        row = _table.NewRow
                                        row("ProjectID") = mi_ProjectID
                                        row("DateCreated") = Now
                                    Else
                                        row = _table.Rows(0)
                                    End If

                                    row("LongDesc") = txtLongFileDesc.Text
                                    row("ImportanceID") = cmbImportance.SelectedValue
                                    row("FileName") = txtFileName.Text

                                    ' Added only in the new-record case, after its fields are
                                    ' filled; Update then inserts it, or updates the existing row
                                    ' through the builder's commands.
                                    If _table.Rows.Count = 0 Then _table.Rows.Add(row)
                                    _adapter.Update(_table)
                                End Using
                            End Using
                        End Using

                        If mb_AddNewRow Then
                            'get last ID added to set as FileID
                            _strSql = "SELECT @@IDENTITY "
                            Using maxCommand As New VistaDBCommand(_strSql, connectStr)
                                maxCommand.Transaction = updateTransaction
                                ' ExecuteScalar returns an Object, which is converted to Integer
                                ' on assignment; later steps all use this new mi_FileID.
                                mi_FileID = maxCommand.ExecuteScalar
                            End Using
                        End If
                        'save all File Details  here
                        If _tableFileDetails.Rows.Count > 0 Then
                            'new rows have no file ID yet so set it here. Deleted rows cannot have properties changed 
                            'after they are deleted so we dont need to worry about changing it back to unchanged. 
                            For Each rowFileDetail As DataRow In _tableFileDetails.Rows
                                ' Rows loaded from the database already carry the key and deleted
                                ' rows cannot be edited, so only Added rows, possibly created
                                ' before the key existed, get it here.
                                If rowFileDetail.RowState = DataRowState.Added Then
                                    rowFileDetail("FileID") = mi_FileID
                                End If
                            Next
                        End If

                        ' The adapter was filled on a connection that LoadFileDetails has since
                        ' closed; pointing its select command at this connection and transaction
                        ' lets the builder's commands run inside the save.
                        _adapterFileDetails.SelectCommand.Connection = connectStr
                        _adapterFileDetails.SelectCommand.Transaction = updateTransaction
                        _adapterFileDetails.AcceptChangesDuringUpdate = False
                        _adapterFileDetails.Update(_tableFileDetails)
                        'Delete Tags for this File
                        _strSql = "DELETE FROM tblFileTag WHERE FileID = " & mi_FileID.ToString
                        Using tagCommand As New VistaDBCommand(_strSql, connectStr)
                            tagCommand.Transaction = updateTransaction
                            tagCommand.ExecuteNonQuery()
                        End Using

                        _strSql = "SELECT FileID, TagID FROM tblFileTag WHERE FileID = " & mi_FileID.ToString
                        Using _adapter As New VistaDBDataAdapter(_strSql, connectStr)
                            _adapter.SelectCommand.Transaction = updateTransaction
                            Using builder As New VistaDBCommandBuilder(_adapter)
                                Using _table As New DataTable

                                    ' Filled after the DELETE in the same transaction, so the
                                    ' table starts empty and serves only as the schema for the new
                                    ' rows.
                                    _adapter.Fill(_table)

                                    For idx As Integer = 0 To lstSelectedTags.Items.Count - 1
                                        row = _table.NewRow()
                                        ' iFileID returns mi_FileID, so for a new record this is
                                        ' already the identity read above.
                                        row("FileID") = iFileID
                                        row("TagID") = lstSelectedTags.Items(idx)
                                        _table.Rows.Add(row)
                                    Next

                                    _adapter.Update(_table)
                                End Using
                            End Using
                        End Using

                        updateTransaction.Commit()
                        bInTransaction = False
                        _tableFileDetails.AcceptChanges()
                        UpdateData = True
                        Cursor = Cursors.Default
                        UpdateData = True

                    Catch ex As Exception
                        UpdateData = False
                        Cursor = Cursors.Default
                        ' bInTransaction is cleared right after Commit, so a transaction that was
                        ' already committed is never rolled back here.
                        If bInTransaction Then
                            updateTransaction.Rollback()
                        End If

                        Dim _errTrace As String = ""

                        Try
                            _errTrace = ex.StackTrace
                        Catch _exTrace As Exception
                            _errTrace = "Unable to get stack trace."
                        End Try

                        MsgBox("The following error occurred: " & ex.Message & " in File.UpdateData " & vbCrLf & "Stack trace:" & _errTrace, vbOKOnly + vbInformation, "MissingLink Project Center")
                    End Try
                End Using
                connectStr.Close()
            End Using
        Catch ex As Exception
            ' Reached only when the connection cannot be opened or the transaction cannot start;
            ' the inner catch handles every failure after that.
            Cursor = Cursors.Default
            Dim sTrace As String = ""
            Try
                sTrace = ex.StackTrace
            Catch ex2 As Exception
                sTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error occurred: " & ex.Message & " in AddNewRow " & vbCrLf & "Stack Trace:" & sTrace, vbOKOnly + vbInformation, "MissingLink Project Center")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Removes this form from the add-in's FileForms collection, matched by iFileID; the loop
    ''' starts at 1 because the collection is indexed from one. Exit For matters because the upper
    ''' bound is fixed when the loop starts, so after a Remove, continuing could index past the
    ''' shrunk collection.
    ''' </summary>
    Private Sub frmFile_FormClosed(ByVal sender As System.Object, _
                 ByVal e As System.Windows.Forms.FormClosedEventArgs) _
                 Handles MyBase.FormClosed
        Dim _addin As AddinModule = AddinModule.CurrentInstance
        Try
            For intLoop As Integer = 1 To _addin.FileForms.Count
                If CType(_addin.FileForms(intLoop), frmFile).iFileID = Me.iFileID Then
                    _addin.FileForms.Remove(intLoop)
                    Exit For
                End If
            Next
        Catch ex As Exception
            MsgBox("The following error occurred: " & ex.Message & " in frmFile_FormClosed",
                   vbOKOnly + vbInformation, "MissingLink Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Only prompts while mb_DataChanged is True. Closing through OK never prompts, because OK
    ''' clears the flag before calling Close.
    ''' </summary>
    Private Sub frmFile_FormClosing(ByVal sender As System.Object, _
                   ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                   Handles MyBase.FormClosing

        If mb_DataChanged Then

            ' vbOKCancel (1) plus vbAbortRetryIgnore (2) gives 3, the Yes/No/Cancel set, with
            ' vbQuestion (32) for the icon. Yes saves and keeps the form open if the save fails,
            ' Cancel keeps it open, and No closes without saving.
            Select Case MsgBox("Do you want to save your changes?", vbOKCancel + vbQuestion + vbAbortRetryIgnore, "MissingLink Project Center")
                Case MsgBoxResult.Yes
                    If Not UpdateData() Then
                        e.Cancel = True
                    End If

                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If

    End Sub

    Private Sub cmdAddFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddFile.Click
        ' The dialog gets the same table, adapter and binding source that back the grid; any
        ' change it makes waits in memory for UpdateData.
        Dim _frmAddFile As New frmSelectFileToAdd(_tableFileDetails, _adapterFileDetails, bsFileDetails)

        ' For a new record this is not yet a saved key; UpdateData gives added rows the real
        ' FileID when it saves.
        _frmAddFile.iFileID = mi_FileID
        _frmAddFile.sFileName = txtFileName.Text

        If _frmAddFile.AddNew Then
            ' A name returned by the dialog fills txtFileName only when no name has been typed
            ' yet.
            If txtFileName.Text = "" Then txtFileName.Text = _frmAddFile.sFileName
            mb_DataChanged = True
        End If

    End Sub

    ''' <summary>
    ''' RemoveCurrent deletes the grid's current row in _tableFileDetails. A saved row is marked
    ''' Deleted and a never-saved row is dropped outright. The row leaves tblFileDetail only when
    ''' UpdateData runs; closing without saving keeps it in the database.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Try
            If bsFileDetails.Count = 0 Then
                MsgBox("You must add a file before you try to delete a file", vbOKOnly + vbInformation, "MissingLink Project Center")
            Else
                Dim results As MsgBoxResult = _
                    MsgBox("Are you sure you want to delete this file?", _
                        vbYesNo + vbQuestion, "MissingLink Project Center")

                ' If user approves, delete selected file.
                If results = MsgBoxResult.Yes Then
                    bsFileDetails.RemoveCurrent()
                    mb_DataChanged = True
                End If
            End If
        Catch ex As Exception
            Dim _strTrace As String

            _strTrace = ""
            Try
                _strTrace = ex.StackTrace
            Catch ex2 As Exception
                _strTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & ex.Message & " in FileDetail.delete" & vbCrLf & "Stack Trace:" & _strTrace,
                    vbOKOnly + vbInformation, "MissingLink Project Center")

        End Try
    End Sub

    ''' <summary>
    ''' Saves to a path chosen in SaveFileDialog1, with txtFileName suggested as the name. What is
    ''' written is the current row's FileName column value. Current returns an Object, so the Write
    ''' overload is chosen at run time from the value's type. FileMode.Create replaces any existing
    ''' file at that path.
    ''' </summary>
    Private Sub cmdGetFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGetFile.Click
        Dim oStream As System.IO.FileStream
        Dim oWriter As System.IO.BinaryWriter

        Try
            'write out file here
            If bsFileDetails.Count = 0 Then
                MsgBox("You must add a file before you get the file", vbOKOnly + vbInformation, "MissingLink Project Center")
            Else
                SaveFileDialog1.FileName = txtFileName.Text
                If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

                    ' Open the stream and write the file.
                    oStream = New System.IO.FileStream(SaveFileDialog1.FileName, IO.FileMode.Create, _
                                        IO.FileAccess.ReadWrite)
                    Try
                        oWriter = New System.IO.BinaryWriter(oStream)

                        oWriter.Write(bsFileDetails.Current("FileName"))
                        ' Closing the BinaryWriter also closes oStream.
                        oWriter.Close()
                    Finally
                        oStream.Close()
                    End Try
                    MsgBox("The file was written successfully!", vbOKOnly + vbInformation, "MissingLink Project Center")
                End If
            End If
        Catch ex As Exception
            Dim _strTrace As String

            _strTrace = ""
            Try
                _strTrace = ex.StackTrace
            Catch ex2 As Exception
                _strTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & ex.Message & " in FileDetail.SaveFileDialog" & vbCrLf & "Stack Trace:" & _strTrace,
                    vbOKOnly + vbInformation, "MissingLink Project Center")

        End Try

    End Sub

    Private Sub txtShortFileDesc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        mb_DataChanged = True
    End Sub

    ''' <summary>
    ''' txtFileName has no such handler, so changing only the name does not trigger the save prompt.
    ''' </summary>
    Private Sub txtLongFileDesc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLongFileDesc.TextChanged
        mb_DataChanged = True
    End Sub

    ''' <summary>
    ''' Also fires when the data source is bound and when AddNewFile sets SelectedIndex, so a new
    ''' form starts out marked as changed.
    ''' </summary>
    Private Sub cmbImportance_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbImportance.SelectedIndexChanged
        mb_DataChanged = True
    End Sub

    ''' <summary>
    ''' HelpNamespace points to the help file in the application's startup folder; with the TopicId
    ''' navigator the keyword is read as a topic ID, so F1 on this form opens that topic.
    ''' </summary>
    Private Sub frmFile_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        'make each individual form access the help 
        HelpProvider1.HelpNamespace = Application.StartupPath & "\" & "MissingLinkProjectCenter.chm"
        HelpProvider1.SetHelpKeyword(Me, "3900")
        HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        HelpProvider1.SetShowHelp(Me, True)

    End Sub

    ''' <summary>
    ''' Copies every selected available tag into lstSelectedTags, then removes them from
    ''' lstAvailableTags. Removing an item also drops it from SelectedItems, so removal runs from
    ''' the end. With three selected, indexes 2, 1 and 0 stay valid as the count falls to 2, 1 and
    ''' 0. An ascending loop would remove items 0 and 1, then fail at index 2.
    ''' </summary>
    Private Sub btnAddItem_Click(sender As System.Object, e As System.EventArgs) Handles btnAddItem.Click
        Dim idx As Integer = 0
        Try
            If lstAvailableTags.SelectedItems.Count = 0 Then
                MsgBox("You must select from the available tag list before you press the Add button.", vbOKOnly + vbInformation, "MissingLink Project Center")
            Else
                For idx = 0 To lstAvailableTags.SelectedItems.Count - 1
                    lstSelectedTags.Items.Add(lstAvailableTags.SelectedItems.Item(idx))
                Next
                'remove in descending order
                For idx = lstAvailableTags.SelectedItems.Count - 1 To 0 Step -1
                    lstAvailableTags.Items.Remove(lstAvailableTags.SelectedItems.Item(idx))
                Next

            End If
        Catch ex As Exception
            Dim sTrace As String
            sTrace = ""

            Try
                sTrace = ex.StackTrace
            Catch ex2 As Exception
                sTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in ProjectDetails.AddButton" & vbCrLf & "Stack Trace:" & sTrace, vbOKOnly + vbInformation, "MissingLink Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of btnAddItem_Click: copies the selected tags back to the available list, then
    ''' removes them from the end of SelectedItems for the same index reason.
    ''' </summary>
    Private Sub btnRemoveitem_Click(sender As System.Object, e As System.EventArgs) Handles btnRemoveitem.Click
        Dim idx As Integer = 0
        Try
            If lstSelectedTags.SelectedItems.Count = 0 Then
                MsgBox("You must select from the selected tag list before you press the Remove button.", vbOKOnly + vbInformation, "MissingLink Project Center")
            Else
                For idx = 0 To lstSelectedTags.SelectedItems.Count - 1
                    lstAvailableTags.Items.Add(lstSelectedTags.SelectedItems.Item(idx))
                Next

                For idx = lstSelectedTags.SelectedItems.Count - 1 To 0 Step -1
                    lstSelectedTags.Items.Remove(lstSelectedTags.SelectedItems.Item(idx))
                Next

            End If
        Catch ex As Exception
            Dim sTrace As String
            sTrace = ""
            Try
                sTrace = ex.StackTrace
            Catch ex2 As Exception
                sTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in ProjectDetails.RemoveButton" & vbCrLf & "Stack Trace:" & sTrace, vbOKOnly + vbInformation, "MissingLink Project Center")
        End Try
    End Sub

    Private Sub lstAvailableTags_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lstAvailableTags.DoubleClick
        ' Reuses the button's logic, including its message when nothing is selected.
        btnAddItem.PerformClick()
    End Sub

    Private Sub lstSelectedTags_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lstSelectedTags.DoubleClick
        btnRemoveitem.PerformClick()
    End Sub
End Class
