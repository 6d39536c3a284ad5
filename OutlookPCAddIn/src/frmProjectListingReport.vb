Imports System.Data
Imports System.Data.Common
Imports VistaDB.Provider

''' <summary>
''' Builds a SQL query from the option controls, fills a DataTable with it, runs rptProjectListing
''' on that table and shows the result in a non-modal frmReportViewer, while the project tree is
''' filled once when the form loads.
''' </summary>
Public Class frmProjectListingReport

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Acts only when radAllProjects becomes checked, and radSelectProject_CheckedChanged does the
    ''' mirror image, so the status group and the tree are never enabled together after a user
    ''' choice.
    ''' </summary>
    Private Sub radSelect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radAllProjects.CheckedChanged
        If radAllProjects.Checked = True Then
            GroupBox1.Enabled = True
            tvwProject.Enabled = False
        End If
    End Sub

    Private Sub radSelectProject_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSelectProject.CheckedChanged
        If radSelectProject.Checked = True Then
            tvwProject.Enabled = True
            GroupBox1.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Walks the subtree depth-first and returns one "P.ProjectID = &lt;node Name&gt; OR " term for
    ''' each checked descendant; pNode itself is never tested, so the root node named "0" never adds
    ''' a term. Example: checked child 5 with checked grandchild 9 gives "P.ProjectID = 5 OR
    ''' P.ProjectID = 9 OR ".
    ''' </summary>
    Private Function GetTreeNodes(ByVal pNode As TreeNode) As String
        Dim pNode1 As TreeNode
        Dim strText As String = ""

        For Each pNode1 In pNode.Nodes
            If pNode1.Checked Then

                strText &= "P.ProjectID = " & pNode1.Name & " OR "


            End If

            ' Recursion also runs below unchecked nodes, so a checked grandchild is still included
            ' when its parent is not checked.
            strText &= GetTreeNodes(pNode1)

        Next
        Return strText
    End Function
    Private Sub Print_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Print_Button.Click
        Dim sSQL As String = ""
        Try
            Cursor = Cursors.WaitCursor
            Dim rpt As New rptProjectListing()
            ' P1 is a self-join on the parent row; a project whose parent is not found gets a null
            ' P1 name, which is shown as 'Current Projects', the same label as the tree's root.
            sSQL = "SELECT P.ProjectShortName as ProjectName, P.StartDate, P.EndDate, "
            sSQL &= " CASE WHEN P1.ProjectShortName IS NULL THEN 'Current Projects' ELSE P1.ProjectShortName END as ParentProjectName, "
            sSQL &= " P.IsActive FROM tblProject P LEFT OUTER JOIN tblProject P1 ON P.ParentProjectID = P1.ProjectID "

            ' When radBoth is checked, no WHERE clause is added, so active and inactive projects
            ' are both returned.
            If radAllProjects.Checked = True Then
                If radActive.Checked = True Then
                    sSQL &= " WHERE P.IsActive = 1 "

                ElseIf radInactive.Checked = True Then
                    sSQL &= " WHERE P.IsActive = 0 "

                End If
            Else
                sSQL &= " WHERE "
                Dim sTerms As String = GetTreeNodes(tvwProject.Nodes(0))
                ' With no project checked, the condition 1 = 0 is used, so the report has no rows.
                If sTerms = "" Then sTerms = "1 = 0 OR "
                sSQL &= sTerms
                ' Cuts off the last four characters, the trailing " OR ", so "WHERE P.ProjectID =
                ' 5 OR " becomes "WHERE P.ProjectID = 5".
                sSQL = Mid(sSQL, 1, Len(sSQL) - 4)
            End If
            ' The case numbers follow the order of cmbSort's items: name, start date, end date,
            ' parent name.
            Select Case cmbSort.SelectedIndex
                Case 0
                    sSQL &= " ORDER BY P.ProjectShortName "
                Case 1
                    sSQL &= " ORDER BY P.StartDate "
                Case 2
                    sSQL &= " ORDER BY P.EndDate "
                Case 3
                    ' Sorts on the parent's raw name, so projects without a parent sort as null
                    ' rather than as the 'Current Projects' text computed in the SELECT.
                    sSQL &= " ORDER BY P1.ProjectShortName "
            End Select

            ' Every ORDER BY text ends in a space, so the direction keyword can be appended
            ' directly. Index 0 is "Ascending".
            sSQL &= IIf(cmbSortOrder.SelectedIndex = 0, "ASC", "DESC")
            Dim ada As New VistaDBDataAdapter(sSQL, My.Settings.DefaultConnectionString)
            Dim table As New DataTable()
            ada.Fill(table)
            ' The report is run before the viewer is created, and only its finished Document is
            ' handed to the viewer.
            rpt.DataSource = table
            rpt.Run()
            Dim vwr As New frmReportViewer()
            vwr.Viewer1.Document = rpt.Document
            vwr.WindowState = FormWindowState.Maximized
            Cursor = Cursors.Default
            vwr.Text = "Project Summary Listing Report"
            vwr.Show()

        Catch ex As Exception
            ' Also reset here, so a failure anywhere in the Try does not leave the wait cursor
            ' showing.
            Cursor = Cursors.Default
            Dim strTrace As String = ""
            ' Reading the stack trace sits in its own Try, so the message box still appears if
            ' that read throws.
            Try
                strTrace = ex.StackTrace
            Catch exT As Exception
                strTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error occurred: " & ex.Message & " in ProjectListing.Print " & vbNewLine & "Stack Trace:" & strTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub


    ''' <summary>
    ''' ExpandAll runs after the tree is loaded, so it overrides the collapse states that
    ''' LoadTreeView set per node. Both combo indexes are set to 0, which gives Print a sort column
    ''' and a direction from the start.
    ''' </summary>
    Private Sub frmProjectListingReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.LoadTree(My.Settings.DefaultConnectionString, Me.tvwProject)
        Me.tvwProject.ExpandAll()
        Me.cmbSort.SelectedIndex = 0
        Me.cmbSortOrder.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Clears the tree and builds a root node named "0". The root's children are rows whose
    ''' ParentProjectID is 0. The root is added only after all its descendants are built, inside
    ''' BeginUpdate/EndUpdate.
    ''' </summary>
    Public Sub LoadTree(ByVal psConn As String, _
                        ByRef pTreeView As TreeView)
        Try

            Dim conn As New VistaDBConnection(psConn)
            conn.Open()
            pTreeView.Nodes.Clear()
            Dim pRootNode As New TreeNode()

            pRootNode.Name = "0"
            pRootNode.Text = "Current Projects"
            pRootNode.ImageIndex = 0
            pRootNode.SelectedImageIndex = 0
            pTreeView.BeginUpdate()
            Me.LoadTreeView(pRootNode.Nodes, 0, conn)
            pTreeView.Nodes.Add(pRootNode)
            pTreeView.EndUpdate()
            conn.Close()
            pRootNode.EnsureVisible()
        Catch ex As Exception
            Dim strTrace As String = ""
            Try
                strTrace = ex.StackTrace
            Catch exT As Exception
                strTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error occurred: " & ex.Message & " in CHelper.LoadTree" & vbNewLine & "Stack Trace:" & strTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the children of ParentID in NodeIndex order, recursing into each child. It returns the
    ''' highest image index given to any node at this level, or -1 when there are no rows or the
    ''' query throws.
    ''' </summary>
    Private Function LoadTreeView(ByRef ParentNode As System.Windows.Forms.TreeNodeCollection, _
                                  ByVal ParentID As Integer, _
                                  ByVal pConn As VistaDB.Provider.VistaDBConnection) As Integer

        Dim returnVal As Integer = -1
        Try


            Dim strSQL As String = "SELECT ProjectID, ProjectShortName, ProjectState, IsNodeExpanded "
            strSQL &= " FROM tblProject WHERE ParentProjectID = " & ParentID.ToString
            strSQL &= " ORDER BY NodeIndex "
            Dim ada As New VistaDBDataAdapter(strSQL, pConn)
            Dim dt As New DataTable()
            ada.Fill(dt)
            Dim dr As DataRow
            For Each dr In dt.Rows
                ' Create a new tree node.
                Dim newNode As New TreeNode()
                Dim intNodeState As Integer
                ' The recursion runs first, so a node with children takes the largest state found
                ' in its subtree instead of its own ProjectState. Example: children with states 1
                ' and 3 give this node image 3.
                intNodeState = LoadTreeView(newNode.Nodes, CInt(dr("ProjectID")), pConn)

                newNode.Name = CStr(dr("ProjectID"))


                newNode.Text = CStr(dr("ProjectShortName"))
                If intNodeState <> -1 Then
                    newNode.ImageIndex = intNodeState
                    newNode.SelectedImageIndex = intNodeState
                    If intNodeState > returnVal Then
                        returnVal = intNodeState
                    End If

                Else
                    ' A return of -1 means the project has no children, so the node uses its own
                    ' ProjectState column.
                    newNode.ImageIndex = Fld(dr("ProjectState"), "0")
                    newNode.SelectedImageIndex = Fld(dr("ProjectState"), "0")
                    If Fld(dr("ProjectState"), "0") > returnVal Then
                        returnVal = Fld(dr("ProjectState"), "0")
                    End If

                End If

                If Fld(dr("IsNodeExpanded"), "0") = "0" Then
                    newNode.Collapse()
                Else
                    newNode.Expand()
                End If
                ParentNode.Add(newNode)
            Next
        Catch ex As Exception
            Dim strTrace As String = ""
            Try
                strTrace = ex.StackTrace
            Catch exT As Exception
                strTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error occurred: " & ex.Message & " in CHelper.LoadTreeView" & vbNewLine & "Stack trace:" & strTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
        ' A return of -1 tells the caller that this ParentID had no child rows.
        Return returnVal


    End Function


End Class
