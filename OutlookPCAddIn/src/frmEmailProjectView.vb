#Region " Imports "
Option Explicit On
Imports VistaDB
Imports VistaDB.Provider
Imports DataMigration
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports ObroVik.MSO
#End Region 'Imports
''' <summary>
''' Hosts the project view inside the Outlook pane. The caller sets sOutlookEmailFolderID and
''' iProjectID, then the Load event calls LoadProjectData to fill the controls from the database.
''' SaveChanges writes the controls, tags, time and users back inside one VistaDB transaction, and
''' Save and Cancel stay disabled until MarkDataChanged runs.
''' </summary>
Public Class frmEmailProjectView
    Inherits ObroVik.OL.ADXOlForm

#Region " Public Properties "

    ''' <summary>
    ''' SaveChanges uses this folder ID as one of the four keys of the tblProjectProfessional link
    ''' row. It also writes the ID into tblProject.OutlookEmailFolderID while chkAdd is checked. It
    ''' defaults to an empty string.
    ''' </summary>
    Public Property sOutlookEmailFolderID() As String
        Get
            Return ms_OutlookEmailFolderID
        End Get
        Set(ByVal Value As String)
            ms_OutlookEmailFolderID = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the project that every load and save query filters on. Set it before the form loads,
    ''' because LoadProjectData reads it once and does not watch for later changes.
    ''' </summary>
    Public Property iProjectID() As Integer
        Get
            Return mi_ProjectID
        End Get
        Set(ByVal Value As Integer)
            mi_ProjectID = Value
        End Set
    End Property

#End Region 'Public Properties

#Region " Privte Variables "
    ''' <summary>
    ''' Every SQL statement on the form concatenates or binds this ID. The default of 0 falls into
    ''' the empty-form branch of LoadProjectData when no tblProject row has that ID.
    ''' </summary>
    Private mi_ProjectID As Integer = 0
    ''' <summary>
    ''' LoadProjectData raises this flag while it fills the controls. It lowers the flag after its
    ''' Try block, so an exception during loading still clears it.
    ''' </summary>
    Private mb_FormLoading As Boolean = False
    Private ms_OutlookEmailFolderID As String = ""

    ''' <summary>
    ''' LoadProjectData fills adapter, table and row from the single project query. SaveChanges
    ''' later points row at its own freshly filled project row.
    ''' </summary>
    Private adapter As VistaDB.Provider.VistaDBDataAdapter
    Private table As System.Data.DataTable
    Private builder As VistaDB.Provider.VistaDBCommandBuilder
    Private row As System.Data.DataRow

    ''' <summary>
    ''' LoadProjectData creates both objects and binds grdTime and grdUsers to their tables.
    ''' SaveChanges walks those same tables, so it needs LoadProjectData to have assigned them
    ''' first.
    ''' </summary>
    Private m_Time As CTime
    Private m_Users As CUsers


    ''' <summary>
    ''' The value 0, 1 or 2 selects the green, yellow or red picture in LoadProjectData. SaveChanges
    ''' writes it back to ProjectState as it stands.
    ''' </summary>
    Private mi_ProjectState As Integer = 0
    ''' <summary>
    ''' Each Load method replaces its table on every call and rebinds its grid, so a reload drops
    ''' any unsaved grid edits.
    ''' </summary>
    Private _adapterContacts As VistaDB.Provider.VistaDBDataAdapter
    Private _tableContacts As DataTable
    Private _adapterEmail As VistaDB.Provider.VistaDBDataAdapter
    Private _tableEmail As DataTable
    Private _adapterFile As VistaDB.Provider.VistaDBDataAdapter
    Private _tableFile As DataTable
    Private _adapterTask As VistaDB.Provider.VistaDBDataAdapter
    Private _tableTask As DataTable
    Private _adapterAppointment As VistaDB.Provider.VistaDBDataAdapter
    Private _tableAppointment As DataTable

    Private mi_CurrTab As Integer = 0
#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Save and Cancel start disabled in the designer, and this is the step that enables them.
    ''' </summary>
    Private Sub MarkDataChanged()
        btnSaveChanges.Enabled = True
        btnCancel.Enabled = True
    End Sub

    ''' <summary>
    ''' Shows the project picker modally. On OK it switches the form to the chosen project ID,
    ''' loads that project's data (so SaveChanges writes its own values back, not the previous
    ''' project's) and shows its tree path from BuildTreeNodeList.
    ''' </summary>
    Private Sub btnSelectProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectProject.Click
        Try
            Dim frmSelectProject As New frmSelectProjectToMove
            frmSelectProject.ShowDialog()
            If frmSelectProject.DialogResult = Windows.Forms.DialogResult.OK Then
                ' sProjectID is converted with CType. A non-numeric value throws here and goes to
                ' the handler below, leaving mi_ProjectID unchanged.
                mi_ProjectID = CType(frmSelectProject.sProjectID, Integer)
                Call LoadProjectData()
                txtProject.Text = BuildTreeNodeList(mi_ProjectID, My.Settings.DefaultConnectionString)
                chkAdd.Checked = True
            End If
            ' This runs whether the dialog returned OK or was cancelled, so Save and Cancel become
            ' enabled either way.
            Call MarkDataChanged()
        Catch ex As Exception
            ' The stack trace is read inside its own Try so that the message box still appears
            ' with a fallback text.
            Dim st As String = ""
            Try
                st = ex.StackTrace
            Catch exp0 As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & vbCrLf &
            "Stack Trace:" & st, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    Private Sub TabPage1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Reacts only to dropped files when the source allows copying, and shows one message box per
    ''' path.
    ''' </summary>
    Private Sub frmEmailProjectView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            If (e.AllowedEffect And DragDropEffects.Copy) = DragDropEffects.Copy Then
                Dim data() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
                Dim ctr As Integer
                ' GetUpperBound(0) of an empty array is -1, so the loop body never runs for an
                ' empty drop.
                Dim l As Integer = data.GetUpperBound(0)
                For ctr = 0 To l
                    Dim st = data(ctr)
                    MsgBox("File=" & st, MsgBoxStyle.Information)
                Next ctr
            End If
        End If
    End Sub

    ''' <summary>
    ''' The status strip appears only in the professional version, where it shows the connected user
    ''' and, for the database owner, an owner suffix. The project data is loaded after that.
    ''' </summary>
    Private Sub frmEmailProjectView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'As new startup.
        Try
            StatusStrip1.Visible = gbIsProfessionalVersion
            ToolStripStatusLabel1.Text = "Connected as: " & gsUserName & IIf(gbIsDBOwner, " (DB Owner)", "")
            Call LoadProjectData()
        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace
            Catch exp0 As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & vbCrLf &
                   "Stack Trace:" & st, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the single tblProject row for mi_ProjectID. When the row exists, it fills the detail
    ''' controls and calls LoadData for the four grids; otherwise it clears everything to a blank,
    ''' unlinked state. Tags, time and users are then loaded in both cases.
    ''' </summary>
    Public Sub LoadProjectData()
        Dim strSQL As String
        Dim cn As VistaDBConnection

        Try
            mb_FormLoading = True
            cn = New VistaDBConnection(My.Settings.DefaultConnectionString)
            ' The Using block disposes cn even if an exception skips the explicit Close further
            ' down.
            Using cn
                cn.Open()
                strSQL = "SELECT ProjectID, ProjectShortName, ProjectLongName, IsActive, ParentProjectID, DateCreated, ImportanceID, "
                strSQL = strSQL & " ProjectState, StartDate, EndDate FROM tblProject WHERE ProjectID = " & CStr(mi_ProjectID)
                adapter = New VistaDB.Provider.VistaDBDataAdapter(strSQL, cn)
                builder = New VistaDB.Provider.VistaDBCommandBuilder(adapter)
                table = New System.Data.DataTable

                adapter.Fill(table)
                ' Only the first returned row is used.
                If table.Rows.Count > 0 Then
                    chkAdd.Checked = True
                    txtProject.Text = BuildTreeNodeList(mi_ProjectID, My.Settings.DefaultConnectionString)
                    row = table.Rows(0)
                    ' LoadData opens its own connections per grid, so it does not depend on cn
                    ' staying open.
                    Call LoadData()
                    ' CStr and CBool throw on DBNull. The short name, long name, date created and
                    ' IsActive columns therefore need values, or the handler fires and the
                    ' remaining controls keep their old contents.
                    txtProjectName.Text = CStr(row.Item("ProjectShortName"))
                    txtLongDesc.Text = CStr(row.Item("ProjectLongName"))
                    txtDateCreated.Text = CStr(row.Item("DateCreated"))
                    chkIsActive.Checked = CBool(row.Item("IsActive"))
                    ' A null date leaves the picker unchecked, and SaveChanges maps an unchecked
                    ' picker back to DBNull, so nulls survive a round trip.
                    If IsDBNull(row.Item("StartDate")) Then
                        dtpStartDate.Checked = False
                    Else
                        dtpStartDate.Value = CDate(row.Item("StartDate"))
                        dtpStartDate.Checked = True
                    End If

                    If IsDBNull(row.Item("EndDate")) Then
                        dtpEndDate.Checked = False
                    Else
                        dtpEndDate.Value = CDate(row.Item("EndDate"))
                        dtpEndDate.Checked = True
                    End If

                    ' The value is parsed as Integer and drives the picture choice. For example, a
                    ' ProjectState of 1 gives mi_ProjectState = 1 and shows only picYellow. A
                    ' value outside 0 to 2 matches no Case, so the pictures keep their previous
                    ' visibility.
                    mi_ProjectState = CInt(Fld(row.Item("ProjectState"), "0"))
                    Select Case Fld(row.Item("ProjectState"), "0")
                        Case "0"
                            picGreen.Visible = True
                            picYellow.Visible = False
                            picRed.Visible = False
                        Case "1"
                            picGreen.Visible = False
                            picYellow.Visible = True
                            picRed.Visible = False
                        Case "2"
                            picGreen.Visible = False
                            picYellow.Visible = False
                            picRed.Visible = True
                    End Select
                Else
                    ' The blank state matches a new, unlinked project: no dates, inactive, and
                    ' state 0 shown as green.
                    chkAdd.Checked = False
                    txtProject.Text = ""
                    txtProjectName.Text = ""
                    txtLongDesc.Text = ""
                    txtDateCreated.Text = ""
                    chkIsActive.Checked = False
                    dtpStartDate.Checked = False
                    dtpEndDate.Checked = False
                    mi_ProjectState = 0
                    picGreen.Visible = True
                    picYellow.Visible = False
                    picRed.Visible = False

                End If

                ' Both tag lists are cleared first so that repeated loads do not append
                ' duplicates.
                lstAvailableTags.Items.Clear()
                lstSelectedTags.Items.Clear()
                ' Available tags are SYSTEM or EMAIL tags not yet linked to the project. Selected
                ' tags are every linked tag, with no SystemID filter, so the two lists never share
                ' a tag.
                strSQL = "SELECT TagID FROM tblTag WHERE (SystemID = 'SYSTEM' OR SystemID = 'EMAIL') "
                strSQL = strSQL & " AND TagID NOT IN (SELECT TagID FROM tblProjectTag WHERE ProjectID = " & mi_ProjectID.ToString & ")"
                ' This adapter is built from the connection string rather than from cn, so it uses
                ' its own connection.
                Using TagsAdapter As New VistaDBDataAdapter(strSQL, My.Settings.DefaultConnectionString)
                    Using TagsTable As New System.Data.DataTable()
                        TagsAdapter.Fill(TagsTable)
                        For Each row1 In TagsTable.Rows
                            lstAvailableTags.Items.Add(row1("TagID"))
                        Next

                        'Get the selected tags.
                        strSQL = "SELECT TagID FROM tblProjectTag WHERE ProjectID = " & mi_ProjectID.ToString
                        ' The same adapter is reused by swapping its command text. TagsTable.Clear
                        ' removes the first result's rows but keeps the TagID column that both
                        ' queries return.
                        TagsAdapter.SelectCommand.CommandText = strSQL
                        TagsTable.Clear()
                        TagsAdapter.Fill(TagsTable)
                        For Each row1 In TagsTable.Rows
                            lstSelectedTags.Items.Add(row1("TagID"))
                        Next

                        ' New CTime and CUsers instances replace earlier ones. The grids bind to
                        ' their tables, and SaveChanges reads back the same instances.
                        m_Time = New CTime
                        m_Time.GetByProject(My.Settings.DefaultConnectionString, mi_ProjectID)
                        grdTime.DataSource = m_Time.table

                        m_Users = New CUsers
                        m_Users.GetByProject(My.Settings.DefaultConnectionString, mi_ProjectID)
                        grdUsers.DataSource = m_Users.table
                    End Using
                End Using

                cn.Close()
            End Using
        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace
            Catch exp0 As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in LoadProjectData" & vbCrLf & _
              "Stack Trace:" & st, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
        ' Placed after the Try so that the flag is reset on both success and failure.
        mb_FormLoading = False
    End Sub

    ''' <summary>
    ''' Binds the schedule to the project's appointments by naming which columns hold the start,
    ''' end, text and recurrence data. Those member names must match columns in the SELECT list.
    ''' </summary>
    Public Sub LoadAppointmentData()
        Try
            Dim SQL As String
            Dim cn As New VistaDBConnection(My.Settings.DefaultConnectionString)
            Using cn
                cn.Open()
                SQL = "SELECT AppointmentID, ProjectID, StartTime, EndTime, AppointmentSummary, RecurrencePatternInfo, AppointmentDesc, DateTransferred, "
                SQL += " ImportanceID, ActualAppointment, OutlookAppointmentID "
                SQL += " FROM tblAppointment "
                SQL = SQL & " WHERE ProjectID = " & mi_ProjectID.ToString
                Using appAdapter As New VistaDBDataAdapter(SQL, cn)
                    Using builder As New VistaDBCommandBuilder(appAdapter)
                        _tableAppointment = New DataTable

                        ' The command builder and adapter are disposed at the end of this block.
                        ' Only the filled _tableAppointment stays with the form.
                        appAdapter.Fill(_tableAppointment)
                        schAppointment.EndTimeMember = "EndTime"
                        schAppointment.StartTimeMember = "StartTime"
                        schAppointment.TextMember = "AppointmentSummary"
                        schAppointment.RecurrenceInfoMember = "RecurrencePatternInfo"
                        schAppointment.DataSource = _tableAppointment
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace
            Catch exp0 As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occured:" & ex.Message & " in frmProject.LoadAppointmentData" & vbCrLf &
              "Stack Trace:" & st, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the project's files into grdFiles, which the designer makes read-only.
    ''' </summary>
    Public Sub LoadFileData()
        Try
            Dim SQL As String
            Dim cn As New VistaDBConnection(My.Settings.DefaultConnectionString)
            Using cn
                cn.Open()
                SQL = "SELECT FileID, ShortDesc, LongDesc, DateCreated, ProjectID, FileName, ImportanceID, EmailID FROM tblFile "
                SQL = SQL & " WHERE ProjectID = " & mi_ProjectID.ToString
                Using fileAdapter As New VistaDBDataAdapter(SQL, cn)
                    Using builder As New VistaDBCommandBuilder(fileAdapter)
                        _tableFile = New DataTable

                        fileAdapter.Fill(_tableFile)
                        grdFiles.DataSource = _tableFile
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace
            Catch exp0 As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occured:" & ex.Message & " in frmProject.LoadFileData" & vbCrLf &
              "Stack Trace:" & st, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the project's contacts into grdContacts, which is read-only with multiple selection.
    ''' No command builder is created here.
    ''' </summary>
    Public Sub LoadContactData()
        Try
            Dim SQL As String
            Dim cn As New VistaDBConnection(My.Settings.DefaultConnectionString)
            Using cn
                cn.Open()
                SQL = "SELECT ContactID, FirstName, LastName, ProjectID, ContactDesc, ImportanceID, "
                SQL += " DateTransferred, ActualContact, EmailAddress FROM tblContact "
                SQL = SQL & " WHERE ProjectID = " & mi_ProjectID.ToString
                Using contactAdapter As New VistaDBDataAdapter(SQL, cn)
                    _tableContacts = New DataTable
                    contactAdapter.Fill(_tableContacts)
                    grdContacts.DataSource = _tableContacts
                End Using
                cn.Close()
            End Using

        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace
            Catch exp0 As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occured:" & ex.Message & " in frmProject.LoadContactData" & vbCrLf &
              "Stack Trace:" & st, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the project's tasks sorted by TaskOrder. Unlike the other loaders, it keeps its
    ''' adapter in _adapterTask and overwrites the form-level builder field.
    ''' </summary>
    Public Sub LoadTaskData()
        Try
            Dim SQL As String
            Dim cn As New VistaDBConnection(My.Settings.DefaultConnectionString)
            Using cn
                cn.Open()
                SQL = "SELECT TaskID, ProjectID, TaskDesc, ImportanceID, "
                SQL += " DateTransferred, ActualTask, TaskSummary, OutlookTaskID, HasBeenCompleted, ParentTaskID, TaskOrder, "
                SQL += " TaskStartDate, TaskDueDate FROM tblTask "
                SQL = SQL & " WHERE ProjectID= " & mi_ProjectID.ToString
                SQL += " Order By TaskOrder "
                _adapterTask = New VistaDBDataAdapter(SQL, cn)
                builder = New VistaDBCommandBuilder(_adapterTask)
                _tableTask = New DataTable

                _adapterTask.Fill(_tableTask)
                grdTask.DataSource = _tableTask
            End Using
        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace
            Catch exp0 As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occured:" & ex.Message & " in frmProject.LoadTaskData" & vbCrLf &
              "Stack Trace:" & st, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub


    ''' <summary>
    ''' Loads contacts, files, tasks and then appointments. Each loader catches and reports its own
    ''' errors, so one failing grid does not stop the rest from loading.
    ''' </summary>
    Public Sub LoadData()
        Try
            Call LoadContactData()
            Call LoadFileData()
            Call LoadTaskData()
            Call LoadAppointmentData()
        Catch ex As Exception
            MsgBox("The following error has occured:" & ex.Message & " in frmProject.LoadData", MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only after the transaction commits. Any exception is shown in a message box and
    ''' yields False, with the transaction rolled back when it had begun.
    ''' </summary>
    Public Function SaveChanges() As Boolean
        Dim dr As DataRow
        Dim x As Integer
        Dim bRollback As Boolean = False
        Dim strSQL As String = ""
        Dim bChangesSaved As Boolean = False

        Try
            Dim cn As New VistaDBConnection(My.Settings.DefaultConnectionString)
            Using cn
                cn.Open()
                ' bRollback is set as soon as the transaction exists, so any failure before the
                ' commit triggers a rollback in the handler.
                Dim t As VistaDBTransaction = cn.BeginTransaction
                Using t
                    bRollback = True

                    Try
                        'Save professional version.
                        If gbIsProfessionalVersion Then
                            strSQL = "SELECT ProjectID, MachineName, UserID, OutlookEmailFolderID FROM tblProjectProfessional "
                            strSQL += " WHERE ProjectID = @ProjectID "
                            strSQL += "   AND MachineName = @MachineName "
                            strSQL += "   AND UserID = @UserID "
                            strSQL += "   AND OutlookEmailFolderID = @FolderID "
                            Using proAdapter As New VistaDBDataAdapter(strSQL, cn)
                                proAdapter.SelectCommand.Transaction = t
                                proAdapter.SelectCommand.Parameters.AddWithValue("@ProjectID", mi_ProjectID)
                                proAdapter.SelectCommand.Parameters.AddWithValue("@MachineName", Environment.MachineName)
                                proAdapter.SelectCommand.Parameters.AddWithValue("@UserID", My.Settings.ProUserID)
                                proAdapter.SelectCommand.Parameters.AddWithValue("@FolderID", ms_OutlookEmailFolderID)

                                Using proBuilder As New VistaDBCommandBuilder(proAdapter)
                                    Using proTable As New DataTable
                                        proAdapter.Fill(proTable)
                                        ' With no row and chkAdd unchecked, nothing happens. With
                                        ' no row and chkAdd checked, a row is inserted. With an
                                        ' existing row and chkAdd checked, nothing changes. With
                                        ' an existing row and chkAdd unchecked, the first row is
                                        ' removed from proTable before Update.
                                        If proTable.Rows.Count = 0 Then
                                            If chkAdd.Checked = False Then
                                                'Why would you want to delete a record that doesn't exist?
                                            Else
                                                'Add a record.
                                                Dim newRow As DataRow = proTable.NewRow
                                                ' The new row carries the same four values as the
                                                ' filter, so the next save finds it and does not
                                                ' insert a second one.
                                                newRow.Item("ProjectID") = mi_ProjectID
                                                newRow.Item("MachineName") = Environment.MachineName
                                                newRow.Item("UserID") = My.Settings.ProUserID
                                                newRow.Item("OutlookEmailFolderID") = ms_OutlookEmailFolderID
                                                proTable.Rows.Add(newRow)
                                                proAdapter.Update(proTable)
                                            End If
                                        Else
                                            'Record exists.
                                            If chkAdd.Checked = False Then
                                                'Delete the record.
                                                Dim delRow As DataRow = proTable.Rows(0)
                                                proTable.Rows.Remove(delRow)
                                                proAdapter.Update(proTable)
                                            End If
                                        End If
                                    End Using
                                End Using
                            End Using
                        End If

                        'Save the project.
                        strSQL = "SELECT ProjectID, ProjectShortName, ProjectLongName, IsActive, ProjectState, StartDate, EndDate, "
                        strSQL += " OutlookEmailFolderID "
                        strSQL += " FROM tblProject"
                        strSQL = strSQL & " WHERE ProjectID = " & mi_ProjectID.ToString
                        ' Rows(0) throws when mi_ProjectID has no tblProject row, for example
                        ' after the blank-state load. The whole save then rolls back and returns
                        ' False.
                        Using projAdapter As New VistaDBDataAdapter(strSQL, cn)
                            projAdapter.SelectCommand.Transaction = t

                            Using projBuilder As New VistaDBCommandBuilder(projAdapter)
                                Using projTable As New DataTable
                                    projAdapter.Fill(projTable)
                                    row = projTable.Rows(0)
                                    row.Item("ProjectShortName") = txtProjectName.Text
                                    row.Item("ProjectLongName") = txtLongDesc.Text
                                    row.Item("IsActive") = chkIsActive.Checked
                                    row.Item("ProjectState") = mi_ProjectState
                                    ' Unlinking stores an empty string rather than DBNull in
                                    ' OutlookEmailFolderID.
                                    If chkAdd.Checked Then
                                        row.Item("OutlookEmailFolderID") = ms_OutlookEmailFolderID
                                    Else
                                        row.Item("OutlookEmailFolderID") = ""
                                    End If

                                    ' An unchecked picker stores DBNull, which mirrors how
                                    ' LoadProjectData leaves a null date unchecked.
                                    If dtpStartDate.Checked Then
                                        row.Item("StartDate") = dtpStartDate.Value
                                    Else
                                        row.Item("StartDate") = DBNull.Value
                                    End If
                                    If dtpEndDate.Checked Then
                                        row.Item("EndDate") = dtpEndDate.Value
                                    Else
                                        row.Item("EndDate") = DBNull.Value
                                    End If
                                    projAdapter.Update(projTable)
                                End Using
                            End Using
                        End Using

                        'Save the tags.

                        '1. We need to flush old tags.
                        strSQL = "DELETE FROM tblProjectTag WHERE ProjectID = " & mi_ProjectID.ToString
                        ' Tags are saved by replacing them all: every existing link for the
                        ' project is deleted here, and the next step inserts the current
                        ' lstSelectedTags contents. The delete has to come first, or surviving
                        ' tags would be inserted twice.
                        Using tagCommandFlush As New VistaDBCommand(strSQL, cn)
                            tagCommandFlush.Transaction = t
                            tagCommandFlush.ExecuteNonQuery()
                        End Using

                        '2. Insert the rows.
                        strSQL = "SELECT ProjectID, TagID FROM tblProjectTag WHERE ProjectID = " & mi_ProjectID.ToString
                        ' Because this runs after the delete in the same transaction, Fill returns
                        ' an empty table that still has the ProjectID and TagID schema. Each list
                        ' item then becomes an Added row; for example, three selected tags produce
                        ' three INSERTs on Update.
                        Using TagsAdapter As New VistaDBDataAdapter(strSQL, cn)
                            TagsAdapter.SelectCommand.Transaction = t
                            Using TagsBuilder As New VistaDBCommandBuilder(TagsAdapter)
                                Using TagsTable As New System.Data.DataTable()
                                    TagsAdapter.Fill(TagsTable)

                                    For x = 0 To (lstSelectedTags.Items.Count - 1)
                                        dr = TagsTable.NewRow
                                        ' iProjectID returns mi_ProjectID, so this is the same ID
                                        ' the delete used.
                                        dr.Item("ProjectID") = iProjectID
                                        dr.Item("TagID") = lstSelectedTags.Items.Item(x)
                                        TagsTable.Rows.Add(dr)
                                    Next
                                    TagsAdapter.Update(TagsTable)
                                End Using
                            End Using
                        End Using


                        'Save the time.
                        If grdTime.DataChanged Then
                            ' UpdateData pushes any pending cell edit from the grid into
                            ' m_Time.table, so the loop below sees the edited rows.
                            grdTime.UpdateData()
                        End If

                        ' Only newly added time rows get stamped with the project ID and the
                        ' current time, plus the professional user ID in that version. Rows
                        ' already stored keep their values.
                        For Each dr In m_Time.table.Rows
                            If dr.RowState = DataRowState.Added Then
                                dr.Item("ProjectID") = mi_ProjectID
                                dr.Item("DateEntered") = Now
                                If gbIsProfessionalVersion Then
                                    dr.Item("UserID") = My.Settings.ProUserID
                                End If
                            End If
                        Next
                        ' CTime.Update is given no connection or transaction from this method.
                        m_Time.Update()

                        'Save the users.
                        If grdUsers.DataChanged Then
                            grdUsers.UpdateData()
                        End If

                        ' New user rows get the current project ID before CUsers.Update runs.
                        ' Existing rows are left as they are.
                        For Each dr In m_Users.table.Rows
                            If dr.RowState = DataRowState.Added Then
                                dr.Item("ProjectID") = mi_ProjectID
                            End If
                        Next
                        m_Users.Update()

                        'Commit the transaction..
                        t.Commit()
                        ' Clearing the flag after Commit keeps the handler from calling Rollback
                        ' on a transaction that has already committed.
                        bRollback = False
                        bChangesSaved = True
                    Catch ex As Exception
                        ' Rollback runs only while the flag is set. bChangesSaved stays False, so
                        ' the method reports failure after the message box.
                        If bRollback Then
                            t.Rollback()
                        End If
                        Dim st As String = ""
                        Try
                            st = ex.StackTrace
                        Catch exp0 As Exception
                            st = "Unable to get stack trace."
                        End Try
                        MsgBox("The following error has occurred:" & ex.Message & "in Project.SaveChanges" & vbCrLf & _
                        "Stack Trace:" & st, MsgBoxStyle.Information, "SyreZa Project Center")
                    End Try
                End Using
                cn.Close()
            End Using
        Catch ex As Exception
            Dim st As String = ""
            Try
                st = ex.StackTrace
            Catch exp0 As Exception
                st = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & _
            " in frmProject_SaveChanges" & vbCrLf & _
             "Stack Trace:" & st, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
        ' The result is True only when the commit line was reached without an exception.
        Return bChangesSaved
    End Function


    ''' <summary>
    ''' Saves the pane's project and its link to the folder; Save and Cancel are disabled again
    ''' once the save succeeds.
    ''' </summary>
    Private Sub btnSaveChanges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveChanges.Click
        If SaveChanges() Then
            btnSaveChanges.Enabled = False
            btnCancel.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The copy effect is allowed only for file drops whose source permits copying. Any other drag
    ''' keeps the default effect, so DragDrop does not fire for it.
    ''' </summary>
    Private Sub frmEmailProjectView_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            If (e.AllowedEffect And DragDropEffects.Copy) = DragDropEffects.Copy Then
                e.Effect = DragDropEffects.Copy

            End If
        End If
    End Sub

#End Region
End Class
