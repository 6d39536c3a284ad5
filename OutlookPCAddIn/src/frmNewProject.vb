Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Core
Imports System.Runtime.InteropServices


''' <summary>
''' Collects a new project's name, description and parent, inserts the project into the local
''' VistaDB database, and can also create a matching mail category and copy a task template into
''' real tasks. On Load, the tree is built recursively from tblProject under one root node for
''' current or archived projects, and the template list is filled with a leading "None" entry.
''' Pressing OK runs AddNewRow, which saves the project, reads back its identity, and then runs the
''' category and template steps. The dialog closes with OK only when AddNewRow returns True. Callers
''' set the archive flag and parent ID before showing the dialog, and read the new project and
''' parent IDs after it closes.
''' </summary>
Public Class frmNewProject
    ''' <summary>
    ''' Holds the parent to preselect when the dialog opens. After a successful save, it holds the
    ''' parent that was chosen in the tree.
    ''' </summary>
    Dim mi_ParentProjectID As Integer
    ''' <summary>
    ''' Holds the identity of the inserted project once AddNewRow succeeds. It is also the project
    ''' that preloaded tasks are attached to.
    ''' </summary>
    Dim mi_ProjectID As Integer
    Dim mb_LoadArchivedOnly As Boolean = False
    Dim m_TaskTable As DataTable

    ''' <summary>
    ''' Must be set before the form loads, because frmNewProject_Load reads it to choose the root
    ''' node and its ID (-1 or 0).
    ''' </summary>
    Property bLoadArchivedOnly() As Boolean
        Get
            Return mb_LoadArchivedOnly
        End Get

        Set(ByVal value As Boolean)
            mb_LoadArchivedOnly = value
        End Set
    End Property


    ''' <summary>
    ''' Read during Load to preselect a tree node whose Name matches this ID. A value of 0 leaves
    ''' the root node selected.
    ''' </summary>
    Property iParentProjectID() As Integer
        Get
            Return mi_ParentProjectID
        End Get

        Set(ByVal value As Integer)
            mi_ParentProjectID = value
        End Set
    End Property


    ''' <summary>
    ''' Meaningful only after the dialog returns OK.
    ''' </summary>
    Property iProjectID() As Integer
        Get
            Return mi_ProjectID
        End Get

        Set(ByVal value As Integer)
            mi_ProjectID = value

        End Set
    End Property

    ''' <summary>
    ''' Returns True when the whole save succeeds. On any exception, it shows a message and returns
    ''' False, so OK_Button_Click leaves the dialog open.
    ''' </summary>
    Private Function AddNewRow() As Boolean
        Try

            'Open Connection
            Using oConnection As New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
            oConnection.Open()


            '***Create New Object***
            Dim oProject As New CProject

            '***Populate Properties***
            oProject.sShortProjectName = Me.txtProjectName.Text
            oProject.sLongProjectName = Me.txtLongDesc.Text
            oProject.bIsActive = True
            oProject.dDateCreated = Now
            ' Tree node names are project IDs stored as strings, so the selected node's Name
            ' becomes the parent ID. For example, choosing the "Archived Projects" root stores -1,
            ' and choosing "Current Projects" stores 0.
            If Me.tvwProject.SelectedNode Is Nothing Then
                oProject.iParentProjectID = 0
            Else
                oProject.iParentProjectID = CInt(Me.tvwProject.SelectedNode.Name)
            End If

            'Add Project Creator User ID if Team Version

            If gbIsProfessionalVersion = True Then
                oProject.sProjectCreatorUserID = My.Settings.ProUserID
            Else
                oProject.sProjectCreatorUserID = ""
            End If

            '***Save Object***
            oProject.AddNew(oConnection)

            'Get iProjectID of new record

            Dim sInsertCmd As String = "SELECT @@IDENTITY "

            ' @@IDENTITY is read on the same connection directly after the insert, so it returns
            ' the ID just generated for the project row.
            Dim sInsertCommand As New VistaDB.Provider.VistaDBCommand(sInsertCmd, oConnection)
            mi_ProjectID = CInt(sInsertCommand.ExecuteScalar())
            mi_ParentProjectID = CInt(Me.tvwProject.SelectedNode.Name)


            'Add to outlook categories if asked to

            If Me.chkAddtoCategory.Checked = True Then

                ' The category text is whatever the user left in the box. It is prefilled from the
                ' project name when the checkbox is ticked.
                AddToOutlookCategories(Me.txtCategoryName.Text)

            End If

            ' The "None" row added in Load has the value -1, so the template step is skipped
            ' unless a real template is chosen.
            If Me.cmbPredefinedTasks.SelectedValue <> -1 Then

                PreloadTaskList(mi_ProjectID, CInt(Me.cmbPredefinedTasks.SelectedValue))

            End If


            End Using
            Return True
        Catch oErr As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = oErr.StackTrace
            Catch exError As Exception
                sStackTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error occurred: " & oErr.Message & " in AddNewRow " & vbCrLf & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies each detail row of a template into an Outlook task item and a tblTask row. It then
    ''' rewrites the copied parent links so they point at the newly created task IDs. Errors are
    ''' shown in a message but are not returned, so AddNewRow still reports success.
    ''' </summary>
    Private Sub PreloadTaskList(ByVal piProjectID As Integer, ByVal piTaskID As Integer)
        Dim sSQL As String = ""
        ' The same file is overwritten for every task. Each item is saved there and then handed to
        ' ConvertItemToByte.
        Dim sFilename As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\SyreZaProjectCenter\TmpFile.Out"

        Dim iCounter As Integer = 0
        Dim iNewTaskID As Integer
        Dim oAddInModule As AddinModule


        Try
            Using oConnection As New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
                Dim oOutlookTask As Outlook.TaskItem
                Dim oTaskCol As New Collection

                oAddInModule = CType(ObroVik.MSO.ADXAddinModule.CurrentInstance, AddinModule)


                oConnection.Open()


                sSQL = "SELECT * FROM tblPredefinedTasksDetail WHERE PredefinedTaskID = @PredefinedTaskID"
                Using oDA As New VistaDB.Provider.VistaDBDataAdapter(sSQL, oConnection)
                    oDA.SelectCommand.Parameters.AddWithValue("@PredefinedTaskID", piTaskID)
                    Using oTable As New DataTable
                        oDA.Fill(oTable)
                        Dim oTaskRow As Object
                        For Each oTaskRow In oTable.Rows

                            Dim oCNewTask As New CTask
                            oOutlookTask = oAddInModule.OutlookApp.CreateItem(Outlook.OlItemType.olTaskItem)
                            oOutlookTask.Subject = Fld(oTaskRow("TaskSubject"), "")
                            oOutlookTask.Body = Fld(oTaskRow("TaskDetails"), "")
                            If gbIsProfessionalVersion = False Then
                                oOutlookTask.Save()
                            End If
                            oOutlookTask.SaveAs(sFilename)

                            'set properties

                            oCNewTask.sDateTransferred = Format(Now(), "yyyy-MM-dd HH:mm:ss")
                            oCNewTask.sImportanceID = "LOW"
                            oCNewTask.iProjectID = mi_ProjectID
                            oCNewTask.bTask = ConvertItemToByte(sFilename, False)
                            oCNewTask.sOutlookTaskID = CStr(IIf((oOutlookTask.EntryID Is Nothing), "", oOutlookTask.EntryID))
                            oCNewTask.sTaskSummary = Fld(oTaskRow("TaskSubject"), "")
                            oCNewTask.sTaskDesc = Fld(oTaskRow("TaskDetails"), "")
                            oCNewTask.sTaskDetails = Fld(oTaskRow("TaskDetails"), "")
                            oCNewTask.bHasBeenCompleted = False
                            ' Tasks keep the template's row order, numbered from 0 upward.
                            oCNewTask.iTaskOrder = iCounter
                            oCNewTask.dTaskDueDate = #1/1/4501#
                            oCNewTask.dTaskStartDate = #1/1/4501#
                            ' At this point the parent still holds the template's DetailID, or 0
                            ' when it is null. It is remapped in the loop below.
                            oCNewTask.iParentTaskID = CInt(Fld(oTaskRow("ParentTaskID"), CStr(0)))
                            ' AddNew returns the new tblTask ID through iNewTaskID. That ID is
                            ' paired with the template's DetailID to build the mapping used below.
                            oCNewTask.AddNew(oConnection, iNewTaskID)
                            'get new ID of Task and insert into collection

                            Dim oCTask As New CTaskRelationship

                            oCTask.iDatabaseTaskID = iNewTaskID
                            oCTask.iDatatableTaskID = oTaskRow("DetailID")
                            oTaskCol.Add(oCTask)

                            iCounter = iCounter + 1

                        Next
                    End Using
                End Using

                'Now tie all tasks to other members of the collection

                Dim sList As String = ""
                ' Builds a comma-separated list of every TaskID inserted in this run, so the
                ' updates below touch only these rows.
                Dim oCT1 As CTaskRelationship
                For Each oCT1 In oTaskCol
                    sList = sList + CStr(oCT1.iDatabaseTaskID) + ","
                Next

                If Len(sList) > 0 Then
                    sList = Mid(sList, 1, Len(sList) - 1) 'remove last comoma
                    ' Example: template rows 10 (no parent) and 11 (parent 10) are inserted as
                    ' tasks 500 and 501. Task 501 starts with ParentTaskID 10. The pass for the
                    ' pair (500, 10) then marks it as -500, and the last update makes it 500.
                    For Each oCT1 In oTaskCol
                        sSQL = "UPDATE tblTask "
                        sSQL += " SET ParentTaskID = @ParentTaskID "
                        sSQL += " WHERE ParentTaskID = @PredefinedParentTaskID "
                        sSQL += "   AND TaskID IN (" + sList + ")"

                        Using oCmd As New VistaDB.Provider.VistaDBCommand(sSQL, oConnection)
                            oCmd.Parameters.AddWithValue("@ParentTaskID", -oCT1.iDatabaseTaskID)
                            oCmd.Parameters.AddWithValue("@PredefinedParentTaskID", oCT1.iDatatableTaskID)
                            oCmd.ExecuteNonQuery()
                        End Using
                    Next
                    sSQL = "UPDATE tblTask SET ParentTaskID = 0 - ParentTaskID WHERE ParentTaskID < 0 AND TaskID IN (" + sList + ")"
                    Using oCmd As New VistaDB.Provider.VistaDBCommand(sSQL, oConnection)
                        oCmd.ExecuteNonQuery()
                    End Using
                End If
            End Using

        Catch oErr As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = oErr.StackTrace
            Catch exError As Exception
                sStackTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error occurred: " & oErr.Message & vbCrLf & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If AddNewRow() = True Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds a single root whose Name is the ParentProjectID of its top-level projects. Selecting
    ''' that root therefore saves the new project at the top level.
    ''' </summary>
    Private Sub frmNewProject_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try


            Dim sSQL As String = ""

            Dim oNode As TreeNode
            oNode = New TreeNode

            If mb_LoadArchivedOnly = True Then
                oNode.Name = "-1"
                oNode.Text = "Archived Projects"
                Me.tvwProject.BeginUpdate()
                LoadTreeView(oNode.Nodes, -1)
                Me.tvwProject.Nodes.Add(oNode)
                Me.tvwProject.SelectedNode = oNode
                Me.tvwProject.EndUpdate()
            Else
                oNode.Name = "0"
                oNode.Text = "Current Projects"
                Me.tvwProject.BeginUpdate()
                LoadTreeView(oNode.Nodes, 0)
                Me.tvwProject.Nodes.Add(oNode)
                Me.tvwProject.SelectedNode = oNode
                Me.tvwProject.EndUpdate()
            End If

            Dim oTVNode As TreeNode
            ' Expands every level so that a preselected parent can be seen at any depth.
            For Each oTVNode In Me.tvwProject.Nodes
                oTVNode.ExpandAll()
            Next

            oNode.EnsureVisible()

            ' Find searches all descendants by node Name and selects the first match. If nothing
            ' matches, the root stays selected.
            If mi_ParentProjectID <> 0 Then
                Dim aNodes() As TreeNode
                aNodes = Me.tvwProject.Nodes.Find(CStr(mi_ParentProjectID), True)
                If aNodes.Length > 0 Then
                    Me.tvwProject.SelectedNode = aNodes(0)
                    Me.tvwProject.SelectedNode.EnsureVisible()
                End If
            End If

            'load the table datset

            Using oConnection As New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
                oConnection.Open()

                ' The constant TaskOrder of 0 sorts the "None" row ahead of every template.
                ' Because of that, the combo box opens on the no-template choice.
                sSQL = "SELECT -1 as PredefinedTaskID, 'None' as PredefinedDescription, 0 as TaskOrder UNION "
                sSQL += " SELECT PredefinedTaskID, PredefinedDescription, 1 as Taskorder FROM tblPredefinedTasks ORDER BY TaskOrder "

                Using oDA As New VistaDB.Provider.VistaDBDataAdapter(sSQL, oConnection)

                    m_TaskTable = New DataTable
                    oDA.Fill(m_TaskTable)
                End Using
                Me.cmbPredefinedTasks.DataSource = m_TaskTable

            End Using
        Catch oErr As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = oErr.StackTrace
            Catch exError As Exception
                sStackTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & vbCrLf & oErr.Message & " in NewProject.Load" & vbCrLf & "Stack trace:" & sStackTrace, MsgBoxStyle.Information)

        End Try
    End Sub

    ''' <summary>
    ''' Runs one query per node and recurses depth-first. Each child is added under its parent, with
    ''' the ProjectID as the node's Name so that Find and CInt can use it later.
    ''' </summary>
    Private Sub LoadTreeView(ByRef ParentNode As TreeNodeCollection, ByVal ParentID As Integer)

        Try
            Dim NewDA As New VistaDB.Provider.VistaDBDataAdapter("SELECT ProjectID, ProjectShortName FROM tblProject WHERE ParentProjectID = " + ParentID.ToString(), My.Settings.DefaultConnectionString)
            Dim NewTable As New DataTable
            NewDA.Fill(NewTable)
            Dim NewView As New DataView(NewTable)
            Dim DR As DataRowView
            Dim NewNode As TreeNode

            For Each DR In NewView
                NewNode = New TreeNode
                NewNode.Name = DR("ProjectID")
                NewNode.Text = DR("ProjectShortName")
                ParentNode.Add(NewNode)
                LoadTreeView(NewNode.Nodes, DR("ProjectID"))
            Next

        Catch oErr As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = oErr.StackTrace
            Catch exError As Exception
                sStackTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error occurred: " & oErr.Message & " in New Project" & vbCrLf & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try

    End Sub

    ''' <summary>
    ''' The category name is set from the project name only at the moment the box is ticked. For
    ''' example, the name "Web" gives "P: Web", and later edits to the name do not change it.
    ''' </summary>
    Private Sub chkAddtoCategory_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAddtoCategory.CheckedChanged
        If Me.chkAddtoCategory.Checked = True Then
            Me.lblCategory.Enabled = True
            Me.txtCategoryName.Enabled = True
            Me.txtCategoryName.Text = "P: " & Me.txtProjectName.Text
        Else
            Me.lblCategory.Enabled = False
            Me.txtCategoryName.Enabled = False
        End If
    End Sub

    Private Sub cmbPredefinedTasks_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPredefinedTasks.SelectedIndexChanged

    End Sub
End Class
