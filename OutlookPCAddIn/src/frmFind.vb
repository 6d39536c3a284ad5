Imports VistaDB
Imports VistaDB.Provider
Imports System.Reflection
Imports ObroVik.MSO
Imports Microsoft.Office.Interop

''' <summary>
''' Lets the user search five kinds of stored records and open one of them from the results. Load
''' fills the importance list and the tag list from the database. Find builds one SQL query for each
''' checked record type from the search text, the selected tags and the importance, and merges every
''' match into the shared tableResults table that the grid is bound to. View, or a double-click on
''' the grid, reads the selected result's SearchType, KeyID and ProjectID and hands them to the
''' matching Show method. That method either reuses a record window that is already open or builds a
''' new one and registers it with the add-in module.
''' </summary>
Public Class frmFind
    ''' <summary>
    ''' Shared result schema, created once in New, with the columns SearchType, KeyID, ProjectID,
    ''' DateTransferred and Description. Every search branch writes into it, and btnView_Click reads
    ''' KeyID, ProjectID and SearchType back from the selected grid row, so renaming a column means
    ''' changing all of these places together.
    ''' </summary>
    Private tableResults As DataTable

    ''' <summary>
    ''' Closing here also runs frmFind_FormClosing, which empties the add-in module's
    ''' FindCollection.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Runs once when the form opens, and a search only makes sense after it has finished, because
    ''' btnFind_Click's test for 'no importance filter' depends on the list built here. Any failure
    ''' is shown in a message box and can leave the lists only partly filled.
    ''' </summary>
    Private Sub frmFind_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Purpose: Loads the form
        ' Date: 6/16/2008
        Try
            'Load the importance combo box
            Dim adapterImportance As New VistaDBDataAdapter("SELECT ImportanceID, Description FROM tblImportance ORDER BY ImportanceOrder", My.Settings.DefaultConnectionString)
            Dim tableImportance As New DataTable
            Dim rowImportance As DataRow

            adapterImportance.Fill(tableImportance)

            ' An extra row is appended after the database rows so the user can choose no
            ' importance filter. Only its ImportanceID is set, so its other columns stay null.
            rowImportance = tableImportance.NewRow

            rowImportance("ImportanceID") = "ALL"
            tableImportance.Rows.Add(rowImportance)

            ' Both the display and the value use ImportanceID, so the list shows the IDs
            ' themselves and SelectedValue is the ID that is later pasted into the WHERE clause.
            cmbImportance.DisplayMember = "ImportanceID"
            cmbImportance.ValueMember = "ImportanceID"
            cmbImportance.DataSource = tableImportance
            ' Index 4 is the 'no importance filter' position that btnFind_Click tests for. It
            ' lands on the appended ALL row when tblImportance returns exactly four rows, for
            ' example four database rows at positions 0 to 3 with ALL at 4.
            cmbImportance.SelectedIndex = 4

            'Load up the tags
            Dim strSQL As String = "SELECT TagID FROM tblTag "

            'Create the data Adapter
            Dim adapterSearch As New VistaDBDataAdapter(strSQL, My.Settings.DefaultConnectionString)

            Dim tableSearch As New DataTable

            'Fill the table object from the data Adapter
            adapterSearch.Fill(tableSearch)

            ' Each TagID value is added as it is, in the order the query returns it, and the same
            ' objects later come back through SelectedItems to build the tag filter.
            For Each objRecord As Object In tableSearch.Rows
                lstAvailableTags.Items.Add(objRecord("TagID"))
            Next

        Catch ex As Exception
            ' Reading StackTrace is wrapped in its own Try so the error message is always shown,
            ' with fallback text if the trace cannot be read.
            Dim strStackTrace As String = ""

            Try
                strStackTrace = ex.StackTrace
            Catch ex2 As Exception
                strStackTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occured: " & ex.Message & " in Find.Load" & vbCrLf & "Stack Trace:" & strStackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try

    End Sub

    ''' <summary>
    ''' Prepares a value to sit between single quotes in the built SQL by doubling each quote, so
    ''' O'Brien becomes O''Brien. Convert.ToString turns Nothing into an empty string, so a null
    ''' value yields ''.
    ''' </summary>
    Private Function EscapeSql(ByVal pValue As Object) As String
        Return Replace(Convert.ToString(pValue), "'", "''")
    End Function

    ''' <summary>
    ''' Builds and runs up to five queries, one for each checked type. Each WHERE clause is shaped
    ''' as the text match in parentheses, then AND the tag list, then AND the importance. Rows from
    ''' every query are appended to tableResults in the fixed order email, contact, file, task,
    ''' appointment, and then the grid is rebound. All the queries share the one connection opened
    ''' here.
    ''' </summary>
    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click

        'Purpose:   Search function that looks thru email, files, and contacts for text the user enters
        'Date:      6/16/2008

        Dim adapter As VistaDBDataAdapter
        Dim cn As VistaDBConnection = Nothing
        ' Records whether a condition has already been written after WHERE, so the next condition
        ' is prefixed with AND. It is reset to False before each type's query.
        Dim bWhereHasBeenStarted As Boolean = False
        Try


            ' At least one filter must be set: some text, a tag, or an importance other than index
            ' 4. This guarantees that every WHERE clause built below has at least one condition
            ' after it.
            If txtSearch.Text = "" And lstAvailableTags.SelectedItems.Count = 0 And cmbImportance.SelectedIndex = 4 Then
                MsgBox("You must enter something to search for.", MsgBoxStyle.Information, "MissingLink Project Center")
                txtSearch.Focus()
                Exit Sub
            End If

            'Clear the tables before searching
            Me.tableResults.Clear()

            ' The wait cursor is set before the queries and restored both at the end and in the
            ' Catch, so a failed query does not leave it showing.
            Me.Cursor = Cursors.WaitCursor

            Dim strSQL As String
            Dim iCount As Integer
            Dim tableSearch As DataTable
            Dim rowExisting As DataRow, rowNew As DataRow
            Dim strTags As String = ""

            'Create the connection object
            cn = New VistaDBConnection(My.Settings.DefaultConnectionString)
            cn.Open()

            ' Email search matches the text anywhere in SentTo, SentFrom, EmailBody, Subject or
            ' EmailDesc. The LEFT OUTER JOIN to the tag table yields one row per tag, so DISTINCT
            ' collapses an email with several matching tags back into a single row. An untagged
            ' email can still match when no tags are selected.
            If (chkEmail.Checked = True) Then
                strSQL = " SELECT DISTINCT 'Email' as SearchType, E.Datetransferred, E.EmailID, E.ProjectID, E.EmailDesc "
                strSQL = strSQL & " FROM tblEmail e LEFT OUTER JOIN tblEmailTag et on E.EmailID = ET.EmailID "
                strSQL = strSQL & " WHERE "

                If Not txtSearch.Text = "" Then
                    ' The wildcards are placed around the escaped text, so searching for budget
                    ' gives LIKE '%budget%', which matches the word anywhere in the column.
                    strSQL = strSQL & " (SentTo LIKE '%" & EscapeSql(txtSearch.Text) & "%' "
                    strSQL = strSQL & " OR SentFrom LIKE '%" & EscapeSql(txtSearch.Text) & "%' "
                    strSQL = strSQL & " OR EmailBody LIKE '%" & EscapeSql(txtSearch.Text) & "%' "
                    strSQL = strSQL & " OR Subject LIKE '%" & EscapeSql(txtSearch.Text) & "%' "
                    strSQL = strSQL & " OR EmailDesc LIKE '%" & EscapeSql(txtSearch.Text) & "%') "
                    bWhereHasBeenStarted = True
                End If

                ' Tag filter: the selected tags become a quoted, comma-separated list for IN, so a
                ' record matches if it carries any one of them.
                If lstAvailableTags.SelectedItems.Count > 0 Then
                    strTags = ""
                    For iCount = 0 To lstAvailableTags.SelectedItems.Count - 1
                        strTags = strTags & "'" & EscapeSql(lstAvailableTags.SelectedItems.Item(iCount)) & "',"
                    Next

                    ' Drops the trailing comma the loop leaves behind, so 'a','b', becomes
                    ' 'a','b'. The Count > 0 check means the string is never empty at this point.
                    strTags = Mid(strTags, 1, Len(strTags) - 1)

                    If bWhereHasBeenStarted = True Then
                        strSQL = strSQL & " AND "
                    End If

                    strSQL = strSQL & "TagID IN (" & strTags & ")"

                    bWhereHasBeenStarted = True
                End If

                ' Index 4 means no importance filter. Any other selection adds an exact match on
                ' the chosen ImportanceID.
                If cmbImportance.SelectedIndex <> 4 Then
                    If bWhereHasBeenStarted = True Then
                        strSQL = strSQL & " AND "
                    End If

                    ' SelectedValue is the chosen row's ImportanceID because Load set ValueMember
                    ' to that column, and it is escaped the same way as the text.
                    strSQL = strSQL & "ImportanceID = '" & EscapeSql(cmbImportance.SelectedValue) & "'"
                End If

                'Create the data Adapter
                adapter = New VistaDBDataAdapter(strSQL, cn)

                tableSearch = New DataTable

                'Fill the table object from the data Adapter
                adapter.Fill(tableSearch)

                ' Copies each match into the common schema: EmailDesc becomes Description, and
                ' EmailID becomes KeyID, which btnView_Click later passes to ShowEmail.
                For Each rowExisting In tableSearch.Rows
                    rowNew = tableResults.NewRow()


                    rowNew("SearchType") = rowExisting("SearchType")
                    rowNew("DateTransferred") = rowExisting("DateTransferred")
                    rowNew("ProjectID") = rowExisting("ProjectID")
                    rowNew("Description") = rowExisting("EmailDesc")
                    rowNew("KeyID") = rowExisting("EmailID")
                    tableResults.Rows.Add(rowNew)
                Next
            End If

            ' Reset so the contact query starts its own WHERE clause without a leading AND.
            bWhereHasBeenStarted = False

            ' Contact search follows the same pattern as email and matches the text in Firstname,
            ' Lastname or ContactDesc. The literal 'Contact' must stay in step with the CONTACT
            ' case in btnView_Click.
            If (chkContacts.Checked = True) Then
                strSQL = " SELECT DISTINCT 'Contact' as SearchType, C.Datetransferred, C.ContactID, C.ProjectID, C.ContactDesc "
                strSQL = strSQL & " FROM tblContact c LEFT OUTER JOIN tblContactTag ct on c.contactid = ct.contactid "
                strSQL = strSQL & " WHERE "

                If Not txtSearch.Text = "" Then
                    strSQL = strSQL & " (Firstname LIKE '%" & EscapeSql(txtSearch.Text) & "%' "
                    strSQL = strSQL & " OR Lastname LIKE '%" & EscapeSql(txtSearch.Text) & "%' "
                    strSQL = strSQL & " OR ContactDesc LIKE '%" & EscapeSql(txtSearch.Text) & "%') "
                    bWhereHasBeenStarted = True
                End If

                If lstAvailableTags.SelectedItems.Count > 0 Then
                    strTags = ""
                    For iCount = 0 To lstAvailableTags.SelectedItems.Count - 1
                        strTags = strTags & "'" & EscapeSql(lstAvailableTags.SelectedItems.Item(iCount)) & "',"
                    Next

                    strTags = Mid(strTags, 1, Len(strTags) - 1)

                    If bWhereHasBeenStarted = True Then
                        strSQL = strSQL & " AND "
                    End If

                    strSQL = strSQL & "TagID IN (" & strTags & ")"

                    bWhereHasBeenStarted = True
                End If

                If cmbImportance.SelectedIndex <> 4 Then
                    If bWhereHasBeenStarted = True Then
                        strSQL = strSQL & " AND "
                    End If

                    strSQL = strSQL & "ImportanceID = '" & EscapeSql(cmbImportance.SelectedValue) & "'"
                End If

                'Create the data Adapter
                adapter = New VistaDBDataAdapter(strSQL, cn)

                tableSearch = New DataTable

                'Fill the table object from the data Adapter
                adapter.Fill(tableSearch)

                For Each rowExisting In tableSearch.Rows
                    rowNew = tableResults.NewRow()


                    rowNew("SearchType") = rowExisting("SearchType")
                    rowNew("DateTransferred") = rowExisting("DateTransferred")
                    rowNew("ProjectID") = rowExisting("ProjectID")
                    rowNew("Description") = rowExisting("ContactDesc")
                    rowNew("KeyID") = rowExisting("ContactID")
                    tableResults.Rows.Add(rowNew)
                Next
            End If

            bWhereHasBeenStarted = False

            ' File search matches ShortDesc or LongDesc. The file query selects DateCreated, which
            ' is stored in the DateTransferred column below. Its type literal is 'Files', which is
            ' matched as FILES when viewing.
            If (chkFiles.Checked = True) Then
                strSQL = " SELECT DISTINCT 'Files' as SearchType, f.DateCreated, f.FileID, f.ProjectID, f.LongDesc "
                strSQL = strSQL & " FROM tblFile f LEFT OUTER JOIN tblFileTag ft on f.FileID = ft.FileID "
                strSQL = strSQL & " WHERE "

                If Not txtSearch.Text = "" Then
                    strSQL = strSQL & " (ShortDesc LIKE '%" & EscapeSql(txtSearch.Text) & "%' "
                    strSQL = strSQL & " OR LongDesc LIKE '%" & EscapeSql(txtSearch.Text) & "%') "
                    bWhereHasBeenStarted = True
                End If

                If lstAvailableTags.SelectedItems.Count > 0 Then
                    strTags = ""
                    For iCount = 0 To lstAvailableTags.SelectedItems.Count - 1
                        strTags = strTags & "'" & EscapeSql(lstAvailableTags.SelectedItems.Item(iCount)) & "',"
                    Next

                    strTags = Mid(strTags, 1, Len(strTags) - 1)

                    If bWhereHasBeenStarted = True Then
                        strSQL = strSQL & " AND "
                    End If

                    strSQL = strSQL & "TagID IN (" & strTags & ")"

                    bWhereHasBeenStarted = True
                End If

                If cmbImportance.SelectedIndex <> 4 Then
                    If bWhereHasBeenStarted = True Then
                        strSQL = strSQL & " AND "
                    End If

                    strSQL = strSQL & "ImportanceID = '" & EscapeSql(cmbImportance.SelectedValue) & "'"
                End If

                'Create the data Adapter
                adapter = New VistaDBDataAdapter(strSQL, cn)

                tableSearch = New DataTable

                'Fill the table object from the data Adapter
                adapter.Fill(tableSearch)

                For Each rowExisting In tableSearch.Rows
                    rowNew = tableResults.NewRow()

                    rowNew("SearchType") = rowExisting("SearchType")
                    rowNew("DateTransferred") = rowExisting("DateCreated")
                    rowNew("ProjectID") = rowExisting("ProjectID")
                    rowNew("Description") = rowExisting("LongDesc")
                    rowNew("KeyID") = rowExisting("FileID")
                    tableResults.Rows.Add(rowNew)
                Next
            End If

            bWhereHasBeenStarted = False

            ' Task search matches TaskDesc or TaskSummary and reuses the aliases f and ft from the
            ' file query. The literal 'Tasks' is matched as TASKS when viewing.
            If (chkTasks.Checked = True) Then
                strSQL = " SELECT DISTINCT 'Tasks' as SearchType, f.DateTransferred, f.TaskID, f.ProjectID, f.TaskDesc "
                strSQL = strSQL & " FROM tblTask f LEFT OUTER JOIN tblTaskTag ft on f.TaskID = ft.TaskID "
                strSQL = strSQL & " WHERE "

                If Not txtSearch.Text = "" Then
                    strSQL = strSQL & " (TaskDesc LIKE '%" & EscapeSql(txtSearch.Text) & "%' "
                    strSQL = strSQL & " OR TaskSummary LIKE '%" & EscapeSql(txtSearch.Text) & "%') "
                    bWhereHasBeenStarted = True
                End If

                If lstAvailableTags.SelectedItems.Count > 0 Then
                    strTags = ""
                    For iCount = 0 To lstAvailableTags.SelectedItems.Count - 1
                        strTags = strTags & "'" & EscapeSql(lstAvailableTags.SelectedItems.Item(iCount)) & "',"
                    Next

                    strTags = Mid(strTags, 1, Len(strTags) - 1)

                    If bWhereHasBeenStarted = True Then
                        strSQL = strSQL & " AND "
                    End If

                    strSQL = strSQL & "TagID IN (" & strTags & ")"

                    bWhereHasBeenStarted = True
                End If

                If cmbImportance.SelectedIndex <> 4 Then
                    If bWhereHasBeenStarted = True Then
                        strSQL = strSQL & " AND "
                    End If

                    strSQL = strSQL & "ImportanceID = '" & EscapeSql(cmbImportance.SelectedValue) & "'"
                End If

                'Create the data Adapter
                adapter = New VistaDBDataAdapter(strSQL, cn)

                tableSearch = New DataTable

                'Fill the table object from the data Adapter
                adapter.Fill(tableSearch)

                For Each rowExisting In tableSearch.Rows
                    rowNew = tableResults.NewRow()

                    rowNew("SearchType") = rowExisting("SearchType")
                    rowNew("DateTransferred") = rowExisting("DateTransferred")
                    rowNew("ProjectID") = rowExisting("ProjectID")
                    rowNew("Description") = rowExisting("TaskDesc")
                    rowNew("KeyID") = rowExisting("TaskID")
                    tableResults.Rows.Add(rowNew)
                Next
            End If

            bWhereHasBeenStarted = False

            ' Appointment search matches AppointmentDesc or AppointmentSummary. Its rows are
            ' labelled 'Appointment', which is matched as APPOINTMENT when viewing.
            If (chkAppointments.Checked = True) Then
                strSQL = " SELECT DISTINCT 'Appointment' as SearchType, f.DateTransferred, f.AppointmentID, f.ProjectID, f.AppointmentDesc "
                strSQL = strSQL & " FROM tblAppointment f LEFT OUTER JOIN tblAppointmentTag ft on f.AppointmentID = ft.AppointmentID "
                strSQL = strSQL & " WHERE "

                If Not txtSearch.Text = "" Then
                    strSQL = strSQL & " (AppointmentDesc LIKE '%" & EscapeSql(txtSearch.Text) & "%' "
                    strSQL = strSQL & " OR AppointmentSummary LIKE '%" & EscapeSql(txtSearch.Text) & "%') "
                    bWhereHasBeenStarted = True
                End If

                If lstAvailableTags.SelectedItems.Count > 0 Then
                    strTags = ""
                    For iCount = 0 To lstAvailableTags.SelectedItems.Count - 1
                        strTags = strTags & "'" & EscapeSql(lstAvailableTags.SelectedItems.Item(iCount)) & "',"
                    Next

                    strTags = Mid(strTags, 1, Len(strTags) - 1)

                    If bWhereHasBeenStarted = True Then
                        strSQL = strSQL & " AND "
                    End If

                    strSQL = strSQL & "TagID IN (" & strTags & ")"

                    bWhereHasBeenStarted = True
                End If

                If cmbImportance.SelectedIndex <> 4 Then
                    If bWhereHasBeenStarted = True Then
                        strSQL = strSQL & " AND "
                    End If

                    strSQL = strSQL & "ImportanceID = '" & EscapeSql(cmbImportance.SelectedValue) & "'"
                End If

                'Create the data Adapter
                adapter = New VistaDBDataAdapter(strSQL, cn)

                tableSearch = New DataTable

                'Fill the table object from the data Adapter
                adapter.Fill(tableSearch)

                For Each rowExisting In tableSearch.Rows
                    rowNew = tableResults.NewRow()

                    rowNew("SearchType") = rowExisting("SearchType")
                    rowNew("DateTransferred") = rowExisting("DateTransferred")
                    rowNew("ProjectID") = rowExisting("ProjectID")
                    rowNew("Description") = rowExisting("AppointmentDesc")
                    rowNew("KeyID") = rowExisting("AppointmentID")
                    tableResults.Rows.Add(rowNew)
                Next
            End If

            ' Binding once, after all the queries have run, shows the combined results from every
            ' type together, and Refresh redraws the grid with the new rows.
            grdResults.DataSource = tableResults
            grdResults.Refresh()

            cn.Close()

            'Return the cursor back to the default
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            If cn IsNot Nothing Then cn.Close()

            Dim strStackTrace As String = ""

            Try
                strStackTrace = ex.StackTrace
            Catch ex2 As Exception
                strStackTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occured: " & ex.Message & " in Find.Search" & vbCrLf & "Stack trace:" & strStackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try

    End Sub

    ''' <summary>
    ''' A double-click on a result takes the same path as the View button, so both open the row the
    ''' grid currently has selected.
    ''' </summary>
    Private Sub grdResults_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdResults.DoubleClick

        btnView.PerformClick()

    End Sub

    ''' <summary>
    ''' Opens one file record in its own frmFile window. If a window for this FileID is already in
    ''' the add-in's FileForms collection, it is brought to the front and nothing else happens.
    ''' Otherwise the window is built on an open project form's table and adapter for the same
    ''' project when one exists, or else on a fresh one-row query of tblFile. It is then given the
    ''' project tree text, opened, and added to FileForms so the next View finds it.
    ''' </summary>
    Private Sub ShowFile(ByVal piFileID As Integer, ByVal piProjectID As Integer, ByVal pcn As VistaDBConnection)
        Dim blnActiveFileForm As Boolean = False
        Dim frmChildFile As frmFile
        Dim frmChildFileProject As frmProject
        Dim i As Integer
        Dim adapterFile As VistaDBDataAdapter
        Dim sSQL As String
        Dim tableFile As DataTable
        Dim cBuilderFile As VistaDBCommandBuilder
        Dim bsFile As System.Windows.Forms.BindingSource
        Dim myAddinModule As AddinModule

        myAddinModule = ObroVik.MSO.ADXAddinModule.CurrentInstance

        ' The add-in's form collections are walked from 1 to Count, and the loop stops at the
        ' first window that shows this record.
        For i = 1 To myAddinModule.FileForms.Count
            If CType(myAddinModule.FileForms.Item(i), frmFile).iFileID = piFileID Then
                CType(myAddinModule.FileForms.Item(i), frmFile).BringToFront()
                blnActiveFileForm = True
                Exit For
            End If
        Next i

        ' The same flag is reused here to mean that an open project form for this ProjectID was
        ' found. On a hit, frmChildFileProject still holds that form after Exit For.
        If blnActiveFileForm = False Then
            For i = 1 To myAddinModule.ProjectForms.Count
                frmChildFileProject = myAddinModule.ProjectForms.Item(i)
                If frmChildFileProject.iProjectID = piProjectID Then
                    blnActiveFileForm = True
                    Exit For
                End If
            Next i
            If blnActiveFileForm = True Then
                ' Passing the project form's table and adapter lets the file window work on the
                ' data the project window already holds.
                frmChildFile = New frmFile(frmChildFileProject.tableFile, frmChildFileProject.adapterFile)
            Else
                tableFile = New DataTable
                sSQL = "SELECT FileID, ShortDesc, LongDesc, DateCreated, ProjectID, FileName, ImportanceID, EmailID FROM tblFile "
                sSQL = sSQL & " WHERE FileID = " & piFileID.ToString

                adapterFile = New VistaDBDataAdapter(sSQL, pcn)
                ' The command builder is attached to the adapter so the adapter can produce
                ' insert, update and delete commands from its SELECT, which gives frmFile a way to
                ' save changes through it.
                cBuilderFile = New VistaDBCommandBuilder(adapterFile)
                adapterFile.Fill(tableFile)
                bsFile = New System.Windows.Forms.BindingSource
                bsFile.DataSource = tableFile
                frmChildFile = New frmFile(tableFile, adapterFile)
            End If
            frmChildFile.iFileID = piFileID
            ' sProjectTreeDesc is filled from BuildTreeNodeList for this project before OpenFile
            ' is called, so the value is already set when the window opens.
            frmChildFile.sProjectTreeDesc = BuildTreeNodeList(piProjectID, My.Settings.DefaultConnectionString)
            frmChildFile.OpenFile()
            myAddinModule.FileForms.Add(frmChildFile)
        End If
    End Sub
    ''' <summary>
    ''' Same flow as ShowFile, but for contacts and the ContactForms collection. frmContact is built
    ''' from a table only, so no adapter is passed, whether the table comes from the project form or
    ''' from the one-row query.
    ''' </summary>
    Private Sub ShowContact(ByVal piContactID As Integer, ByVal piProjectID As Integer, ByVal pcn As VistaDBConnection)
        Dim blnActiveContactForm As Boolean = False
        Dim frmChildContact As frmContact
        Dim frmChildContactProject As frmProject
        Dim i As Integer
        Dim adapterContact As VistaDBDataAdapter
        Dim sSQL As String
        Dim tableContact As DataTable
        Dim cBuilderContact As VistaDBCommandBuilder
        Dim bsContact As System.Windows.Forms.BindingSource
        Dim myAddinModule As AddinModule

        myAddinModule = ObroVik.MSO.ADXAddinModule.CurrentInstance

        For i = 1 To myAddinModule.ContactForms.Count
            If CType(myAddinModule.ContactForms.Item(i), frmContact).iContactID = piContactID Then
                CType(myAddinModule.ContactForms.Item(i), frmContact).BringToFront()
                blnActiveContactForm = True
                Exit For
            End If
        Next i

        If blnActiveContactForm = False Then
            For i = 1 To myAddinModule.ProjectForms.Count
                frmChildContactProject = myAddinModule.ProjectForms.Item(i)
                If frmChildContactProject.iProjectID = piProjectID Then
                    blnActiveContactForm = True
                    Exit For
                End If
            Next i
            If blnActiveContactForm = True Then
                frmChildContact = New frmContact(frmChildContactProject.tableContact)
            Else
                tableContact = New DataTable
                sSQL = "SELECT ContactID, FirstName, LastName, ProjectID, ContactDesc, ImportanceID, "
                sSQL = sSQL & " DateTransferred, ActualContact, EmailAddress FROM tblContact "
                sSQL = sSQL & " WHERE ContactID = " & piContactID
                adapterContact = New VistaDBDataAdapter(sSQL, pcn)
                cBuilderContact = New VistaDBCommandBuilder(adapterContact)
                adapterContact.Fill(tableContact)
                bsContact = New System.Windows.Forms.BindingSource
                bsContact.DataSource = tableContact
                frmChildContact = New frmContact(tableContact)
            End If
            frmChildContact.iContactID = piContactID
            frmChildContact.sProjectTreeDesc = BuildTreeNodeList(piProjectID, My.Settings.DefaultConnectionString)
            frmChildContact.OpenContact()
            myAddinModule.ContactForms.Add(frmChildContact)
        End If
    End Sub
    ''' <summary>
    ''' Same flow as ShowFile, but for tasks and the TaskForms collection, passing the task table
    ''' and its adapter to frmTask.
    ''' </summary>
    Private Sub ShowTask(ByVal piTaskID As Integer, ByVal piProjectID As Integer, ByVal pcn As VistaDBConnection)
        Dim blnActiveTaskForm As Boolean = False
        Dim frmChildTask As frmTask
        Dim frmChildTaskProject As frmProject
        Dim i As Integer
        Dim adapterTask As VistaDBDataAdapter
        Dim sSQL As String
        Dim tableTask As DataTable
        Dim cBuilderTask As VistaDBCommandBuilder
        Dim myAddinModule As AddinModule

        myAddinModule = ObroVik.MSO.ADXAddinModule.CurrentInstance

        For i = 1 To myAddinModule.TaskForms.Count
            If CType(myAddinModule.TaskForms.Item(i), frmTask).iTaskID = piTaskID Then
                CType(myAddinModule.TaskForms.Item(i), frmTask).BringToFront()
                blnActiveTaskForm = True
                Exit For
            End If
        Next i

        If blnActiveTaskForm = False Then
            For i = 1 To myAddinModule.ProjectForms.Count
                frmChildTaskProject = myAddinModule.ProjectForms.Item(i)
                If frmChildTaskProject.iProjectID = piProjectID Then
                    blnActiveTaskForm = True
                    Exit For
                End If
            Next i
            If blnActiveTaskForm = True Then
                frmChildTask = New frmTask(frmChildTaskProject.tableTask, frmChildTaskProject.adapterTask)
            Else
                tableTask = New DataTable
                sSQL = "SELECT TaskID, ProjectID, TaskDesc, ImportanceID, DateTransferred, ActualTask, "
                sSQL = sSQL & " OutlookTaskID, TaskSummary, HasBeenCompleted, TaskStartDate, TaskDueDate FROM tblTask "
                sSQL = sSQL & " WHERE TaskID = " & piTaskID
                adapterTask = New VistaDBDataAdapter(sSQL, pcn)
                cBuilderTask = New VistaDBCommandBuilder(adapterTask)
                adapterTask.Fill(tableTask)
                frmChildTask = New frmTask(tableTask, adapterTask)
            End If
            frmChildTask.iTaskID = piTaskID
            frmChildTask.sProjectTreeDesc = BuildTreeNodeList(piProjectID, My.Settings.DefaultConnectionString)
            frmChildTask.OpenTask()
            myAddinModule.TaskForms.Add(frmChildTask)
        End If
    End Sub
    ''' <summary>
    ''' Same flow as ShowFile, but for appointments and the AppointmentForms collection.
    ''' frmAppointment also takes a BindingSource, which either comes from the project form or is
    ''' built here over the one-row table.
    ''' </summary>
    Private Sub ShowAppointment(ByVal piAppointmentID As Integer, ByVal piProjectID As Integer, ByVal pcn As VistaDBConnection)
        Dim blnActiveAppointmentForm As Boolean = False
        Dim frmChildAppointment As frmAppointment
        Dim frmChildAppointmentProject As frmProject
        Dim i As Integer
        Dim adapterAppointment As VistaDBDataAdapter
        Dim sSQL As String
        Dim bsAppointment As BindingSource
        Dim tableAppointment As DataTable
        Dim cBuilderAppointment As VistaDBCommandBuilder
        Dim myAddinModule As AddinModule

        myAddinModule = ObroVik.MSO.ADXAddinModule.CurrentInstance

        For i = 1 To myAddinModule.AppointmentForms.Count
            If CType(myAddinModule.AppointmentForms.Item(i), frmAppointment).iAppointmentID = piAppointmentID Then
                CType(myAddinModule.AppointmentForms.Item(i), frmAppointment).BringToFront()
                blnActiveAppointmentForm = True
                Exit For
            End If
        Next i

        If blnActiveAppointmentForm = False Then
            For i = 1 To myAddinModule.ProjectForms.Count
                frmChildAppointmentProject = myAddinModule.ProjectForms.Item(i)
                If frmChildAppointmentProject.iProjectID = piProjectID Then
                    blnActiveAppointmentForm = True
                    Exit For
                End If
            Next i
            If blnActiveAppointmentForm = True Then
                frmChildAppointment = New frmAppointment(frmChildAppointmentProject.tableAppointment, frmChildAppointmentProject.adapterAppointment, frmChildAppointmentProject.bsAppointment)
            Else
                tableAppointment = New DataTable
                sSQL = "SELECT AppointmentID, ProjectID, StartTime, EndTime, AppointmentSummary, RecurrencePatternInfo, "
                sSQL = sSQL & " AppointmentDesc, DateTransferred, ImportanceID, ActualAppointment "
                sSQL = sSQL & " FROM tblAppointment "
                sSQL = sSQL & " WHERE AppointmentID = " & piAppointmentID
                adapterAppointment = New VistaDBDataAdapter(sSQL, pcn)
                cBuilderAppointment = New VistaDBCommandBuilder(adapterAppointment)
                adapterAppointment.Fill(tableAppointment)
                bsAppointment = New BindingSource
                bsAppointment.DataSource = tableAppointment
                frmChildAppointment = New frmAppointment(tableAppointment, adapterAppointment, bsAppointment)
            End If
            frmChildAppointment.iAppointmentID = piAppointmentID
            frmChildAppointment.sProjectTreeDesc = BuildTreeNodeList(piProjectID, My.Settings.DefaultConnectionString)
            frmChildAppointment.OpenAppointment()
            myAddinModule.AppointmentForms.Add(frmChildAppointment)
        End If
    End Sub
    ''' <summary>
    ''' Email version of the same flow, using the EmailForms collection. Unlike the other Show
    ''' methods, the email row is always reloaded from tblEmail by EmailID, with its own adapter and
    ''' command builder. The project form search only sets the flag, and both branches construct
    ''' frmEmail in the same way.
    ''' </summary>
    Private Sub ShowEmail(ByVal piEmailID As Integer, ByVal piProjectID As Integer, ByVal pcn As VistaDBConnection)
        Dim blnActiveEmailForm As Boolean = False
        Dim frmChildEmail As frmEmail
        Dim frmChildEmailProject As frmProject
        Dim i As Integer
        Dim adapterEmail As VistaDBDataAdapter
        Dim sSQL As String
        Dim tableEmail As DataTable
        Dim cBuilderEmail As VistaDBCommandBuilder
        Dim bsEmail As BindingSource
        Dim myAddinModule As AddinModule

        myAddinModule = ObroVik.MSO.ADXAddinModule.CurrentInstance

        For i = 1 To myAddinModule.EmailForms.Count
            If CType(myAddinModule.EmailForms.Item(i), frmEmail).iEmailID = piEmailID Then
                CType(myAddinModule.EmailForms.Item(i), frmEmail).BringToFront()
                blnActiveEmailForm = True
                Exit For
            End If
        Next i

        If blnActiveEmailForm = False Then
            For i = 1 To myAddinModule.ProjectForms.Count
                frmChildEmailProject = myAddinModule.ProjectForms.Item(i)
                If frmChildEmailProject.iProjectID = piProjectID Then
                    blnActiveEmailForm = True
                    Exit For
                End If
            Next i
            tableEmail = New DataTable
            sSQL = "SELECT EmailID, ProjectID, EmailDate, SentTo, SentFrom, Subject, EmailBody, ImportanceID, "
            sSQL = sSQL & " ActualEmail, EmailDesc, DateTransferred FROM tblEmail "
            sSQL = sSQL & " WHERE EmailID = " & piEmailID.ToString
            adapterEmail = New VistaDBDataAdapter(sSQL, pcn)
            cBuilderEmail = New VistaDBCommandBuilder(adapterEmail)
            adapterEmail.Fill(tableEmail)
            bsEmail = New BindingSource()
            bsEmail.DataSource = tableEmail
            If blnActiveEmailForm = True Then
                frmChildEmail = New frmEmail(tableEmail, adapterEmail)
            Else
                frmChildEmail = New frmEmail(tableEmail, adapterEmail)
            End If
            frmChildEmail.iEmailID = piEmailID
            frmChildEmail.sProjectTreeDesc = BuildTreeNodeList(piProjectID, My.Settings.DefaultConnectionString)
            frmChildEmail.OpenEmail()
            myAddinModule.EmailForms.Add(frmChildEmail)
        End If
    End Sub

    ''' <summary>
    ''' Opens the record behind the selected grid row. It reads KeyID and ProjectID as integers,
    ''' upper-cases SearchType, and calls the Show method for that type; a type with no matching
    ''' case opens nothing. A connection is opened here and handed to the Show method for any
    ''' one-row query it runs.
    ''' </summary>
    Private Sub btnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnView.Click
        Dim cn As VistaDBConnection = Nothing

        Try

            ' RowCount is zero before the first search, or after a search with no matches, and in
            ' that case the user is told to search first.
            If grdResults.RowCount > 0 Then
                cn = New VistaDBConnection(My.Settings.DefaultConnectionString)
                Dim rowResults As DataRow
                Dim iKeyID As Integer
                Dim iProjectID As Integer
                Dim blnActiveProjectForm As Boolean

                cn.Open()
                ' The grid is bound to tableResults, so each row's DataRow is a DataRowView that
                ' wraps the underlying results row.
                rowResults = CType(grdResults.GetRow.DataRow, DataRowView).Row
                iKeyID = CType(rowResults("KeyID"), Integer)
                iProjectID = CType(rowResults("ProjectID"), Integer)
                blnActiveProjectForm = False

                ' UCase makes the match independent of the letter case of the literals the queries
                ' write, so 'Email' becomes EMAIL.
                Select Case UCase(rowResults("SearchType"))
                    Case "EMAIL"
                        ShowEmail(iKeyID, iProjectID, cn)

                    Case "FILES"
                        ShowFile(iKeyID, iProjectID, cn)

                    Case "CONTACT"
                        ShowContact(iKeyID, iProjectID, cn)

                    Case "TASKS"
                        ShowTask(iKeyID, iProjectID, cn)

                    Case "APPOINTMENT"
                        ShowAppointment(iKeyID, iProjectID, cn)

                End Select
                cn.Close()
            Else
                MsgBox("You must search for some data before you select View", MsgBoxStyle.Information,
                                "MissingLink Project Center")
            End If
        Catch ex As Exception
            If cn IsNot Nothing Then cn.Close()
            Dim strStackTrace As String = ""

            Try
                strStackTrace = ex.StackTrace
            Catch ex2 As Exception
                strStackTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occured: " & ex.Message & " in Find.Search" & vbCrLf & "Stack Trace:" & strStackTrace, MsgBoxStyle.Information, "MissingLink Project Center")

        End Try

    End Sub

    ''' <summary>
    ''' Designer setup runs first, and then the result table's schema is defined once. btnFind_Click
    ''' only clears and refills this table, so the columns exist before any search runs.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        tableResults = New DataTable()
        tableResults.Columns.Add("SearchType", System.Type.GetType("System.String"))
        ' KeyID and ProjectID are Int32 columns, which lets btnView_Click cast them straight to
        ' Integer.
        tableResults.Columns.Add("KeyID", System.Type.GetType("System.Int32"))
        tableResults.Columns.Add("ProjectID", System.Type.GetType("System.Int32"))
        tableResults.Columns.Add("DateTransferred", System.Type.GetType("System.String"))
        tableResults.Columns.Add("Description", System.Type.GetType("System.String"))

    End Sub

    ''' <summary>
    ''' Select All marks every tag, which the list's MultiExtended selection mode allows.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim iCount As Integer

        For iCount = 0 To lstAvailableTags.Items.Count - 1
            lstAvailableTags.SetSelected(iCount, True)
        Next
    End Sub

    ''' <summary>
    ''' Clear All deselects every tag, so the next search has no tag filter.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        lstAvailableTags.SelectedItems.Clear()
    End Sub

    ''' <summary>
    ''' Runs on every close, whether from the Close button, the Esc key through CancelButton or the
    ''' window's close box, and empties the add-in module's FindCollection. A failure is reported in
    ''' a message box and the form still closes, because the event is never cancelled.
    ''' </summary>
    Private Sub frmFind_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try

            Dim myAddinModule As AddinModule
            ' Cast current add-in module instance as specific Outlook addin
            myAddinModule = ObroVik.MSO.ADXAddinModule.CurrentInstance
            myAddinModule.FindCollection.Clear()

        Catch ex As Exception

            Dim strStackTrace As String = ""

            Try
                strStackTrace = ex.StackTrace
            Catch ex2 As Exception
                strStackTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & ex.Message & " in Find.FormClosing" & vbCrLf & "Stack Trace:" & strStackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

End Class
