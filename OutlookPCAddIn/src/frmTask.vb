#Region "Imports"
Imports VistaDB.Provider
Imports VistaDB
Imports System.IO
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Drawing.Imaging
#End Region

''' <summary>
''' Edits one task, identified by iTaskID, against the caller's task table and the local database.
''' The caller sets iTaskID (and sProjectTreeDesc if the project should show) before calling
''' OpenTask or OpenOutlookTask, because both methods filter and query by that ID. OpenTask fills
''' the controls, the change handlers set the dirty flag, and UpdateData writes the edits back and
''' then copies completion and dates onto the Outlook task.
''' </summary>
Public Class frmTask

#Region "Form Properties"
    ''' <summary>
    ''' Text shown in the read-only project box; OpenTask copies it into txtProject only when the
    ''' task row is found.
    ''' </summary>
    Private ms_ProjectTreeDesc As String = ""
    Public Property sProjectTreeDesc() As String
        Get
            Return ms_ProjectTreeDesc
        End Get
        Set(ByVal Value As String)
            ms_ProjectTreeDesc = Value
        End Set
    End Property

    Private my_Project As frmProject
    Public Property ProjectForm() As frmProject
        Get
            Return my_Project
        End Get
        Set(ByVal Value As frmProject)
            my_Project = Value
        End Set
    End Property

#Region "Public Table and Adapter"

    ''' <summary>
    ''' The caller's task table, kept so OpenTask and OpenOutlookTask can find this task's row in
    ''' memory by TaskID.
    ''' </summary>
    Private my_Table As DataTable
    Private my_Adapter As VistaDBDataAdapter
    ''' <summary>
    ''' The current task row. OpenTask sets it from my_Table, then replaces it with a fresh tblTask
    ''' row when one exists. OpenOutlookTask resets it from my_Table, because it needs the
    ''' ActualTask column.
    ''' </summary>
    Private my_Row As DataRow
    ''' <summary>
    ''' Importance lookup rows bound to cmbImportance. They are reloaded on every OpenTask call.
    ''' </summary>
    Private ImportanceTable As DataTable

#End Region

#End Region

#Region "Module Level Properties"
    ''' <summary>
    ''' Dirty flag. The change handlers set it, and FormClosing reads it. OpenTask and a successful
    ''' OK clear it, so filling the controls or closing after a save does not trigger the save
    ''' prompt.
    ''' </summary>
    Private mb_Datachanged As Boolean = False
#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Key for every query and filter in this form. It is concatenated into the SQL as an integer,
    ''' so no quoting is involved.
    ''' </summary>
    Private mi_TaskID As Integer
    Public Property iTaskID() As Integer
        Get
            Return mi_TaskID
        End Get
        Set(ByVal Value As Integer)
            mi_TaskID = Value
        End Set
    End Property

#End Region

#Region "Constructor"
    ''' <summary>
    ''' The table and adapter come from the caller and are stored by reference rather than reloaded
    ''' here. The form therefore sees whatever rows the caller's table currently holds.
    ''' </summary>
    Public Sub New(ByRef tableTask As DataTable, ByRef adapterTask As VistaDBDataAdapter)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        my_Table = tableTask
        my_Adapter = adapterTask

    End Sub
#End Region

#Region "SaveButton"

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim myModule As AddinModule

        Try
            ' The form closes only when the save succeeds. A failed validation or database error
            ' leaves the dialog open with the user's edits intact.
            If UpdateData() = True Then
                ' The flag must be cleared before Close. Otherwise FormClosing would see unsaved
                ' changes and ask to save a second time.
                mb_Datachanged = False
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
                ' After closing, the project form hosted in the first forms-manager item's first
                ' instance is refreshed. It is reached through the overview panel's first child
                ' control, so its task list shows the saved values.
                myModule = CType(ObroVik.MSO.ADXAddinModule.CurrentInstance, AddinModule)
                ' The refresh is skipped when no overview form instance is open, or when its panel
                ' holds no child control.
                If myModule.AdxOlFormsManager1.Items(0).FormInstanceCount > 0 Then
                    If TryCast(myModule.AdxOlFormsManager1.Items(0).FormInstances(0), frmProjectOverview).uiPanel2Container.Controls.Count > 0 Then
                        Dim my_Form As frmProject
                        my_Form = CType(TryCast(myModule.AdxOlFormsManager1.Items(0).FormInstances(0), frmProjectOverview).uiPanel2Container.Controls.Item(0), frmProject)
                        my_Form.LoadTaskData()
                    End If
                End If
            End If
        Catch ex As Exception
            Dim s_Err As String = ""
            Try
                s_Err = ex.StackTrace
            Catch e_Err As Exception
                s_Err = "Unable to get stack trace."
            End Try
            ' Any failure in the save or the refresh is reported to the user with its stack trace
            ' instead of being raised.
            MsgBox("The following error has occurred: " & ex.Message & " in Task.OKButton" & vbCrLf & "Stack Trace:" & s_Err, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

#End Region

#Region "Closing"


    ''' <summary>
    ''' Removes this form from the add-in's TaskForms list so the task can be opened again later.
    ''' The match is by task ID, not by object identity.
    ''' </summary>
    Private Sub frmTask_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim myModule As AddinModule
        Dim iTaskIndex As Integer
        myModule = CType(ObroVik.MSO.ADXAddinModule.CurrentInstance, AddinModule)
        Try
            ' The loop runs from 1 to Count, following the indexing used with this collection's
            ' Item and Remove calls.
            For iTaskIndex = 1 To myModule.TaskForms.Count
                If CType(myModule.TaskForms.Item(iTaskIndex), frmTask).iTaskID = iTaskID Then
                    myModule.TaskForms.Remove(iTaskIndex)
                    ' The loop stops after the first match. Removing an item shifts the later
                    ' indices, so continuing would read the wrong entries.
                    Exit For
                End If
            Next
        Catch ex As Exception
            MsgBox("The following error occurred: " & ex.Message & " in frmTask_FormClosed", MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    Private Sub frmTask_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If mb_Datachanged = True Then
            ' Adding the flags vbOKCancel (1) and vbAbortRetryIgnore (2) gives 3, the
            ' Yes/No/Cancel button set. Yes saves first, No closes without saving, and Cancel
            ' keeps the form open.
            Select Case (MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + vbOKCancel + vbAbortRetryIgnore, "MissingLink Project Center"))
                Case MsgBoxResult.Yes
                    ' When the save fails, the close is cancelled so the user's edits are not
                    ' lost.
                    If UpdateData() = False Then
                        e.Cancel = True
                    End If
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub

#End Region

#Region "Open Task"

    ''' <summary>
    ''' Loads the importance list, the task row and the tag lists into the controls. It shows the
    ''' form only when the task row exists; otherwise it only reports that the task is gone.
    ''' </summary>
    Public Sub OpenTask()

        ' Open a master record that
        ' links to the details table
        Dim s_SQL As String = ""
        Dim o_DataView As DataView
        Dim o_AllTags As Object

        Try
            Using o_Connection As New VistaDBConnection(My.Settings.DefaultConnectionString)
                o_Connection.Open()

                s_SQL = "SELECT ImportanceID, Description FROM tblImportance ORDER BY ImportanceOrder"

                Using adapterImportance As New VistaDBDataAdapter(s_SQL, o_Connection)
                    ImportanceTable = New DataTable
                    adapterImportance.Fill(ImportanceTable)
                    ' Both DisplayMember and ValueMember are ImportanceID, so the drop-down lists
                    ' the ID values rather than the Description column.
                    cmbImportance.DisplayMember = "ImportanceID"
                    cmbImportance.ValueMember = "ImportanceID"
                    cmbImportance.DataSource = ImportanceTable
                End Using

                o_Connection.Close()
            End Using

            ' The in-memory row is looked up first. The database query below overwrites it when
            ' tblTask still has the task, so the fresh values take priority.
            o_DataView = New DataView(my_Table)
            o_DataView.RowFilter = "TaskID = " & mi_TaskID.ToString
            If o_DataView.Count > 0 Then
                my_Row = o_DataView(0).Row
            End If

            Using o_Connection As New VistaDBConnection(My.Settings.DefaultConnectionString)
                o_Connection.Open()
                s_SQL = "SELECT TaskID, TaskDesc, HasBeenCompleted, TaskSummary, OutlookTaskID, ImportanceID, DateTransferred, "
                s_SQL &= " TaskStartDate, TaskDueDate "
                s_SQL &= " FROM tblTask WHERE TaskID = " & mi_TaskID.ToString

                Using o_Adapter As New VistaDBDataAdapter(s_SQL, o_Connection)
                    Using o_Table As New DataTable
                        o_Adapter.Fill(o_Table)
                        If o_Table.Rows.Count > 0 Then
                            ' The fresh row includes OutlookTaskID, which UpdateData later uses to
                            ' find the Outlook item.
                            my_Row = o_Table.Rows(0)
                        End If
                    End Using
                End Using

            End Using

            ' Both pickers start at the current time so they always hold a valid value. A missing
            ' date in the row then unchecks the picker rather than leaving an old value.
            dtpStartDate.Value = Now()
            dtpDueDate.Value = Now()

            If my_Row Is Nothing = False Then

                txtLongFileDesc.Text = Fld(my_Row.Item("TaskDesc"), "")
                txtDateCreated.Text = Fld(my_Row.Item("DateTransferred"), "")
                txtTaskSubject.Text = Fld(my_Row.Item("TaskSummary"), "")
                cmbImportance.SelectedValue = CStr(my_Row.Item("ImportanceID"))
                chkCompleted.Checked = Fld(my_Row.Item("HasBeenCompleted"), "0")

                ' An empty start date leaves the picker unchecked. UpdateData saves an unchecked
                ' picker as DBNull and sends Outlook's no-date value, so a missing date
                ' round-trips as missing.
                If Fld(my_Row.Item("TaskStartDate"), "") <> "" Then
                    dtpStartDate.Value = Fld(my_Row.Item("TaskStartDate"), "")
                Else
                    dtpStartDate.Checked = False
                End If
                If Fld(my_Row.Item("TaskDueDate"), "") <> "" Then
                    dtpDueDate.Value = Fld(my_Row.Item("TaskDueDate"), "")
                Else
                    dtpDueDate.Checked = False
                End If

                txtProject.Text = ms_ProjectTreeDesc
                Using o_Connection As New VistaDBConnection(My.Settings.DefaultConnectionString)
                    o_Connection.Open()

                    ' The available tags are the SYSTEM or Task tags not yet linked to this task,
                    ' and the selected tags are the linked ones. The two lists therefore start
                    ' disjoint, and the add and remove buttons keep them so.
                    s_SQL = "SELECT TagID FROM tblTag WHERE (SystemID = 'SYSTEM' OR SystemID = 'Task') "
                    s_SQL &= " AND TagID NOT IN (SELECT TagID FROM tblTaskTag WHERE TaskID = " & mi_TaskID.ToString & ")"


                    Using o_anyAdapter As New VistaDBDataAdapter(s_SQL, o_Connection)
                        Using t_AllTags As New DataTable
                            o_anyAdapter.Fill(t_AllTags)

                            For Each o_AllTags In t_AllTags.Rows
                                ' Items are added without clearing the list first, so each call
                                ' appends to what the list already holds.
                                Me.lstAvailableTags.Items.Add(o_AllTags("TagID"))
                            Next

                        End Using
                    End Using

                    s_SQL = "SELECT TagID FROM tblTaskTag WHERE TaskID= " & mi_TaskID.ToString
                    Using o_anyAdapter As New VistaDBDataAdapter(s_SQL, o_Connection)
                        Using t_AllTags As New DataTable
                            o_anyAdapter.Fill(t_AllTags)
                            For Each o_AllTags In t_AllTags.Rows
                                Me.lstSelectedTags.Items.Add(o_AllTags("TagID"))
                            Next
                        End Using
                    End Using

                    o_Connection.Close()
                End Using

                ' The form is shown modelessly only after all controls are filled.
                Me.Show()
            Else
                MsgBox("The Task Record has been deleted from MissingLink", MsgBoxStyle.Information, "MissingLink Project Center")

            End If

            ' Filling the controls fired the change handlers, which set the flag. Clearing it here
            ' means that simply opening the task and closing it does not prompt to save.
            mb_Datachanged = False
        Catch ex As Exception
            Dim s_Err As String = ""
            Try
                s_Err = ex.StackTrace
            Catch e_Err As Exception
                s_Err = "Unable to get stack trace."
            End Try
            MsgBox("The following error occurred: " & ex.Message & " in OpenTask " & vbCrLf & "Stack Trace:" & s_Err, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try

    End Sub

#End Region

#Region "Save Data"

    ''' <summary>
    ''' Returns True only when the database save commits. The first block validates the dates and
    ''' saves fields and tags in one transaction. The second block then pushes completion and dates
    ''' to the Outlook task. An early False return from validation skips the Outlook step.
    ''' </summary>
    Private Function UpdateData() As Boolean

        Dim task As Outlook.TaskItem = Nothing
        Dim SQL As String
        Dim o_Connection As VistaDBConnection
        Dim tranUpdate As VistaDBTransaction
        Dim bInTran As Boolean = False
        Dim o_Row As DataRow

        Try
            ' The date order is checked only when both dates are set. For example, start 5 March
            ' and due 3 March gives Compare < 0, so focus moves to the due date and False is
            ' returned before anything is written.
            If dtpDueDate.Checked = True And dtpStartDate.Checked = True Then
                If Date.Compare(dtpDueDate.Value, dtpStartDate.Value) < 0 Then
                    MsgBox("The Due Date cannot be before the Start Date!", MsgBoxStyle.Information)
                    dtpDueDate.Focus()
                    Return False
                End If
            End If
            o_Connection = New VistaDBConnection(My.Settings.DefaultConnectionString)

            Using o_Connection
                o_Connection.Open()
                tranUpdate = o_Connection.BeginTransaction

                Using tranUpdate
                    bInTran = True

                    Try
                        SQL = "SELECT TaskID, TaskDesc, ImportanceID, HasBeenCompleted, TaskStartDate, TaskDueDate "
                        SQL &= " FROM tblTask WHERE TaskID = " & mi_TaskID.ToString

                        Using o_SaveAdapter As VistaDBDataAdapter = New VistaDBDataAdapter(SQL, o_Connection)
                            ' The select runs inside the transaction, and the command builder
                            ' derives the update command from this select. The select therefore
                            ' needs the table's key column, TaskID, for the update to match the
                            ' row.
                            o_SaveAdapter.SelectCommand.Transaction = tranUpdate
                            Using cb As New VistaDBCommandBuilder(o_SaveAdapter)
                                Using t_TaskDetail As New DataTable
                                    o_SaveAdapter.Fill(t_TaskDetail)

                                    ' Row 0 must exist. If the task row is gone, this throws, and
                                    ' the inner Catch rolls back and returns False.
                                    o_Row = t_TaskDetail.Rows.Item(0)

                                    o_Row.Item("TaskDesc") = txtLongFileDesc.Text
                                    o_Row.Item("ImportanceID") = cmbImportance.SelectedValue
                                    o_Row.Item("HasBeenCompleted") = chkCompleted.Checked
                                    ' An unchecked picker is stored as DBNull rather than a date,
                                    ' which OpenTask reads back as an unchecked picker.
                                    o_Row.Item("TaskStartDate") = IIf(dtpStartDate.Checked, dtpStartDate.Value, DBNull.Value)
                                    o_Row.Item("TaskDueDate") = IIf(dtpDueDate.Checked, dtpDueDate.Value, DBNull.Value)

                                    o_SaveAdapter.Update(t_TaskDetail)
                                End Using
                            End Using
                        End Using

                        'Delete all tags in database...add new ones later
                        SQL = "DELETE FROM tblTaskTag WHERE TaskID = " & mi_TaskID.ToString

                        Using o_SaveCommand As VistaDBCommand = New VistaDBCommand(SQL, o_Connection)
                            o_SaveCommand.Transaction = tranUpdate
                            o_SaveCommand.ExecuteNonQuery()
                        End Using

                        SQL = "SELECT TaskID, TagID FROM tblTaskTag WHERE TaskID = " & mi_TaskID.ToString

                        Using o_SaveAdapter As VistaDBDataAdapter = New VistaDBDataAdapter(SQL, o_Connection)
                            o_SaveAdapter.SelectCommand.Transaction = tranUpdate
                            Using cb As New VistaDBCommandBuilder(o_SaveAdapter)
                                Using t_TaskTags As New DataTable
                                    o_SaveAdapter.Fill(t_TaskTags)

                                    ' An empty selected list inserts nothing, leaving the task
                                    ' with no tags.
                                    For iCounter As Integer = 0 To lstSelectedTags.Items.Count - 1
                                        o_Row = t_TaskTags.NewRow
                                        o_Row.Item("TaskID") = iTaskID
                                        o_Row.Item("TagID") = lstSelectedTags.Items.Item(iCounter)
                                        t_TaskTags.Rows.Add(o_Row)
                                    Next

                                    o_SaveAdapter.Update(t_TaskTags)

                                End Using
                            End Using
                        End Using

                        tranUpdate.Commit()

                        ' Clearing the flag after Commit stops the Catch block from trying to roll
                        ' back a transaction that has already committed.
                        bInTran = False

                        UpdateData = True

                    Catch ex As Exception
                        UpdateData = False
                        If bInTran = True Then
                            ' The rollback undoes both the field update and the tag replacement,
                            ' so a partial save is never kept.
                            tranUpdate.Rollback()
                        End If
                        Dim s_Err As String = ""
                        Try
                            s_Err = ex.StackTrace
                        Catch e_Err As Exception
                            s_Err = "Unable to get stack trace."
                        End Try
                        MsgBox("The following error occurred: " & ex.Message & " in UpdateData " & vbCrLf & "Stack trace:" & s_Err, MsgBoxStyle.Information, "MissingLink Project Center")
                    End Try

                End Using

                o_Connection.Close()

            End Using

        Catch ex As Exception
            ' This outer handler covers failures outside the transaction, such as opening the
            ' connection.
            Me.Cursor = Cursors.Default
            Dim s_Err As String = ""
            Try
                s_Err = ex.StackTrace
            Catch e_Err As Exception
                s_Err = "Unable to get stack trace."
            End Try
            MsgBox("The following error occurred: " & ex.Message & " in UpdateData " & vbCrLf & "Stack Trace:" & s_Err, MsgBoxStyle.Information, "MissingLink Project Center")
            UpdateData = False
        End Try

        ' This block runs only after the database step has committed. Any error here, including
        ' a missing Outlook item or a missing row, is swallowed and does not change the value
        ' already returned.
        If UpdateData = False Then
            Return False
        End If
        Try

            Dim my_AddinModule As AddinModule = CType(ObroVik.MSO.ADXAddinModule.CurrentInstance, AddinModule)
            ' The Outlook item is found by the entry ID stored in OutlookTaskID on the current
            ' row.
            task = CType(my_AddinModule.OutlookApp.GetNamespace("MAPI").GetItemFromID(my_Row.Item("OutlookTaskID")), Outlook.TaskItem)

            task.Complete = chkCompleted.Checked
            ' Outlook treats 1/1/4501 as "no date", so an unchecked picker clears the Outlook date
            ' rather than setting one.
            task.DueDate = CType(IIf(dtpDueDate.Checked = True, dtpDueDate.Value, #1/1/4501#), Date)
            task.StartDate = CType(IIf(dtpStartDate.Checked = True, dtpStartDate.Value, #1/1/4501#), Date)
            task.Save()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
        Finally
            If task IsNot Nothing Then
                ' The COM reference is released whether or not the update succeeded, so Outlook is
                ' not left holding the item.
                ReleaseComObject(task)
            End If
        End Try

    End Function

#End Region

#Region "Handle Changes in Data"
    Private Sub txtLongFileDesc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLongFileDesc.TextChanged
        mb_Datachanged = True
    End Sub

    Private Sub cmbImportance_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbImportance.SelectedIndexChanged
        mb_Datachanged = True
    End Sub


#End Region

#Region "Open Outlook Task"
    ''' <summary>
    ''' Displays the Outlook task linked to this row. When the lookup fails, it offers to rebuild
    ''' the task from the copy stored in the row's ActualTask column.
    ''' </summary>
    Public Sub OpenOutlookTask()
        Dim bWasFound As Boolean = False
        Dim task As Outlook.TaskItem

        ' Open a master record that
        ' links to the details table
        Dim o_DataView As DataView


        Try
            ' The row comes from the caller's table, not a fresh query, because the ActualTask
            ' column it needs is not in OpenTask's select.
            o_DataView = New DataView(my_Table)
            o_DataView.RowFilter = "TaskID = " & mi_TaskID.ToString
            If o_DataView.Count > 0 Then
                my_Row = o_DataView(0).Row
            End If

            Dim my_AddinModule As AddinModule = CType(ObroVik.MSO.ADXAddinModule.CurrentInstance, AddinModule)
            task = CType(my_AddinModule.OutlookApp.GetNamespace("MAPI").GetItemFromID(my_Row.Item("OutlookTaskID")), Outlook.TaskItem)

            task.Display()
            bWasFound = True
        Catch ex As System.Runtime.InteropServices.COMException

        Catch ex As Exception
            Dim s_Err As String = ""
            Try
                s_Err = ex.StackTrace
            Catch e_Err As Exception
                s_Err = "Unable to get stack trace."
            End Try
            ' Other errors are reported, but bWasFound is still False, so the recreate prompt is
            ' offered after these as well.
            MsgBox("The following error has occurred: " & ex.Message & " in OpenOutlookTask" & vbCrLf & "Stack trace:" & s_Err, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try

        Try
            If bWasFound = False Then
                If MsgBox("The task you attempted to open does not exist on this machine, do you want to create it?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                    Using o_Connection As New VistaDBConnection(My.Settings.DefaultConnectionString)
                        Dim s_SQL As String
                        Dim r_NewRow As DataRow

                        ' The tblCode row with CodeID 'Task' and SystemID 'TaskID' is created or
                        ' updated so that its strValue holds this task's ID. Exactly one such row
                        ' exists after this step.
                        s_SQL = "SELECT CodeID, SystemID, strValue FROM tblCode "
                        s_SQL &= " WHERE CodeID = 'Task' AND SystemID = 'TaskID' "
                        o_Connection.Open()

                        Using o_Adapter As New VistaDBDataAdapter(s_SQL, o_Connection)
                            Using cb As New VistaDBCommandBuilder(o_Adapter)
                                Using t_Temp As New DataTable

                                    o_Adapter.Fill(t_Temp)

                                    If t_Temp.Rows.Count = 0 Then
                                        r_NewRow = t_Temp.NewRow
                                        r_NewRow.Item("CodeID") = "Task"
                                        r_NewRow.Item("SystemID") = "TaskID"
                                        r_NewRow.Item("strvalue") = my_Row.Item("TaskID")
                                        t_Temp.Rows.Add(r_NewRow)
                                    Else
                                        r_NewRow = t_Temp.Rows.Item(0)
                                        r_NewRow.Item("strvalue") = my_Row.Item("TaskID")
                                    End If
                                    ' The command builder generates either an insert or an update,
                                    ' depending on which branch prepared the row.
                                    o_Adapter.Update(t_Temp)
                                End Using
                            End Using
                        End Using


                    End Using

                    Dim sTempOutlookFile As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)
                    Dim objFileStream As System.IO.FileStream
                    Dim objBinaryWriter As System.IO.BinaryWriter

                    ' The folder must already exist, because FileStream does not create
                    ' directories; a missing folder ends up in the Catch below. FileMode.Create
                    ' overwrites any earlier temporary file.
                    sTempOutlookFile &= "\MissingLinkProjectCenter\TmpFile.Out"
                    objFileStream = New FileStream(sTempOutlookFile, FileMode.Create, FileAccess.ReadWrite)

                    objBinaryWriter = New BinaryWriter(objFileStream)
                    ' The stored task copy is written to the temporary file so Outlook can load it
                    ' as a template.
                    Try
                        objBinaryWriter.Write(my_Row("ActualTask"))
                        objBinaryWriter.Close()
                    Catch
                        objBinaryWriter.Close()
                        System.IO.File.Delete(sTempOutlookFile)
                        Throw
                    End Try

                    Dim app As New Outlook.Application
                    ' A new item is created from the saved copy and shown to the user. It is a new
                    ' item, not a reopening of the original.
                    task = app.CreateItemFromTemplate(sTempOutlookFile)

                    task.Display()

                    ' The temporary file is deleted once the item exists. If creating the item
                    ' fails, the delete is skipped and the file stays behind.
                    System.IO.File.Delete(sTempOutlookFile)

                End If
            End If
        Catch ex As Exception
            Dim s_Err As String = ""
            Try
                s_Err = ex.StackTrace
            Catch e_Err As Exception
                s_Err = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in OpenOutlookTask" & vbCrLf & "Stack trace:" & s_Err, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try

    End Sub
#End Region

#Region "Load Form"
    Private Sub frmTask_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The help file is expected beside the add-in's startup path. F1 on this form opens the
        ' topic ID set below.
        Me.HelpProvider1.HelpNamespace = Application.StartupPath & "\MissingLinkProjectCenter.chm"
        Me.HelpProvider1.SetHelpKeyword(Me, "4500")
        Me.HelpProvider1.SetHelpNavigator(Me, HelpNavigator.TopicId)
        Me.HelpProvider1.SetShowHelp(Me, True)

    End Sub

#End Region

#Region "Add Items"
    Private Sub btnAddItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddItem.Click
        Dim iCounter As Integer = 0

        Try
            If Me.lstAvailableTags.SelectedItems.Count = 0 Then
                MsgBox("You must select from the available tag list before you press the Add button.", MsgBoxStyle.Information, "MissingLink Project Center")
                Exit Sub
            End If

            ' Items are first copied to the selected list, then removed from the available list.
            ' The removals would otherwise empty SelectedItems before the copy.
            For iCounter = 0 To Me.lstAvailableTags.SelectedItems.Count - 1
                Me.lstSelectedTags.Items.Add(Me.lstAvailableTags.SelectedItems.Item(iCounter))
            Next iCounter

            ' Removal runs from the last selected item down, because each removal shrinks
            ' SelectedItems. With three items selected, indices 2, 1 and 0 are removed in turn.
            For iCounter = Me.lstAvailableTags.SelectedItems.Count - 1 To 0 Step -1
                Me.lstAvailableTags.Items.Remove(Me.lstAvailableTags.SelectedItems.Item(iCounter))
            Next iCounter
            mb_Datachanged = True

        Catch ex As Exception
            Dim s_Err As String = ""
            Try
                s_Err = ex.StackTrace
            Catch e_Err As Exception
                s_Err = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in ProjectDetails.AddButton" & vbCrLf & "Stack Trace:" & s_Err, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    Private Sub btnRemoveitem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveitem.Click
        Dim iCounter As Integer = 0

        Try
            If Me.lstSelectedTags.SelectedItems.Count = 0 Then
                MsgBox("You must select from the selected tag list before you press the Remove button.", MsgBoxStyle.Information, "MissingLink Project Center")
                Exit Sub
            End If

            For iCounter = 0 To Me.lstSelectedTags.SelectedItems.Count - 1
                Me.lstAvailableTags.Items.Add(Me.lstSelectedTags.SelectedItems.Item(iCounter))
            Next iCounter

            ' This uses the same backward loop as the add button, for the same reason: each
            ' removal shrinks SelectedItems.
            For iCounter = Me.lstSelectedTags.SelectedItems.Count - 1 To 0 Step -1
                Me.lstSelectedTags.Items.Remove(Me.lstSelectedTags.SelectedItems.Item(iCounter))
            Next iCounter
            mb_Datachanged = True

        Catch ex As Exception
            Dim s_Err As String = ""
            Try
                s_Err = ex.StackTrace
            Catch e_Err As Exception
                s_Err = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in ProjectDetails.RemoveButton" & vbCrLf & "Stack Trace:" & s_Err, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    Private Sub lstAvailableTags_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAvailableTags.DoubleClick
        ' Double-click goes through the button handler, so the empty-selection check and the move
        ' logic stay in one place.
        btnAddItem.PerformClick()
    End Sub

    Private Sub lstSelectedTags_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSelectedTags.DoubleClick
        btnRemoveitem.PerformClick()
    End Sub


#End Region

#Region "Handle Changes in Data"

    ''' <summary>
    ''' A date change counts as an edit. Ticking or clearing the picker's checkbox raises
    ''' ValueChanged as well.
    ''' </summary>
    Private Sub dtpDueDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDueDate.ValueChanged
        mb_Datachanged = True
    End Sub

    Private Sub dtpStartDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpStartDate.ValueChanged
        mb_Datachanged = True
    End Sub

    Private Sub chkCompleted_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCompleted.CheckedChanged
        mb_Datachanged = True
    End Sub
#End Region

End Class
