Imports VistaDB
Imports VistaDB.Provider

''' <summary>
''' Builds a printable task listing from the user's choices. On load, the project tree is filled
''' from the database by one query per parent project, and each combo box is set to its first entry.
''' The two project-scope radio buttons switch between the status group and the tree. On Print, a
''' SELECT joining projects to tasks is built from the choices: either a status filter or an OR list
''' of the checked tree nodes' IDs, then a completion filter and an ORDER BY. The rows fill a
''' DataTable, which is bound to the report, run, and shown in a maximized viewer.
''' </summary>
Public Class frmRptProjectTaskListing

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Acts only when All Projects becomes checked. Together with radSelectProject_CheckedChanged,
    ''' this keeps exactly one of the status group and the tree enabled.
    ''' </summary>
    Private Sub radSelect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radAllProjects.CheckedChanged
        If radAllProjects.Checked Then
            GroupBox1.Enabled = True
            tvwProject.Enabled = False
        End If
    End Sub

    Private Sub radSelectProject_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSelectProject.CheckedChanged
        If radSelectProject.Checked Then
            tvwProject.Enabled = True
            GroupBox1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Walks every descendant of pNode depth-first, but never tests pNode itself. For example, if
    ''' nodes 3 and 7 are checked, it returns "P.ProjectID = 3 OR P.ProjectID = 7 OR ", and the
    ''' caller trims the trailing OR.
    ''' </summary>
    Private Function GetTreeNodes(ByVal pNode As TreeNode) As String
        Dim sWhere As String = ""
        Dim oNode As TreeNode
        For Each oNode In pNode.Nodes
            If oNode.Checked Then
                ' Node names hold project IDs set by LoadTreeView; a non-numeric name makes CInt
                ' throw, which ends in Print's Catch.
                sWhere &= "P.ProjectID = " & CInt(oNode.Name).ToString & " OR "
            End If
            ' Recurses whether or not oNode is checked, so checked children under an unchecked
            ' parent are still found.
            sWhere &= GetTreeNodes(oNode)
        Next
        Return sWhere
    End Function

    Private Sub Print_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Print_Button.Click
        Dim sSQL As String = ""
        Try
            Cursor = Cursors.WaitCursor
            Dim rpt As New rptProjectTaskListing
            sSQL = "SELECT P.ProjectID, P.ProjectShortName as ProjectDesc, TaskSummary, HasBeenCompleted, TaskStartDate, TaskDueDate,  " & _
                   " TaskDetails FROM tblProject P JOIN tblTask T on P.ProjectID = T.ProjectID "

            If radAllProjects.Checked Then
                If radActive.Checked Then
                    sSQL &= " WHERE P.IsActive = 1 "
                ElseIf radInactive.Checked Then
                    sSQL &= " WHERE P.IsActive = 0 "
                Else
                    ' The always-true condition gives the completion filters below a WHERE to
                    ' attach their AND to.
                    sSQL &= " WHERE 1 = 1 "
                End If
            Else
                sSQL &= " WHERE ("
                Dim sNodes As String = GetTreeNodes(tvwProject.Nodes(0)) 'get project nodes.
                ' With no project checked, the always-false condition gives an empty report.
                If sNodes = "" Then sNodes = "1 = 0 OR "
                sSQL &= sNodes
                ' Removes the four characters of the trailing " OR " and closes the group, so "
                ' WHERE (P.ProjectID = 3 OR " becomes " WHERE (P.ProjectID = 3)".
                sSQL = Mid(sSQL, 1, Len(sSQL) - 4) & ")"
            End If
            ' Complete & Incomplete adds no filter, so all tasks of the chosen projects are kept.
            If radCompletedTasks.Checked Then
                sSQL &= " AND HasBeenCompleteD = 1 "
            ElseIf radUncompletedTasks.Checked Then
                sSQL &= " AND HasBeenCompleted = 0 "
            End If

            sSQL &= " ORDER BY "

            ' The indexes follow the designer item order: Project Name, Start Date, Due Date.
            Select Case cmbSort.SelectedIndex
                Case 0 : sSQL &= "P.ProjectShortName"
                Case 1 : sSQL &= "T.TaskStartDate "
                Case 2 : sSQL &= "T.TaskDueDate "
            End Select
            ' The direction applies only to the chosen key; TaskOrder after it breaks ties in
            ' default ascending order.
            If cmbSortOrder.SelectedIndex = 0 Then
                sSQL &= " ASC "
            Else
                sSQL &= " DESC "
            End If
            sSQL &= ", T.TaskOrder "

            Dim oAdp As New VistaDBDataAdapter(sSQL, My.Settings.DefaultConnectionString)

            Dim dTable As New DataTable
            oAdp.Fill(dTable)
            rpt.DataSource = dTable
            ' Index 0 is "Task Details"; any other choice gives subject only.
            rpt.bShowDetails = IIf(cmbShowDetails.SelectedIndex = 0, True, False)
            ' Run produces the pages before the viewer receives the document.
            rpt.Run()
            Dim rptViewer As New frmReportViewer

            rptViewer.Viewer1.Document = rpt.Document
            rptViewer.WindowState = FormWindowState.Maximized
            Cursor = Cursors.Default
            rptViewer.Text = "Project Task Listing Report"
            rptViewer.Show()

        Catch ex As Exception
            ' Restores the cursor before the message box, since the wait cursor was set at the
            ' start.
            Cursor = Cursors.Default
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch exSt As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error occurred: " & ex.Message & " in ProjectTaskListing.Print " & vbNewLine & _
            "Stack Trace:" & _
             stackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' The combo boxes start at index 0 so that Print's index tests always see a selection.
    ''' </summary>
    Private Sub frmProjectListingReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadTree(My.Settings.DefaultConnectionString, tvwProject)
        ' ExpandAll overrides the per-node collapse state set from IsNodeExpanded.
        tvwProject.ExpandAll()
        cmbSort.SelectedIndex = 0
        cmbSortOrder.SelectedIndex = 0
        cmbShowDetails.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Fills a synthetic root node with the top-level projects, then adds the root to the tree
    ''' after its whole subtree is built. BeginUpdate/EndUpdate hold off repainting during the
    ''' build, and one open connection serves every recursive query.
    ''' </summary>
    Public Sub LoadTree(ByVal psConn As String, ByRef pTreeView As TreeView)
        Try
            Dim conn As New VistaDBConnection(psConn)
            conn.Open()
            pTreeView.Nodes.Clear()
            Dim oRootNode As New TreeNode
            ' The root's name, 0, is the ParentProjectID that LoadTreeView queries for top-level
            ' projects.
            oRootNode.Name = "0"
            oRootNode.Text = "Current Projects"
            oRootNode.ImageIndex = 0
            oRootNode.SelectedImageIndex = 0

            pTreeView.BeginUpdate()
            LoadTreeView(oRootNode.Nodes, 0, conn)
            pTreeView.Nodes.Add(oRootNode)
            pTreeView.EndUpdate()
            conn.Close()
            oRootNode.EnsureVisible()

        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch exSt As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error occurred: " & ex.Message & " in CHelper.LoadTree" & vbNewLine & "Stack trace:" & _
            stackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Adds the child projects of ParentID, in NodeIndex order, and returns the highest image index
    ''' among them, or -1 when there are none. A node with children takes its children's highest
    ''' image; a node without children uses ProjectState. For example, leaf children with states 1
    ''' and 2 give their parent image 2, and 2 is passed upward.
    ''' </summary>
    Private Function LoadTreeView(ByRef ParentNode As TreeNodeCollection, ByVal ParentID As Integer, _
                                  ByVal pConn As VistaDBConnection) As Integer
        Dim sqlString As String = ""
        Dim dr As DataRow
        Dim oImage As Integer = -1
        Try
            sqlString = "SELECT ProjectID, ProjectShortName, ProjectState, IsNodeExpanded "
            sqlString &= " FROM tblProject WHERE ParentProjectID = " & ParentID.ToString
            sqlString &= " ORDER BY NodeIndex "

            Dim oAdp As New VistaDBDataAdapter(sqlString, pConn)
            Dim oDataSet As New DataTable
            oAdp.Fill(oDataSet)

            Dim oNode As TreeNode
            Dim Img As Integer
            For Each dr In oDataSet.Rows
                oNode = New TreeNode
                ' Recurse to build child nodes
                Img = LoadTreeView(oNode.Nodes, dr("ProjectID"), pConn)
                oNode.Name = dr("ProjectID")
                oNode.Text = dr("ProjectShortName")
                If Img <> -1 Then
                    oNode.ImageIndex = Img
                    oNode.SelectedImageIndex = Img
                    If Img > oImage Then oImage = Img
                Else
                    oNode.ImageIndex = Fld(dr("ProjectState"), "0")
                    oNode.SelectedImageIndex = Fld(dr("ProjectState"), "0")
                    If Fld(dr("ProjectState"), "0") > oImage Then oImage = Fld(dr("ProjectState"), "0")
                End If

                If Fld(dr("IsNodeExpanded"), "0") = "0" Then
                    oNode.Collapse()
                Else
                    oNode.Expand()
                End If

                ParentNode.Add(oNode)
            Next
        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch exSt As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error occurred: " & ex.Message & " in CHelper.LoadTreeView" & vbNewLine & "Stack trace:" & _
            stackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
        ' Still returns -1 when the query finds no rows or fails before any row is read.
        Return oImage
    End Function

End Class
