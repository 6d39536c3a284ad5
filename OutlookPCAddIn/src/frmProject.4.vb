Imports VistaDB.Provider
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports ObroVik.MSO

Partial Public Class frmProject
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Reads the single tblProject row for mi_ProjectID into the controls. It then fills the two
    ''' tag lists and binds the time and member grids. If no project row matches, the fields keep
    ''' their previous values, but the tags and grids are still reloaded.
    ''' </summary>
    Public Sub LoadProjectData()
        Dim sSQL As String
        Try
            mb_FormLoading = True

            Using cn As New VistaDBConnection(My.Settings.DefaultConnectionString)
                cn.Open()
                sSQL = "SELECT ProjectID, ProjectShortName, ProjectLongName, IsActive, ParentProjectID, DateCreated, ImportanceID, "
                sSQL += " ProjectState, StartDate, EndDate, ProjectStatusID FROM tblProject WHERE ProjectID = " & mi_ProjectID

                adapter = New VistaDBDataAdapter(sSQL, cn)
                ' Creating the command builder on the adapter lets it generate update commands.
                ' The adapter, table and row are kept in fields rather than discarded.
                builder = New VistaDBCommandBuilder(adapter)

                table = New DataTable()
                adapter.Fill(table)

                If table.Rows.Count > 0 Then
                    row = table.Rows(0)

                    LoadData()
                    Me.txtProjectName.Text = row.Item("ProjectShortName")
                    Me.txtLongDesc.Text = row.Item("ProjectLongName")
                    Me.txtDateCreated.Text = row.Item("DateCreated")
                    Me.chkIsActive.Checked = row.Item("IsActive")

                    ' An unchecked picker stands for a NULL date. SaveChanges maps an unchecked
                    ' picker back to DBNull, so a missing date survives a load and save round
                    ' trip. Value is set before Checked so the picker holds the stored date when
                    ' it shows as checked.
                    If IsDBNull(row.Item("StartDate")) Then
                        Me.dtpStartDate.Checked = False
                    Else
                        Me.dtpStartDate.Value = row.Item("StartDate")
                        Me.dtpStartDate.Checked = True
                    End If

                    If IsDBNull(row.Item("EndDate")) Then
                        Me.dtpEndDate.Checked = False
                    Else
                        Me.dtpEndDate.Value = row.Item("EndDate")
                        Me.dtpEndDate.Checked = True
                    End If
                    mi_ProjectState = Fld(row.Item("ProjectState"), "0")
                    ' A null or empty status shows as "None". SaveChanges turns "None", in any
                    ' letter case, back into DBNull.
                    If Fld(row.Item("ProjectStatusID"), "") <> "" Then
                        cmbStatus.Text = row.Item("projectstatusid")
                    Else
                        cmbStatus.Text = "None"
                    End If

                    ' Only "0", "1" and "2" change the pictures. Any other stored value leaves the
                    ' three picture boxes as they were.
                    Select Case Fld(row.Item("ProjectState"), "0")
                        Case "0"
                            Me.picGreen.Visible = True
                            Me.picYellow.Visible = False
                            Me.picRed.Visible = False
                        Case "1"
                            Me.picGreen.Visible = False
                            Me.picYellow.Visible = True
                            Me.picRed.Visible = False
                        Case "2"
                            Me.picGreen.Visible = False
                            Me.picYellow.Visible = False
                            Me.picRed.Visible = True
                    End Select

                End If
                Me.lstAvailableTags.Items.Clear()
                Me.lstSelectedTags.Items.Clear()

                ' Available tags are SYSTEM or EMAIL tags not yet linked to this project. The
                ' second query lists every linked tag whatever its SystemID, so a linked tag
                ' appears only in the selected list.
                sSQL = "SELECT TagID FROM tblTag WHERE (SystemID = 'SYSTEM' OR SystemID = 'EMAIL') "
                sSQL += " AND TagID NOT IN (SELECT TagID FROM tblProjectTag WHERE ProjectID = " & mi_ProjectID.ToString & ")"

                ' This adapter is built from the connection string rather than cn, so it opens its
                ' own connection. It also shadows the adapter field, which keeps the project
                ' query.
                Using adapter As New VistaDBDataAdapter(sSQL, My.Settings.DefaultConnectionString)

                    Using tbl As New DataTable()
                        adapter.Fill(tbl)
                        For Each row As Object In tbl.Rows
                            Me.lstAvailableTags.Items.Add(row!TagID)
                        Next

                        sSQL = "SELECT TagID FROM tblProjectTag WHERE ProjectID = " & mi_ProjectID.ToString
                        ' The same adapter is reused by swapping its command text. tbl.Clear is
                        ' required because Fill appends rows, so without it the available tags
                        ' would be added to the selected list as well.
                        adapter.SelectCommand.CommandText = sSQL

                        tbl.Clear()
                        adapter.Fill(tbl)
                        For Each row As Object In tbl.Rows
                            Me.lstSelectedTags.Items.Add(row!TagID)
                        Next

                        ' Time and member loading sits inside the tag block. An exception from the
                        ' tag queries therefore skips the grid binding and goes straight to the
                        ' message box.
                        m_Time = New CTime
                        m_Time.GetByProject(My.Settings.DefaultConnectionString, mi_ProjectID)
                        Me.grdTime.DataSource = m_Time.table
                        m_Users = New CUsers
                        m_Users.GetByProject(My.Settings.DefaultConnectionString, mi_ProjectID)
                        Me.grdUsers.DataSource = m_Users.table

                    End Using

                End Using
                cn.Close()
            End Using


        Catch ex As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch ex1 As Exception
                sStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in LoadProjectData" & vbCrLf & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
        mb_FormLoading = False
    End Sub

    ''' <summary>
    ''' Writes the project fields, replaces all tag links, and pushes the time and member grid
    ''' edits, all under one transaction. Returns True only after the commit and the tree refresh
    ''' succeed. On any error it rolls back if the commit had not happened, shows a message box and
    ''' returns False.
    ''' </summary>
    Public Function SaveChanges() As Boolean
        Dim success As Boolean = False
        Dim bStartedTransaction As Boolean = False

        Dim sSQL As String = ""
        Dim row As DataRow
        Dim i As Integer
        Try
            Using cn As New VistaDBConnection(My.Settings.DefaultConnectionString)
                cn.Open()

                ' Every write below is given tr, so a failure at any step undoes the earlier steps
                ' as well.
                Using tr As VistaDBTransaction = cn.BeginTransaction

                    bStartedTransaction = True
                    Try
                        sSQL = "SELECT ProjectID, ProjectShortName, ProjectLongName, IsActive, ProjectState, StartDate, EndDate, "
                        sSQL += " ProjectStatusID FROM tblProject"
                        sSQL += " WHERE ProjectID = " & mi_ProjectID.ToString
                        Using adapter As New VistaDB.Provider.VistaDBDataAdapter(sSQL, cn)

                            ' On a connection with an open transaction, ADO.NET commands are given
                            ' that transaction explicitly. The builder's generated commands follow
                            ' the select command's connection.
                            adapter.SelectCommand.Transaction = tr
                            Using builder As New VistaDB.Provider.VistaDBCommandBuilder(adapter)
                                Using table As New DataTable
                                    adapter.Fill(table)

                                    ' Rows(0) throws if the project row no longer exists. The
                                    ' inner Catch handles that and rolls back.
                                    Me.row = table.Rows(0)

                                    Me.row!ProjectShortName = Me.txtProjectName.Text
                                    Me.row!ProjectLongName = Me.txtLongDesc.Text
                                    Me.row!IsActive = Me.chkIsActive.Checked
                                    Me.row!ProjectState = mi_ProjectState
                                    If Me.dtpStartDate.Checked Then
                                        Me.row!StartDate = dtpStartDate.Value
                                    Else
                                        Me.row!StartDate = DBNull.Value
                                    End If
                                    If Me.dtpEndDate.Checked Then
                                        Me.row!EndDate = dtpEndDate.Value
                                    Else
                                        Me.row!EndDate = DBNull.Value
                                    End If
                                    ' The comparison ignores case, so "None", "NONE" or "none" all
                                    ' clear the status to NULL. Any other combo text is stored as
                                    ' the status ID.
                                    If Me.cmbStatus.Text.ToUpper = "NONE" Then
                                        Me.row!ProjectStatusID = DBNull.Value
                                    Else
                                        Me.row!ProjectStatusID = Me.cmbStatus.Text
                                    End If
                                    adapter.Update(table)
                                End Using
                            End Using
                        End Using

                        ' Tags are saved by deleting every link for the project and reinserting
                        ' the selected list. An empty list leaves the project with no tags, and a
                        ' tag listed twice produces two rows.
                        sSQL = "DELETE FROM tblProjectTag WHERE ProjectID = " & mi_ProjectID.ToString
                        Using cmd2 As New VistaDBCommand(sSQL, cn)
                            cmd2.Transaction = tr
                            cmd2.ExecuteNonQuery()
                        End Using

                        sSQL = "SELECT ProjectID, TagID FROM tblProjectTag WHERE ProjectID = " & mi_ProjectID.ToString()
                        Using adapter As New VistaDBDataAdapter(sSQL, cn)

                            adapter.SelectCommand.Transaction = tr
                            Using builder As New VistaDBCommandBuilder(adapter)

                                Using table As New DataTable
                                    ' Right after the delete this Fill returns no rows. It still
                                    ' loads the column schema the builder needs to generate the
                                    ' insert command.
                                    adapter.Fill(table)

                                    For i = 0 To Me.lstSelectedTags.Items.Count - 1
                                        row = table.NewRow
                                        row!ProjectID = iProjectID
                                        row!TagID = Me.lstSelectedTags.Items(i)

                                        table.Rows.Add(row)
                                    Next
                                    adapter.Update(table)
                                End Using
                            End Using
                        End Using



                        ' UpdateData moves any pending grid edit into the bound table before its
                        ' rows are scanned and saved.
                        If Me.grdTime.DataChanged Then
                            Me.grdTime.UpdateData()
                        End If
                        For Each row In m_Time.table.Rows
                            ' Deleted rows are skipped when reading fields, because reading a
                            ' deleted DataRow's current value throws
                            ' DeletedRowInaccessibleException.
                            If row.RowState <> DataRowState.Deleted Then
                                If Fld(row!CategoryID, "") = "" Then
                                    row!CategoryID = Nothing
                                End If
                            End If
                            ' Only new time rows are stamped with the project, the current time
                            ' and, in the professional version, the configured user. Existing rows
                            ' keep their values.
                            If row.RowState = DataRowState.Added Then
                                row!ProjectID = mi_ProjectID
                                row!DateEntered = Now
                                If gbIsProfessionalVersion Then
                                    row!UserID = My.Settings.ProUserID
                                End If
                            End If

                        Next
                        m_Time.Update()

                        If Me.grdUsers.DataChanged Then
                            Me.grdUsers.UpdateData()
                        End If
                        For Each row In m_Users.table.Rows
                            If row.RowState = DataRowState.Added Then
                                row!ProjectID = mi_ProjectID

                            End If

                        Next
                        m_Users.Update()

                        ' The flag is cleared right after the commit. If LoadProjectTreeState then
                        ' throws, the Catch does not try to roll back a committed transaction.
                        tr.Commit()
                        bStartedTransaction = False

                        LoadProjectTreeState()

                        success = True


                    Catch ex As Exception
                        ' Rolls back only when the failure came before the commit.
                        If bStartedTransaction Then tr.Rollback()
                        Dim sStackTrace As String = ""
                        Try
                            sStackTrace = ex.StackTrace
                        Catch ex1 As Exception
                            sStackTrace = "Unable to get stack trace."
                        End Try
                        MsgBox("The following error has occurred:" & ex.Message & "in Project.SaveChanges" & vbCrLf & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
                    End Try
                End Using

                cn.Close()
            End Using
        Catch ex As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch ex1 As Exception
                sStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in frmProject_SaveChanges" & vbCrLf & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
        Return success

    End Function

    ''' <summary>
    ''' The True or False result of SaveChanges is ignored here; failures have already been reported
    ''' by its own message box.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SaveChanges()
    End Sub

    ''' <summary>
    ''' After a Yes answer, restores only the name, description and active flag from row. Dates,
    ''' status, health light, tags and the grids keep their edited values.
    ''' </summary>
    Public Sub DiscardChanges()

        If MsgBox("Do you want to discard your changes?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "MissingLink Project Center") = MsgBoxResult.Yes Then
            Me.txtProjectName.Text = row("ProjectShortName")
            Me.txtLongDesc.Text = row("ProjectLongName")
            Me.chkIsActive.Checked = row("IsActive")
        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' DiscardChanges shows its own prompt, so the user must answer Yes twice before the fields
        ' are restored.
        If MsgBox("Do you want to discard your changes?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "MissingLink Project Center") = MsgBoxResult.No Then
            Exit Sub
        End If

        DiscardChanges()

    End Sub

    ''' <summary>
    ''' Deletes every selected email row through CEmail, keyed by the EmailID column of the grid's
    ''' bound row. It refreshes once at the end if at least one delete returned True. If one delete
    ''' throws, the loop stops: earlier deletions remain and no refresh happens.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        Dim i As Integer
        Dim drCurr As DataRow
        Dim sMsg As String = ""
        Dim email As CEmail
        Dim bDataDeleted As Boolean = False
        Try
            If grdEmail.SelectedItems.Count > 0 Then

                sMsg = "Are you sure you want to delete this email from this project?"
                ' For example, three selected rows give "Are you sure you want to delete the 3
                ' emails from this project?".
                If grdEmail.SelectedItems.Count > 1 Then
                    sMsg = "Are you sure you want to delete the " & grdEmail.SelectedItems.Count & " emails from this project?"
                End If

                If MsgBox(sMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "MissingLink Project Center") = MsgBoxResult.Yes Then
                    For i = 0 To grdEmail.SelectedItems.Count - 1
                        ' The grid is bound to a DataTable, so each item's DataRow is a
                        ' DataRowView, and .Row reaches the underlying DataRow.
                        drCurr = DirectCast(grdEmail.SelectedItems(i).GetRow().DataRow, DataRowView).Row
                        email = New CEmail
                        email.iEmailID = drCurr!EmailID
                        If email.Delete() Then
                            bDataDeleted = True

                        End If
                    Next
                    If bDataDeleted Then
                        RefreshData()
                    End If
                End If
            Else
                MsgBox("You must add an Email before you select Delete", MsgBoxStyle.Information, "MissingLink Project Center")
            End If


        Catch ex As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch ex1 As Exception
                sStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in Email.Delete" & vbCrLf & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try

    End Sub

    Private Sub mnuTasks_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuTasks.Opening

    End Sub

    ''' <summary>
    ''' Deletes only the grid's current task row, not a multi-row selection. The guard checks
    ''' _tableTask's row count rather than grdTask's rows.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem1.Click

        Try
            If _tableTask.Rows.Count > 0 Then
                If MsgBox("Are you sure you want to delete this task from this project?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "MissingLink Project Center") = MsgBoxResult.Yes Then

                    Dim task As New CTask
                    ' If grdTask has no current row, CurrentRow is Nothing, and the resulting
                    ' exception is reported by the Catch below.
                    With DirectCast(grdTask.CurrentRow.DataRow, DataRowView)
                        task.iTaskID = .Item("TaskID")
                        If task.Delete() Then
                            RefreshData()
                        End If
                    End With
                End If
            Else
                MsgBox("You must add a Task before you select Delete", MsgBoxStyle.Information, "MissingLink Project Center")
            End If

        Catch ex As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch ex1 As Exception
                sStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in Task.Delete" & vbCrLf & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the current file row after a confirmation. Unlike the task handler, the guard counts
    ''' the rows in grdFiles itself.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem2.Click

        Try
            If grdFiles.RowCount > 0 Then
                If MsgBox("Are you sure you want to delete this file?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "MissingLink Project Center") = MsgBoxResult.Yes Then

                    Dim file As New CFile
                    With DirectCast(grdFiles.CurrentRow.DataRow, DataRowView)
                        file.iFileID = .Item("FileID")
                        If file.Delete() Then
                            RefreshData()
                        End If
                    End With

                End If
            Else
                MsgBox("You must add a File before you select Delete", MsgBoxStyle.Information, "MissingLink Project Center")
            End If
        Catch ex As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch ex1 As Exception
                sStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in File.Delete" & vbCrLf & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub



    ''' <summary>
    ''' Creates an Outlook appointment and records this project in two tblCode rows, Project/ID with
    ''' the project ID and Project/Description with the BuildTreeNodeList text, then displays the
    ''' appointment. Each row is inserted if missing or overwritten if present. The appointment
    ''' object itself is given no project data here.
    ''' </summary>
    Public Sub AddNewAppointment()
        Dim appt As Outlook.AppointmentItem

        Dim sSQL As String = ""
        Dim g_olApplication As AddinModule
        Dim row As DataRow

        Try
            g_olApplication = AddinModule.CurrentInstance
            appt = CType(g_olApplication.OutlookApp.CreateItem(Outlook.OlItemType.olAppointmentItem), Outlook.AppointmentItem)
            Using cn As New VistaDBConnection(My.Settings.DefaultConnectionString)

                cn.Open()
                sSQL = "SELECT CodeID, SystemID, strValue FROM tblCode "
                sSQL += " WHERE CodeID = 'Project' AND SystemID = 'ID' "
                Using adapter As New VistaDB.Provider.VistaDBDataAdapter(sSQL, cn)
                    Using builder As New VistaDB.Provider.VistaDBCommandBuilder(adapter)
                        Using table As New DataTable()
                            adapter.Fill(table)
                            ' Upsert: with no matching row a new one is added, otherwise the first
                            ' match is overwritten. Either way, the Update call below writes it.
                            If table.Rows.Count = 0 Then
                                row = table.NewRow
                                row!CodeID = "Project"
                                row!SystemID = "ID"
                                row!strvalue = mi_ProjectID.ToString
                                table.Rows.Add(row)
                            Else
                                row = table.Rows(0)
                                row!strvalue = mi_ProjectID.ToString
                            End If
                            adapter.Update(table)

                            sSQL = "SELECT CodeID, SystemID, strValue FROM tblCode "
                            sSQL += " WHERE CodeID = 'Project' AND SystemID = 'Description' "
                            ' Reuses the adapter for the Description key. table.Clear drops the
                            ' saved ID row without marking it deleted, so the next Update does not
                            ' touch it and the new Fill returns only Description rows.
                            adapter.SelectCommand.CommandText = sSQL
                            builder.DataAdapter = adapter
                            table.Clear()
                            adapter.Fill(table)

                            If table.Rows.Count = 0 Then
                                row = table.NewRow
                                row!CodeID = "Project"
                                row!SystemID = "Description"
                                row!strvalue = BuildTreeNodeList(mi_ProjectID, My.Settings.DefaultConnectionString)
                                table.Rows.Add(row)
                            Else
                                row = table.Rows(0)
                                row!strvalue = BuildTreeNodeList(mi_ProjectID, My.Settings.DefaultConnectionString)
                            End If

                            adapter.Update(table)
                        End Using
                    End Using
                End Using
            End Using

            ' The appointment is shown only after both tblCode rows are written. A database error
            ' skips Display and reports the error instead.
            appt.Display()
        Catch ex As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch ex1 As Exception
                sStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in Project.CreateNewAppointmentItem" & vbCrLf & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        Finally
            ' Runs on success and on failure. It releases this method's COM reference to the
            ' appointment. If CreateItem itself failed, appt is still Nothing and nothing is
            ' released.
            If Not (appt Is Nothing) Then
                ReleaseComObject(appt)
                appt = Nothing
            End If
        End Try

    End Sub

End Class
