Imports Outlook = Microsoft.Office.Interop.Outlook
Imports VistaDB.Provider
Imports ObroVik.MSO
''' <summary>
''' Form shown alongside an open Outlook item. Load first picks up hand-off values and the current
''' inspector item. It then fills the importance list, the tag lists and the project text from the
''' VistaDB tables. After that, every user edit goes through MarkDataChanged, which flags both the
''' form and the Outlook item.
''' </summary>
Public Class frmProjectDetail
    Inherits ObroVik.OL.ADXOlForm

    ''' <summary>
    ''' Table bound to cmbSubTask and rebuilt on every PopulateSubTasks call. Its TaskID column is
    ''' the combo's value member, so cmbSubTask.SelectedValue is a TaskID, with 0 for the "None"
    ''' row.
    ''' </summary>
    Private m_subtasktable As DataTable

    Private mb_NewProject As Boolean = False
    ''' <summary>
    ''' Load overwrites the backing field, either from a subject marker or from the tblCode hand-off
    ''' row. PopulateTaskData uses it as the task key when it is not 0.
    ''' </summary>
    Public Property iItemID() As Integer
        Get
            Return mi_ItemID
        End Get
        Set(ByVal value As Integer)
            mi_ItemID = value
        End Set
    End Property
    Public Property bNewProject() As Boolean
        Get
            Return mb_NewProject
        End Get
        Set(ByVal value As Boolean)
            mb_NewProject = value
        End Set
    End Property
    ''' <summary>
    ''' MarkDataChanged sets this to True on any user edit, and Load resets it to False near the end
    ''' of its first stage, so a freshly opened item reads as unchanged until the user touches a
    ''' control.
    ''' </summary>
    Public Property bDataChanged() As Boolean
        Get
            Return mb_DataChanged
        End Get
        Set(ByVal value As Boolean)
            mb_DataChanged = value
        End Set
    End Property
    Public Property sProjectDesc() As String
        Get
            Return ms_ProjectDesc
        End Get
        Set(ByVal value As String)
            ms_ProjectDesc = value
        End Set
    End Property
    ''' <summary>
    ''' Backed by mi_ProjectID; 0 means no project is linked yet.
    ''' </summary>
    Public Property iProjectID() As Integer
        Get
            Return mi_ProjectID
        End Get
        Set(ByVal value As Integer)
            mi_ProjectID = value
        End Set
    End Property

    ''' <summary>
    ''' Current project ID; 0 means none, and Load shows the Select Project button in that case. It
    ''' narrows PopulateContactData's lookup and limits PopulateSubTasks to tasks of the same
    ''' project.
    ''' </summary>
    Private mi_ProjectID As Integer = 0
    Private ms_ProjectDesc As String
    Private mb_DataChanged As Boolean = False

    ''' <summary>
    ''' Starts at 0, which PopulateTaskData treats as "no key" and so leaves TaskKey at -1.
    ''' </summary>
    Private mi_ItemID As Integer = 0

    ''' <summary>
    ''' Lets the user pick a project in a modal dialog. On OK it stores the ID, shows the text
    ''' BuildTreeNodeList builds for it, rebuilds the parent-task list for that project and ticks
    ''' chkAdd. MarkDataChanged sits outside the If, so it runs after either dialog result.
    ''' </summary>
    Private Sub btnSelectProject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectProject.Click
        Try
            Using oSelectProject As New frmSelectProjectToMove
            oSelectProject.ShowDialog()
            If oSelectProject.DialogResult = Windows.Forms.DialogResult.OK Then
                mi_ProjectID = oSelectProject.sProjectID
                Me.txtProject.Text = BuildTreeNodeList(mi_ProjectID, My.Settings.DefaultConnectionString)
                ' An empty entry ID and a task ID of 0 mean no task is excluded from the parent
                ' list by identity.
                PopulateSubTasks("", 0)
                chkAdd.Checked = True
            End If
            End Using
            MarkDataChanged()
        Catch ex As Exception
            ' Reading StackTrace has its own Try so the message box still appears if that read
            ' fails; every handler in this class repeats this pattern.
            Dim st As String = ""
            Try
                st = ex.StackTrace
            Catch exGen As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in ProjectDetails.SelectProject" & vbCrLf & "Stack Trace:" & st, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected tags from the available list to the selected list, or warns when nothing
    ''' is selected.
    ''' </summary>
    Private Sub btnAddItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddItem.Click
        Dim i As Integer = 0
        Try
            If Me.lstAvailableTags.SelectedItems.Count = 0 Then
                MsgBox("You must select from the available tag list before you press the Add button.", MsgBoxStyle.Information, "SyreZa Project Center")
            Else
                ' Copies every selected item first, because the removal loop below changes
                ' SelectedItems as it goes.
                For i = 0 To Me.lstAvailableTags.SelectedItems.Count - 1
                    Me.lstSelectedTags.Items.Add(Me.lstAvailableTags.SelectedItems.Item(i))
                Next
                ' Counts down from the last index: removing an item also drops it from
                ' SelectedItems, and going backwards keeps the lower indices valid. With three
                ' tags selected, indices 2, 1 and 0 are removed in that order.
                For i = Me.lstAvailableTags.SelectedItems.Count - 1 To 0 Step -1
                    Me.lstAvailableTags.Items.Remove(Me.lstAvailableTags.SelectedItems.Item(i))
                Next
            End If
            ' Sits outside the If, so it also runs after the warning.
            MarkDataChanged()
        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace
            Catch exGen As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in ProjectDetails.AddButton" & vbCrLf & "Stack trace:" & st, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of btnAddItem_Click in the other direction: selected tags go back to the available
    ''' list, using the same copy-then-remove-backwards order.
    ''' </summary>
    Private Sub btnRemoveitem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveitem.Click
        Dim i As Integer = 0
        Try
            If Me.lstSelectedTags.SelectedItems.Count = 0 Then
                MsgBox("You must select from the selected tag list before you press the Remove button.", MsgBoxStyle.Information, "SyreZa Project Center")
            Else
                For i = 0 To Me.lstSelectedTags.SelectedItems.Count - 1
                    Me.lstAvailableTags.Items.Add(Me.lstSelectedTags.SelectedItems.Item(i))
                Next
                For i = Me.lstSelectedTags.SelectedItems.Count - 1 To 0 Step -1
                    Me.lstSelectedTags.Items.Remove(Me.lstSelectedTags.SelectedItems.Item(i))
                Next
            End If
            MarkDataChanged()
        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace
            Catch exGen As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in ProjectDetails.RemoveButton" & vbCrLf & "Stack Trace:" & st, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Double-click goes through the button, so the empty-selection check and MarkDataChanged apply
    ''' here as well.
    ''' </summary>
    Private Sub lstAvailableTags_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAvailableTags.DoubleClick
        Me.btnAddItem.PerformClick()
    End Sub

    Private Sub lstSelectedTags_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSelectedTags.DoubleClick
        Me.btnRemoveitem.PerformClick()
    End Sub

    ''' <summary>
    ''' True from early in Load until its very last line. The checkbox, notes, importance and
    ''' parent-task handlers test it, so values set by code during loading do not count as user
    ''' edits. The tag buttons do not test it; Load never calls them.
    ''' </summary>
    Private mb_IsLoading As Boolean = False
    ''' <summary>
    ''' chkAdd is set by Load and by btnSelectProject_Click as well as by the user, hence the
    ''' loading guard.
    ''' </summary>
    Private Sub chkAdd_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAdd.CheckedChanged
        If Not mb_IsLoading Then
            MarkDataChanged()
        End If
    End Sub

    ''' <summary>
    ''' The Populate methods write this box during Load, and the guard keeps that from counting as
    ''' an edit.
    ''' </summary>
    Private Sub txtLongFileDesc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLongFileDesc.TextChanged
        If Not mb_IsLoading Then
            MarkDataChanged()
        End If
    End Sub

    Private Sub cmbImportance_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbImportance.SelectedIndexChanged
        If Not mb_IsLoading Then
            MarkDataChanged()
        End If
    End Sub

    ''' <summary>
    ''' Records a pending change in two places. The first is the form's mb_DataChanged flag. The
    ''' second is the Outlook item itself: a property is written back with its own value so the item
    ''' counts as modified in Outlook.
    ''' </summary>
    Private Sub MarkDataChanged()
        Try
            mb_DataChanged = True
            Dim oAddinModule As AddinModule = TryCast(ADXAddinModule.CurrentInstance, AddinModule)
            Dim oEntry As Object = Nothing
            If Not oAddinModule Is Nothing Then
                With oAddinModule
                    With .OutlookApp
                        oEntry = .ActiveInspector.CurrentItem
                    End With
                End With
            End If
            ' The type checks below use this second lookup. Its direct cast means a missing add-in
            ' module or no active inspector raises an exception, which the Catch reports instead
            ' of marking the item.
            With CType(ADXAddinModule.CurrentInstance, AddinModule)
                With .OutlookApp
                    oEntry = .ActiveInspector.CurrentItem
                    If TypeOf (oEntry) Is Outlook.MailItem Then
                        Dim oItem As Outlook.MailItem = DirectCast(oEntry, Outlook.MailItem)
                        With oItem
                            ' Appending an empty string leaves the text unchanged; only the
                            ' assignment matters.
                            .Subject = .Subject & ""
                        End With
                    ElseIf TypeOf (oEntry) Is Outlook.ContactItem Then
                        Dim oItem As Outlook.ContactItem = DirectCast(oEntry, Outlook.ContactItem)
                        With oItem
                            ' Contacts get the same no-op write, on FirstName.
                            .FirstName = .FirstName & ""
                        End With
                    ElseIf TypeOf (oEntry) Is Outlook.TaskItem Then
                        Dim oItem As Outlook.TaskItem = DirectCast(oEntry, Outlook.TaskItem)
                        With oItem
                            .Subject = .Subject & ""
                        End With
                    ElseIf TypeOf (oEntry) Is Outlook.AppointmentItem Then
                        Dim oItem As Outlook.AppointmentItem = DirectCast(oEntry, Outlook.AppointmentItem)
                        With oItem
                            .Subject = .Subject & ""
                        End With
                    End If
                End With
            End With
            ' Releases the runtime wrapper for the item so this call leaves no extra COM reference
            ' to it.
            If Not oEntry Is Nothing Then
                ReleaseComObject(oEntry)
                oEntry = Nothing
            End If
        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace
            Catch exGen As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in chkAdd.CheckedChanged" & vbCrLf & "Stack Trace:" & st, MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Loads an already linked mail from tblEmail by its Outlook entry ID. When a row exists, it
    ''' refills both tag lists and fills notes, project and importance from the first row. It also
    ''' hides the checkbox and the Select Project button. With no row, the controls keep what Load
    ''' set up.
    ''' </summary>
    Private Sub PopulateMailData(ByVal psEntryID As String)
        Dim sm_SQL As String = ""

        Try
            sm_SQL = "SELECT ProjectID, EmailID, EmailDesc, ImportanceID "
            sm_SQL = sm_SQL & " FROM tblEmail "
            sm_SQL = sm_SQL & " WHERE OutlookEmailID = @OutlookEmailID"

            Using cn As New VistaDBConnection(My.Settings.DefaultConnectionString)
                cn.Open()

                Using da As New VistaDBDataAdapter(sm_SQL, cn)
                    ' The entry ID goes in as a parameter; the numeric EmailID used in the tag
                    ' queries below comes from this row.
                    da.SelectCommand.Parameters.AddWithValue("@OutlookEmailID", psEntryID)

                    Using dt As New DataTable
                        da.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            Dim drRow As DataRow

                            Me.lstAvailableTags.Items.Clear()
                            Me.lstSelectedTags.Items.Clear()
                            ' Available tags are those in the SYSTEM and EMAIL categories not yet
                            ' attached to this email; selected tags are those in tblEmailTag for
                            ' it. As a result, a tag never appears in both lists.
                            sm_SQL = "SELECT TagID FROM tblTag "
                            sm_SQL = sm_SQL & " WHERE (SystemID = 'SYSTEM' OR SystemID = 'EMAIL')"
                            sm_SQL = sm_SQL & "   AND TagID NOT IN (SELECT TagID FROM tblEmailTag WHERE EmailID = " & dt.Rows(0).Item("EmailID") & ")"
                            Using daTags As New VistaDBDataAdapter(sm_SQL, cn)
                                Using dtTags As New DataTable
                                    daTags.Fill(dtTags)
                                    For Each drRow In dtTags.Rows
                                        Me.lstAvailableTags.Items.Add(drRow("TagID"))
                                    Next

                                    sm_SQL = "SELECT TagID FROM tblEmailTag "
                                    sm_SQL = sm_SQL & " WHERE EmailID = " & dt.Rows(0).Item("EmailID")
                                    ' Reuses the same adapter and table: new command text, cleared
                                    ' rows, then a second Fill.
                                    daTags.SelectCommand.CommandText = sm_SQL
                                    dtTags.Clear()
                                    daTags.Fill(dtTags)
                                    For Each drRow In dtTags.Rows
                                        Me.lstSelectedTags.Items.Add(drRow("TagID"))
                                    Next
                                    Me.chkAdd.Visible = False
                                    Me.btnSelectProject.Visible = False
                                    Me.txtLongFileDesc.Text = dt.Rows(0).Item("EmailDesc")
                                    ' The stored project replaces whatever Load put into
                                    ' mi_ProjectID.
                                    Me.mi_ProjectID = dt.Rows(0).Item("ProjectID")
                                    Me.txtProject.Text = BuildTreeNodeList(Me.mi_ProjectID, My.Settings.DefaultConnectionString)
                                    ' The combo's value member is ImportanceID, so this selects
                                    ' the entry matching the stored level.
                                    Me.cmbImportance.SelectedValue = CStr(dt.Rows(0).Item("ImportanceID"))
                                End Using
                            End Using
                        End If
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace
            Catch exGen As Exception
                st = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in PopulateMailData" & vbCrLf & "Stack Trace:" & st, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as PopulateMailData, but for tblContact, with two differences. The lookup is
    ''' narrowed to mi_ProjectID when one is set. A contact linked to several projects makes the
    ''' user choose one. This path does not hide the Select Project button.
    ''' </summary>
    Private Sub PopulateContactData(ByVal psEntryID As String)
        Dim sm_SQL As String = ""

        Try
            sm_SQL = "SELECT ProjectID, ContactID, ContactDesc, ImportanceID "
            sm_SQL = sm_SQL & " FROM tblContact "
            sm_SQL = sm_SQL & " WHERE OutlookContactID = @OutlookContactID"
            ' mi_ProjectID is non-zero here only when Load found a project hand-off in tblCode.
            If mi_ProjectID <> 0 Then
                sm_SQL = sm_SQL & " AND ProjectID = " & mi_ProjectID.ToString
            End If

            Using cn As New VistaDBConnection(My.Settings.DefaultConnectionString)
                cn.Open()
                Using da As New VistaDBDataAdapter(sm_SQL, cn)
                    da.SelectCommand.Parameters.AddWithValue("@OutlookContactID", psEntryID)

                    Using dt As New DataTable
                        da.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            ' Example: a contact linked to projects 3 and 7, with no project
                            ' preset, returns two rows. frmSelectContactProject lets the user pick
                            ' one, say 7, and the query reruns with ProjectID = 7 so that row 0 is
                            ' that link.
                            If dt.Rows.Count > 1 Then
                                Dim f As New frmSelectContactProject
                                f.sOutlookContactID = psEntryID
                                f.ShowDialog()
                                mi_ProjectID = f.iProjectID

                                ' Rebuilds the base query rather than appending to it, so a
                                ' project filter added above is not repeated.
                                sm_SQL = "SELECT ProjectID, ContactID, ContactDesc, ImportanceID "
                                sm_SQL = sm_SQL & " FROM tblContact "
                                sm_SQL = sm_SQL & " WHERE OutlookContactID = @OutlookContactID"
                                sm_SQL = sm_SQL & "   AND ProjectiD = " & mi_ProjectID
                                da.SelectCommand.CommandText = sm_SQL
                                dt.Clear()
                                da.Fill(dt)
                            End If
                            Dim drRow As DataRow

                            Me.lstAvailableTags.Items.Clear()
                            Me.lstSelectedTags.Items.Clear()
                            sm_SQL = "SELECT TagID FROM tblTag "
                            sm_SQL = sm_SQL & " WHERE (SystemID = 'SYSTEM' OR SystemID = 'CONTACT')"
                            sm_SQL = sm_SQL & "   AND TagID NOT IN (SELECT TagID FROM tblContactTag WHERE ContactID = " & dt.Rows(0).Item("ContactID") & ")"
                            Using daTags As New VistaDBDataAdapter(sm_SQL, cn)
                                Using dtTags As New DataTable
                                    daTags.Fill(dtTags)
                                    For Each drRow In dtTags.Rows
                                        Me.lstAvailableTags.Items.Add(drRow("TagID"))
                                    Next

                                    sm_SQL = "SELECT TagID FROM tblContactTag "
                                    sm_SQL = sm_SQL & " WHERE ContactID = " & dt.Rows(0).Item("ContactID")
                                    daTags.SelectCommand.CommandText = sm_SQL
                                    dtTags.Clear()
                                    daTags.Fill(dtTags)
                                    For Each drRow In dtTags.Rows
                                        Me.lstSelectedTags.Items.Add(drRow("TagID"))
                                    Next
                                    Me.chkAdd.Visible = False
                                    Me.txtLongFileDesc.Text = dt.Rows(0).Item("ContactDesc")
                                    Me.mi_ProjectID = dt.Rows(0).Item("ProjectID")
                                    Me.txtProject.Text = BuildTreeNodeList(Me.mi_ProjectID, My.Settings.DefaultConnectionString)
                                    Me.cmbImportance.SelectedValue = CStr(dt.Rows(0).Item("ImportanceID"))
                                End Using
                            End Using
                        End If
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace
            Catch exGen As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in PopulateContactData" & vbCrLf & "Stack trace:" & st, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try

    End Sub

    ''' <summary>
    ''' Loads a linked task and always rebuilds the parent-task list, even when no link row is
    ''' found, so a new task can still be given a parent. TaskKey stays -1 unless mi_ItemID or the
    ''' tblTaskProfessional lookup supplies a TaskID.
    ''' </summary>
    Private Sub PopulateTaskData(ByVal psEntryID As String)
        Dim sm_SQL As String = ""
        Dim TaskKey As Integer = -1
        Try
            If mi_ItemID <> 0 Then
                TaskKey = mi_ItemID
            End If

            Using cn As New VistaDBConnection(My.Settings.DefaultConnectionString)
                cn.Open()
                ' When gbIsProfessionalVersion is set, Outlook entry IDs are stored per machine
                ' and user in tblTaskProfessional. This maps the current item to its TaskID. Load
                ' inserts such a row earlier in the same load when a task subject carries the
                ' marker.
                If gbIsProfessionalVersion Then
                    sm_SQL = "SELECT TaskID FROM tblTaskProfessional "
                    sm_SQL = sm_SQL & " WHERE MachineName = @MachineName "
                    sm_SQL = sm_SQL & "  AND UserID = @UserID "
                    sm_SQL = sm_SQL & "  AND OutlookTaskID = @OutlookTaskID "
                    Using daTasks As New VistaDBDataAdapter(sm_SQL, cn)
                        daTasks.SelectCommand.Parameters.AddWithValue("@MachineName", Environment.MachineName)
                        daTasks.SelectCommand.Parameters.AddWithValue("@UserID", My.Settings.ProUserID)
                        daTasks.SelectCommand.Parameters.AddWithValue("@OutlookTaskID", psEntryID)
                        Using dtTasks As New DataTable

                            daTasks.Fill(dtTasks)

                            If dtTasks.Rows.Count > 0 Then
                                TaskKey = dtTasks.Rows(0).Item("TaskID")
                            End If
                        End Using
                    End Using
                End If

                sm_SQL = "SELECT ProjectID, TaskID, TaskDesc, ImportanceID, ParentTaskID "
                sm_SQL = sm_SQL & " FROM tblTask  "
                ' With gbIsProfessionalVersion the task is found by TaskID, otherwise by its
                ' Outlook entry ID.
                If gbIsProfessionalVersion Then
                    sm_SQL = sm_SQL & " WHERE TaskID = " & TaskKey
                Else
                    sm_SQL = sm_SQL & " WHERE OutlookTaskID = @OutlookTaskID"
                End If
                Using da As New VistaDBDataAdapter(sm_SQL, cn)
                    If Not gbIsProfessionalVersion Then
                        da.SelectCommand.Parameters.AddWithValue("@OutlookTaskID", psEntryID)
                    End If

                    Using dt As New DataTable
                        da.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            Dim drRow As DataRow

                            Me.lstAvailableTags.Items.Clear()
                            Me.lstSelectedTags.Items.Clear()
                            sm_SQL = "SELECT TagID FROM tblTag "
                            sm_SQL = sm_SQL & " WHERE (SystemID = 'SYSTEM' OR SystemID = 'TASKS')"
                            sm_SQL = sm_SQL & "   AND TagID NOT IN (SELECT TagID FROM tblTaskTag WHERE TaskID = " & dt.Rows(0).Item("TaskID") & ")"
                            Using daTags As New VistaDBDataAdapter(sm_SQL, cn)
                                Using dtTags As New DataTable
                                    daTags.Fill(dtTags)
                                    For Each drRow In dtTags.Rows
                                        Me.lstAvailableTags.Items.Add(drRow("TagID"))
                                    Next

                                    sm_SQL = "SELECT TagID FROM tblTaskTag "
                                    sm_SQL = sm_SQL & " WHERE TaskID = " & dt.Rows(0).Item("TaskID")
                                    daTags.SelectCommand.CommandText = sm_SQL
                                    dtTags.Clear()
                                    daTags.Fill(dtTags)
                                    For Each drRow In dtTags.Rows
                                        Me.lstSelectedTags.Items.Add(drRow("TagID"))
                                    Next
                                End Using
                            End Using
                            Me.chkAdd.Visible = False
                            Me.btnSelectProject.Visible = False
                            Me.txtLongFileDesc.Text = dt.Rows(0).Item("TaskDesc")
                            Me.mi_ProjectID = dt.Rows(0).Item("ProjectID")
                            Me.txtProject.Text = BuildTreeNodeList(Me.mi_ProjectID, My.Settings.DefaultConnectionString)
                            Me.cmbImportance.SelectedValue = CStr(dt.Rows(0).Item("ImportanceID"))
                            ' IIf yields Object, which is converted on the call. The task is
                            ' excluded by its stored TaskID, and outside gbIsProfessionalVersion
                            ' also by entry ID. Example: TaskKey 15 in that mode
                            ' gives PopulateSubTasks("", 15).
                            PopulateSubTasks(IIf(gbIsProfessionalVersion, "", psEntryID), CInt(dt.Rows(0).Item("TaskID")))
                            ' When Fld returns "" for ParentTaskID, the first combo entry is
                            ' chosen; otherwise the combo is set to the stored parent's TaskID.
                            If Fld(dt.Rows(0).Item("ParentTaskID"), "") = "" Then
                                If cmbSubTask.Items.Count > 0 Then
                                    cmbSubTask.SelectedIndex = 0
                                End If
                            Else
                                If cmbSubTask.Items.Count > 0 Then
                                    cmbSubTask.SelectedValue = dt.Rows(0).Item("ParentTaskID")
                                End If
                            End If
                        Else
                            ' No stored task: the parent list is still filled so the user can pick
                            ' one.
                            PopulateSubTasks(IIf(gbIsProfessionalVersion, "", psEntryID), IIf(gbIsProfessionalVersion, TaskKey, 0))
                        End If
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace
            Catch exGen As Exception
                st = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in PopulateTaskData" & vbCrLf & "Stack Trace:" & st, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Appointment counterpart of PopulateMailData: same lookup by entry ID, the APPOINTMENT tag
    ''' category with tblAppointmentTag, and the same hiding of the checkbox and Select Project
    ''' button when a link row exists.
    ''' </summary>
    Private Sub PopulateAppointmentData(ByVal psEntryID As String)
        Dim sm_SQL As String = ""

        Try
            sm_SQL = "SELECT ProjectID, AppointmentID, AppointmentDesc, ImportanceID "
            sm_SQL = sm_SQL & " FROM tblAppointment  "
            sm_SQL = sm_SQL & " WHERE OutlookAppointmentID = @OutlookAppointmentID"

            Using cn As New VistaDBConnection(My.Settings.DefaultConnectionString)
                cn.Open()
                Using da As New VistaDBDataAdapter(sm_SQL, cn)
                    da.SelectCommand.Parameters.AddWithValue("@OutlookAppointmentID", psEntryID)

                    Using dt As New DataTable
                        da.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            Dim drRow As DataRow

                            Me.lstAvailableTags.Items.Clear()
                            Me.lstSelectedTags.Items.Clear()
                            sm_SQL = "SELECT TagID FROM tblTag "
                            sm_SQL = sm_SQL & " WHERE (SystemID = 'SYSTEM' OR SystemID = 'APPOINTMENT')"
                            sm_SQL = sm_SQL & "   AND TagID NOT IN (SELECT TagID FROM tblAppointmentTag WHERE AppointmentID = " & dt.Rows(0).Item("AppointmentID") & ")"

                            Using daTags As New VistaDBDataAdapter(sm_SQL, cn)
                                Using dtTags As New DataTable
                                    daTags.Fill(dtTags)
                                    For Each drRow In dtTags.Rows
                                        Me.lstAvailableTags.Items.Add(drRow("TagID"))
                                    Next

                                    sm_SQL = "SELECT TagID FROM tblAppointmentTag "
                                    sm_SQL = sm_SQL & " WHERE AppointmentID = " & dt.Rows(0).Item("AppointmentID")
                                    daTags.SelectCommand.CommandText = sm_SQL
                                    dtTags.Clear()
                                    daTags.Fill(dtTags)
                                    For Each drRow In dtTags.Rows
                                        Me.lstSelectedTags.Items.Add(drRow("TagID"))
                                    Next
                                End Using
                            End Using
                            Me.chkAdd.Visible = False
                            Me.btnSelectProject.Visible = False
                            Me.txtLongFileDesc.Text = dt.Rows(0).Item("AppointmentDesc")
                            Me.mi_ProjectID = dt.Rows(0).Item("ProjectID")
                            Me.txtProject.Text = BuildTreeNodeList(Me.mi_ProjectID, My.Settings.DefaultConnectionString)
                            Me.cmbImportance.SelectedValue = CStr(dt.Rows(0).Item("ImportanceID"))
                        End If
                    End Using
                End Using

                cn.Close()
            End Using

        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace
            Catch exGen As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in PopulateApptData" & vbCrLf & "Stack Trace:" & st, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Reads hand-off values from tblCode into the ByRef arguments. Rows with CodeID 'Project' give
    ''' the project ID (SystemID 'ID', any case) or its description (any other SystemID). The
    ''' 'Task'/'TaskID' row gives the item ID. Arguments with no matching row keep the caller's
    ''' values. Load deletes these rows straight afterwards, so each hand-off serves one form load.
    ''' </summary>
    Private Sub GetProjectParameters(ByRef pi_ProjectID As Integer, ByRef pi_ItemID As Integer, _
                                     ByRef psProjectDesc As String)
        Dim sm_SQL As String = ""
        Dim i As Integer
        Try
            Using cn As New VistaDBConnection(My.Settings.DefaultConnectionString)

                sm_SQL = "SELECT SystemID, strValue FROM tblCode WHERE CodeID = 'Project'"
                Using da As New VistaDBDataAdapter(sm_SQL, cn)

                    Using dt As New DataTable
                        da.Fill(dt)

                        If dt.Rows.Count > 0 Then
                            ' If several non-ID rows exist, the last one read wins as the
                            ' description.
                            For i = 0 To dt.Rows.Count - 1
                                If dt.Rows(i).Item("SystemID").ToString.ToUpper = "ID" Then
                                    ' strValue is converted to Integer on assignment; a
                                    ' non-numeric value throws into the Catch below.
                                    pi_ProjectID = dt.Rows(i).Item("strvalue")
                                Else
                                    psProjectDesc = dt.Rows(i).Item("strvalue")
                                End If
                            Next
                        End If
                    End Using
                End Using

                sm_SQL = "SELECT strValue FROM tblCode WHERE CodeID = 'Task' and SystemID = 'TaskID' "
                Using da As New VistaDBDataAdapter(sm_SQL, cn)

                    Using dt As New DataTable
                        da.Fill(dt)

                        If dt.Rows.Count > 0 Then
                            pi_ItemID = dt.Rows(0).Item("strValue")
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace
            Catch exGen As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in GetProjectParameters " & vbCrLf & "Stack Trace:" & st, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try

    End Sub

    ''' <summary>
    ''' Runs in three guarded stages. The first sets up the item context and the lookup lists. The
    ''' second deletes the tblCode hand-off rows. The third loads the linked record for the item's
    ''' type. mb_IsLoading spans all three, so control changes made here are not taken as edits.
    ''' </summary>
    Private Sub frmProjectDetail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim oAddinModule As AddinModule = Nothing
        Dim bClearHighlights As Boolean = True
        Dim cn As VistaDBConnection = Nothing
        Dim oEntry As Object = Nothing
        Dim sDesc As String = ""
        Try
            oAddinModule = TryCast(ADXAddinModule.CurrentInstance, AddinModule)
            ' A HostVersion beginning with "11.0" gets the Office2003 explorer bar style; any
            ' other host gets OfficeXP.
            If oAddinModule.HostVersion.IndexOf("11.0") = 0 Then
                Me.ExplorerBar1.VisualStyle = Janus.Windows.ExplorerBar.VisualStyle.Office2003
            Else
                Me.ExplorerBar1.VisualStyle = Janus.Windows.ExplorerBar.VisualStyle.OfficeXP
            End If
            mb_IsLoading = True

            mi_ProjectID = 0

            cn = New VistaDBConnection(My.Settings.DefaultConnectionString)
            cn.Open()
            ' No active inspector leaves oEntry as Nothing, so none of the type checks below
            ' match.
            If Not oAddinModule.OutlookApp.ActiveInspector Is Nothing Then
                oEntry = oAddinModule.OutlookApp.ActiveInspector.CurrentItem
            End If
            If TypeOf (oEntry) Is Outlook.TaskItem Then
                Dim task As Outlook.TaskItem = TryCast(oEntry, Outlook.TaskItem)
                Dim sTaskSubject As String = task.Subject
                ' A task subject containing the marker carries a TaskID after it. Example: in
                ' "Call back MLPC:42" the marker starts at position 11, and Mid from 16 gives
                ' "42". So mi_ItemID becomes 42 and the subject is cut back to "Call back ",
                ' keeping its trailing space.
                If InStr(sTaskSubject, "MLPC:") > 0 Then
                    mi_ItemID = CInt(Mid(sTaskSubject, InStr(sTaskSubject, "MLPC:") + 5))
                    task.Subject = Mid(task.Subject, 1, InStr(sTaskSubject, "MLPC:") - 1)
                    Dim sm_SQL As String = ""
                    ' Records the TaskID against this machine, user and the item's entry ID. This
                    ' is the row that PopulateTaskData's lookup reads later in this same Load.
                    sm_SQL = "INSERT tblTaskProfessional (TaskID, MachineName, UserID, OutlookTaskID) "
                    sm_SQL = sm_SQL & " VALUES (@TaskID, @MachineName, @UserID, @OutlookTaskID)"

                    Using cmd As New VistaDBCommand(sm_SQL, cn)
                        cmd.Parameters.AddWithValue("@TaskID", mi_ItemID)
                        cmd.Parameters.AddWithValue("@MachineName", Environment.MachineName)
                        cmd.Parameters.AddWithValue("@UserID", My.Settings.ProUserID)
                        cmd.Parameters.AddWithValue("@OutlookTaskID", task.EntryID)
                        cmd.ExecuteNonQuery()
                    End Using
                Else
                    ' Tasks without the marker, and all other item types, take their project and
                    ' item IDs from tblCode instead; for a marked task, mi_ProjectID stays 0.
                    GetProjectParameters(mi_ProjectID, mi_ItemID, sDesc)
                End If
            Else
                GetProjectParameters(mi_ProjectID, mi_ItemID, sDesc)
            End If
            ' Importance levels come in ImportanceOrder. The ID is both displayed and used as the
            ' value.
            Dim da As New VistaDBDataAdapter("SELECT ImportanceID, Description FROM tblImportance ORDER BY ImportanceOrder", cn)
            Dim dt As New DataTable
            da.Fill(dt)
            Me.cmbImportance.DisplayMember = "ImportanceID"
            Me.cmbImportance.ValueMember = "ImportanceID"
            Me.cmbImportance.DataSource = dt

            ' With no preset project the user must pick one, so the button shows and the box is
            ' unticked. A preset project is shown by its tblCode description and ticked.
            If Me.mi_ProjectID = 0 Then
                Me.btnSelectProject.Visible = True
                chkAdd.Checked = False
            Else
                chkAdd.Checked = True
                Me.btnSelectProject.Visible = False
                oEntry = CType(ADXAddinModule.CurrentInstance, AddinModule).OutlookApp.ActiveInspector.CurrentItem
                Me.txtProject.Text = sDesc
            End If
            Dim bIsMailItem As Boolean = False
            If TypeOf (oEntry) Is Outlook.MailItem Then
                bIsMailItem = True
            End If
            ' Mail items get the EMAIL category and every other item type gets the CONTACT one.
            ' The Populate methods clear and refill this list when the item already has a stored
            ' record.
            da = New VistaDBDataAdapter("SELECT TagID FROM tblTag WHERE SystemID = 'SYSTEM' OR SystemID = '" & IIf(bIsMailItem, "EMAIL", "CONTACT") & "'", cn)
            dt = New DataTable
            da.Fill(dt)
            Dim drRow As DataRow
            For Each drRow In dt.Rows
                Me.lstAvailableTags.Items.Add(drRow("TagID"))
            Next
            Me.mb_DataChanged = False

        Catch ex As Exception
            Dim st As String = ""
            ' Captures frame 0 of the current stack with file information, so the message can
            ' include a line number when debug symbols are present.
            Dim stF As New System.Diagnostics.StackTrace(True)
            Try
                st = ex.StackTrace
                If stF.FrameCount > 0 Then
                    st = st & "LineNumber: " & stF.GetFrame(0).GetFileLineNumber
                End If
            Catch exGen As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in ProjectDetails.Load" & vbCrLf & "Stack Trace:" & st & " at line: " & CStr(Erl()), MsgBoxStyle.Information, "SyreZa Project Center")
        End Try

        ' Runs whatever happened above and ignores every error, so the one-shot tblCode rows are
        ' cleared even after a failed first stage. If cn was never opened, the exception is simply
        ' swallowed.
        Try

            Dim sm_SQL As String = ""

            sm_SQL = "DELETE FROM tblCode WHERE CodeID = 'Project' "
            Dim cmd As New VistaDBCommand(sm_SQL, cn)
            cmd.ExecuteNonQuery()

            sm_SQL = "DELETE FROM tblCode WHERE CodeID = 'Task' and SystemID = 'TaskID' "
            cmd = New VistaDBCommand(sm_SQL, cn)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
        End Try
        If Not cn Is Nothing Then
            cn.Dispose()
            cn = Nothing
        End If

        Dim sEntryID As String

        Try

            ' Restores the group's expanded state, which the GroupCollapsed and GroupExpanded
            ' handlers save.
            Me.ExplorerBar1.Groups(0).Expanded = My.Settings.IsProjectGroupExpanded

            If Not oAddinModule Is Nothing Then
                With oAddinModule.OutlookApp
                    If Not .ActiveInspector Is Nothing Then
                        ' Fetches the current item again for the type dispatch below.
                        oEntry = .ActiveInspector.CurrentItem
                    End If
                End With
                If TypeOf (oEntry) Is Outlook.MailItem Then
                    sEntryID = DirectCast(oEntry, Outlook.MailItem).EntryID

                    PopulateMailData(sEntryID)
                ElseIf TypeOf (oEntry) Is Outlook.ContactItem Then
                    sEntryID = DirectCast(oEntry, Outlook.ContactItem).EntryID

                    PopulateContactData(sEntryID)
                ElseIf TypeOf (oEntry) Is Outlook.TaskItem Then
                    sEntryID = DirectCast(oEntry, Outlook.TaskItem).EntryID

                    ' Only tasks show the parent-task controls; the designer hides them.
                    Me.lblSubTask.Visible = True
                    Me.cmbSubTask.Visible = True
                    PopulateTaskData(sEntryID)
                ElseIf TypeOf (oEntry) Is Outlook.AppointmentItem Then
                    sEntryID = DirectCast(oEntry, Outlook.AppointmentItem).EntryID

                    PopulateAppointmentData(sEntryID)
                End If
            End If
        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace
            Catch exGen As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in ProjectDetail.Active" & vbCrLf & "Stack trace:" & st, MsgBoxStyle.Information, "SyreZa Project Center")
        Finally
            ' Runs on success and failure alike and releases the COM reference held in oEntry.
            If Not oEntry Is Nothing Then
                ReleaseComObject(oEntry)
                oEntry = Nothing
            End If
        End Try
        ' Cleared only after the Populate calls, so everything they set counts as loaded data
        ' rather than edits. Each stage catches its own errors, so this line is always reached.
        mb_IsLoading = False

    End Sub

    ''' <summary>
    ''' Recursively collects the IDs of all descendants of piTaskID via ParentTaskID, each followed
    ''' by ", ". Example: if 8 and 9 are children of 5 and 12 is a child of 8, GetSubTasks(5)
    ''' returns "8, 12, 9, ". Each level opens its own connection. On error, that level shows a
    ''' message and returns "".
    ''' </summary>
    Private Function GetSubTasks(ByVal piTaskID As Integer) As String
        Dim sm_SQL As String = ""
        Dim sm_In As String = ""

        Dim sm_Out As String = ""

        Try
            Using cn As New VistaDBConnection(My.Settings.DefaultConnectionString)
                cn.Open()

                sm_SQL = "SELECT TaskID FROM tblTask WHERE ParentTaskID = " & piTaskID
                Using da As New VistaDBDataAdapter(sm_SQL, cn)
                    Using dt As New DataTable
                        da.Fill(dt)
                        Dim drRow As DataRow
                        For Each drRow In dt.Rows
                            sm_In = sm_In & drRow("TaskID") & ", " & GetSubTasks(drRow("TaskID"))
                        Next
                    End Using
                End Using
            End Using

            sm_Out = sm_In
        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace
            Catch exGen As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in PopulateSubTaskData" & vbCr & "Stack trace:" & st, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try

        Return sm_Out
    End Function

    ''' <summary>
    ''' Fills cmbSubTask with the current project's tasks that may become this task's parent, plus a
    ''' "None" row with TaskID 0. The task itself, excluded by entry ID or by TaskID, and all of its
    ''' descendants are left out, so choosing a parent here cannot form a loop.
    ''' </summary>
    Private Sub PopulateSubTasks(ByVal psEntryID As String, ByVal piTaskID As Integer)
        Dim sm_SQL As String = ""
        Dim sm_remove As String = ""

        Try
            ' The WHERE clauses appended below belong to the second SELECT only, so the "None" row
            ' is always present; UNION also drops duplicate rows.
            sm_SQL = "SELECT 0 as TaskID, 'None' as TaskSummary UNION SELECT TaskID, TaskSummary "
            sm_SQL = sm_SQL & " FROM tblTask  "
            sm_SQL = sm_SQL & " WHERE ProjectID = " & mi_ProjectID.ToString
            If psEntryID <> "" Then
                sm_SQL = sm_SQL & "   AND OutlookTaskID <> @OutlookTaskID"
            End If
            If piTaskID <> 0 Then
                sm_SQL = sm_SQL & "   AND TaskID <> " & piTaskID.ToString
            End If

            ' Example: descendants "8, 12, 9, " lose the trailing ", " to give "8, 12, 9", which
            ' is added as NOT IN (8, 12, 9).
            If piTaskID <> 0 Then
                sm_remove = GetSubTasks(piTaskID)
            End If
            If sm_remove <> "" Then
                sm_remove = Mid(sm_remove, 1, Len(sm_remove) - 2)
                sm_SQL = sm_SQL & "   AND TaskID NOT IN (" & sm_remove & ")"
            End If

            Using cn As New VistaDBConnection(My.Settings.DefaultConnectionString)
                cn.Open()
                Using da As New VistaDBDataAdapter(sm_SQL, cn)
                    If psEntryID <> "" Then
                        da.SelectCommand.Parameters.AddWithValue("@OutlookTaskID", psEntryID)
                    End If
                    ' A new table each time, so no rows from an earlier project carry over.
                    Me.m_subtasktable = New DataTable
                    da.Fill(Me.m_subtasktable)
                    Me.cmbSubTask.DisplayMember = "TaskSummary"
                    Me.cmbSubTask.ValueMember = "TaskID"
                    Me.cmbSubTask.DataSource = Me.m_subtasktable

                    ' Selects the first row; PopulateTaskData may then move the selection to the
                    ' stored parent.
                    If Me.m_subtasktable.Rows.Count > 0 Then
                        Me.cmbSubTask.SelectedIndex = 0
                    End If
                End Using
                cn.Close()
            End Using
        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace
            Catch exGen As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in PopulateSubTaskData" & vbCr & "Stack trace:" & st, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub
    ''' <summary>
    ''' Shrinks the form to 40 pixels high and saves the state at once, so the next Load starts
    ''' collapsed.
    ''' </summary>
    Private Sub ExplorerBar1_GroupCollapsed(ByVal sender As Object, ByVal e As Janus.Windows.ExplorerBar.GroupEventArgs) Handles ExplorerBar1.GroupCollapsed
        Me.Height = 40
        My.Settings.IsProjectGroupExpanded = False
        My.Settings.Save()
    End Sub

    Private Sub ExplorerBar1_GroupExpanded(ByVal sender As Object, ByVal e As Janus.Windows.ExplorerBar.GroupEventArgs) Handles ExplorerBar1.GroupExpanded
        ' 227 is the designer's client height, the full expanded panel.
        Me.Height = 227
        My.Settings.IsProjectGroupExpanded = True
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Outside loading, any change of the parent task marks the item changed, including the rebind
    ''' done by btnSelectProject_Click.
    ''' </summary>
    Private Sub cmbSubTask_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSubTask.SelectedIndexChanged
        If Not mb_IsLoading Then
            MarkDataChanged()
        End If
    End Sub

    Private Sub ExplorerBarContainerControl1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ExplorerBarContainerControl1.Paint

    End Sub
End Class
