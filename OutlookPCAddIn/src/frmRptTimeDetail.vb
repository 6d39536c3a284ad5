Imports VistaDB.Provider

''' <summary>
''' Lets the user pick a date range, which date column to filter on, and either a status filter or
''' checked projects, then builds a grouped hours query, fills a DataTable from it, runs the report
''' and shows it in a maximized viewer. On load, LoadTree fills the checkbox tree recursively from
''' tblProject by ParentProjectID, storing each ProjectID in the node's Name. The two radio handlers
''' switch which filter control is enabled. Print_Button_Click reads whichever filter is active,
''' using GetTreeNodes to turn the checked node Names into OR clauses.
''' </summary>
Public Class frmRptTimeDetail

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only the checked case acts. The two project radios share the form as their container, so
    ''' checking the other one clears this one, and that one's handler does the opposite toggling.
    ''' </summary>
    Private Sub radSelect_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radAllProjects.CheckedChanged

        If radAllProjects.Checked Then
            GroupBox1.Enabled = True
            tvwProject.Enabled = False
        End If

    End Sub

    Private Sub radSelectProject_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radSelectProject.CheckedChanged
        If radSelectProject.Checked Then
            tvwProject.Enabled = True
            GroupBox1.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Walks all descendants of pNode depth first; pNode itself is never tested. For example,
    ''' checked nodes named 3 and 7 give "P.ProjectID = 3 OR P.ProjectID = 7 OR ", and the caller
    ''' trims the trailing " OR ". If nothing is checked it returns an empty string.
    ''' </summary>
    Private Function GetTreeNodes(ByVal pNode As System.Windows.Forms.TreeNode) As String
        Dim sTemp As String = ""

        For Each tnode As System.Windows.Forms.TreeNode In pNode.Nodes
            If tnode.Checked Then

                ' Name holds the ProjectID set by LoadTreeView, so it goes into the SQL as a bare
                ' number.
                sTemp &= "P.ProjectID = " & tnode.Name & " OR "

            End If

            'Does this node have children?
            sTemp &= GetTreeNodes(tnode)
        Next

        Return sTemp

    End Function
    Private Sub Print_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Print_Button.Click

        Dim sSQL As String = ""

        Try

            Me.Cursor = Cursors.WaitCursor

            Dim oRptTime As New rptTimeDetailByProject()

            Dim daList As VistaDBDataAdapter
            Dim dtList As DataTable

            sSQL = "SELECT P.ProjectID, P.ProjectShortName as ProjectDesc, ActionDate, CategoryID, Description, "
            ' A project/day group whose durations are all null reports 0 hours rather than null.
            sSQL &= " SUM(CASE WHEN Duration IS NULL THEN 0 ELSE Duration END) as Hours "
            sSQL &= " FROM tblProject P JOIN tblProjectTime T ON P.ProjectID = T.ProjectID "

            If radAllProjects.Checked Then
                If radActive.Checked Then
                    sSQL &= " WHERE P.IsActive = 1 "
                ElseIf radInactive.Checked Then
                    sSQL &= " WHERE P.IsActive = 0 "
                Else
                    ' This keeps a WHERE clause present, so the date conditions below can always
                    ' begin with AND.
                    sSQL &= " WHERE 1 = 1 "
                End If
            Else
                sSQL &= " WHERE ("
                sSQL &= GetTreeNodes(tvwProject.Nodes(0)) & "1 = 0 OR "
                ' Removes the last four characters, the " OR " after the closing "1 = 0" term,
                ' before the bracket is closed.
                sSQL = Mid(sSQL, 1, Len(sSQL) - 4)
                sSQL &= ") "
            End If


            If radDateRecorded.Checked Then
                'Date the hours were recorded or entered
                sSQL &= " AND ActionDate >= @FromDate "
                sSQL &= " AND ActionDate < @ToDate "
            Else
                'Date the hours were first entered into the system
                sSQL &= " AND DateEntered >= @FromDate "
                sSQL &= " AND DateEntered < @ToDate "

            End If

            ' Entries for the same project, category, day and description collapse into one row
            ' with their durations summed.
            sSQL &= " GROUP BY P.ProjectID, P.projectShortName, CategoryID, ActionDate, Description "
            sSQL &= " ORDER BY P.ProjectShortName, ActionDate "

            daList = New VistaDBDataAdapter(sSQL, My.Settings.DefaultConnectionString)

            daList.SelectCommand.Parameters.AddWithValue("@FromDate", Format(dtpFromDate.Value, "yyyy-MM-dd"))
            ' The upper bound is midnight after the end date and is excluded, so every entry
            ' on the end date still falls within the range.
            daList.SelectCommand.Parameters.AddWithValue("@ToDate", Format(dtpEndDate.Value.AddDays(1), "yyyy-MM-dd"))

            dtList = New DataTable()

            daList.Fill(dtList)

            oRptTime.DataSource = dtList

            ' The report gets the pickers' displayed short-date text, not the yyyy-MM-dd strings
            ' used as query parameters.
            oRptTime.sFromDate = dtpFromDate.Text
            oRptTime.sToDate = dtpEndDate.Text

            ' Run must finish before Document is handed to the viewer.
            oRptTime.Run()

            Dim frm As frmReportViewer = New frmReportViewer
            frm.Viewer1.Document = oRptTime.Document

            frm.WindowState = FormWindowState.Maximized
            ' The cursor is reset before Show, which opens the viewer without blocking.
            Me.Cursor = Cursors.Default
            frm.Text = "Project Time Detail Report"

            frm.Show()

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Dim sTrace As String = ""
            Try
                sTrace = ex.StackTrace

            Catch exc As Exception
                sTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error occurred: " & ex.Message & " in ProjectListing.Print " & vbCrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try

    End Sub


    Private Sub frmProjectListingReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' ExpandAll afterwards overrides the per-node collapse state that LoadTreeView applied
        ' from IsNodeExpanded.
        LoadTree(My.Settings.DefaultConnectionString, tvwProject)
        tvwProject.ExpandAll()

    End Sub

    ''' <summary>
    ''' Rebuilds the tree from scratch over one open connection that the whole recursion shares. The
    ''' root is named "0" so it matches top-level rows whose ParentProjectID is 0.
    ''' </summary>
    Public Sub LoadTree(ByVal psConn As String, ByRef pTreeView As System.Windows.Forms.TreeView)
        Try

            Dim oConn As New VistaDBConnection(psConn)
            oConn.Open()

            pTreeView.Nodes.Clear()

            Dim RootNode As System.Windows.Forms.TreeNode

            'Add Current Projects

            RootNode = New System.Windows.Forms.TreeNode
            RootNode.Name = "0"
            RootNode.Text = "Current Projects"
            RootNode.ImageIndex = 0
            RootNode.SelectedImageIndex = 0

            ' BeginUpdate and EndUpdate bracket the recursive load and the Add so the control is
            ' not repainted for each node.
            pTreeView.BeginUpdate()

            LoadTreeView(RootNode.Nodes, 0, oConn)

            pTreeView.Nodes.Add(RootNode)

            pTreeView.EndUpdate()

            oConn.Close()


            RootNode.EnsureVisible()

        Catch ex As Exception
            Dim sTrace As String = ""
            Try
                sTrace = ex.StackTrace

            Catch exc As Exception
                sTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error occurred: " & ex.Message & " in CHelper.LoadTree" & vbCrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try

    End Sub

    ''' <summary>
    ''' Adds a node for each child of ParentID in NodeIndex order, recursing into each child before
    ''' setting its icon. Returns the highest icon index found among the children, or -1 when there
    ''' are none. Example: children with icon indexes 1 and 2 return 2 to the parent.
    ''' </summary>
    Private Function LoadTreeView(ByRef ParentNode As TreeNodeCollection, ByVal ParentID As Integer, ByVal pConn As VistaDBConnection) As Integer
        Dim col As Integer = -1

        Try

            Dim sSQL As String

            sSQL = "SELECT ProjectID, ProjectShortName, ProjectState, IsNodeExpanded "
            sSQL &= " FROM tblProject WHERE ParentProjectID = " & ParentID.ToString
            sSQL &= " ORDER BY NodeIndex "

            Dim dtTree As DataTable
            Dim daTree As VistaDBDataAdapter

            daTree = New VistaDBDataAdapter(sSQL, pConn)

            dtTree = New DataTable
            daTree.Fill(dtTree)

            For Each dr As DataRow In dtTree.Rows

                Dim tnode As New System.Windows.Forms.TreeNode

                Dim iState As Integer

                iState = LoadTreeView(tnode.Nodes, CInt(dr.Item("ProjectID")), pConn)

                tnode.Name = CStr(dr.Item("ProjectID"))
                tnode.Text = CStr(dr.Item("ProjectShortName"))

                ' An iState of -1 means this row has no children, so its own ProjectState picks
                ' the icon; otherwise the icon comes from the subtree's highest value.
                If iState <> -1 Then

                    tnode.ImageIndex = iState
                    tnode.SelectedImageIndex = iState
                    If iState > col Then
                        col = iState
                    End If

                Else

                    tnode.ImageIndex = CInt(Fld(dr.Item("ProjectState"), "0"))
                    tnode.SelectedImageIndex = CInt(Fld(dr.Item("ProjectState"), "0"))
                    If CDbl(Fld(dr.Item("ProjectState"), "0")) > col Then
                        col = CInt(Fld(dr.Item("ProjectState"), "0"))
                    End If
                End If

                ' The node's expanded state follows IsNodeExpanded, with "0" passed to Fld as the
                ' fallback argument.
                If Fld(dr.Item("IsNodeExpanded"), "0") = "0" Then
                    tnode.Collapse()
                Else
                    tnode.Expand()
                End If

                ParentNode.Add(tnode)
            Next

        Catch ex As Exception

            Dim sTrace As String = ""
            Try
                sTrace = ex.StackTrace

            Catch exc As Exception
                sTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error occurred: " & ex.Message & " in CHelper.LoadTreeView" & vbCrLf & "Stack trace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try

        ' If an exception stops the loop, col keeps the highest value reached before it.
        Return col

    End Function

End Class
