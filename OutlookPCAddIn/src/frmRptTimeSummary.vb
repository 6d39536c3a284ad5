Public Class frmRptTimeSummary

    ''' <summary>
    ''' Closes the dialog from the Close button, whose DialogResult is also set to Cancel.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The two project-scope radios sit directly on the form and so uncheck each other; both
    ''' handlers fire on every switch, so each acts only when its own button becomes checked.
    ''' Choosing all projects enables the active/inactive group and disables the tree.
    ''' </summary>
    Private Sub radSelect_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radAllProjects.CheckedChanged
        If radAllProjects.Checked = True Then
            GroupBox1.Enabled = True
            tvwProject.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Counterpart of the handler above: selecting projects enables the tree and disables the
    ''' active/inactive choice.
    ''' </summary>
    Private Sub radSelectProject_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radSelectProject.CheckedChanged
        If radSelectProject.Checked = True Then
            tvwProject.Enabled = True
            GroupBox1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Walks every descendant of pNode depth-first and returns one "P.ProjectID = &lt;node Name&gt;
    ''' OR " clause per checked node. Children are visited even when their parent is unchecked, and
    ''' pNode itself is never tested. For example, checked nodes named 3 and 7 give "P.ProjectID = 3
    ''' OR P.ProjectID = 7 OR ".
    ''' </summary>
    Private Function GetTreeNodes(ByVal pNode As TreeNode) As String
        Dim lsProjects As String, VSDNode As TreeNode
        lsProjects = ""
        For Each VSDNode In pNode.Nodes
            If VSDNode.Checked = True Then
                lsProjects &= ("P.ProjectID = " & VSDNode.Name & " OR ")
            End If
            lsProjects &= GetTreeNodes(VSDNode)
        Next
        GetTreeNodes = lsProjects
    End Function

    ''' <summary>
    ''' Builds the summary query from the dialog's choices, fills a DataTable, runs the report and
    ''' opens it in a maximized viewer while this dialog stays open.
    ''' </summary>
    Private Sub Print_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Print_Button.Click
        Dim lsSQL As String = ""

        Try
            Me.Cursor = Cursors.WaitCursor
            Dim objReport As New rptTimeSummaryByProject

            lsSQL = "SELECT P.ProjectID, P.ProjectShortName as ProjectDesc, CategoryID, Description, "
            ' Rows with a null Duration add 0 to the total instead of being left out.
            lsSQL &= " SUM(CASE WHEN Duration IS NULL THEN 0 ELSE Duration END) as Hours "
            lsSQL &= " FROM tblProject P JOIN tblProjectTime T ON P.ProjectID = T.ProjectID "
            If radAllProjects.Checked = True Then
                If radActive.Checked = True Then
                    lsSQL &= " WHERE P.IsActive = 1 "
                ElseIf radInactive.Checked = True Then
                    lsSQL &= " WHERE P.IsActive = 0 "
                Else
                    lsSQL &= " WHERE 1=1 "
                End If
            Else
                lsSQL &= " WHERE ("
                ' Starts from the root "Current Projects" node, so that node's own check box never
                ' adds a clause.
                Dim lsProjects As String = GetTreeNodes(tvwProject.Nodes(0))
                ' Drops the last four characters, the trailing " OR " left by GetTreeNodes, so
                ' "...= 3 OR P.ProjectID = 7 OR " ends as "...= 7" before the closing parenthesis.
                ' With no node checked, the condition matches no rows.
                If lsProjects = "" Then
                    lsSQL &= "1 = 0"
                Else
                    lsSQL &= Mid(lsProjects, 1, Len(lsProjects) - 4)
                End If
                lsSQL &= ")"
            End If

            ' The date range applies to ActionDate when Date Recorded is chosen and to DateEntered
            ' otherwise.
            If radDateRecorded.Checked = True Then
                lsSQL &= " AND ActionDate >= @FromDate "
                lsSQL &= " AND ActionDate < @ToDate "
            Else
                lsSQL &= " AND DateEntered >= @FromDate "
                lsSQL &= " AND DateEntered < @ToDate "
            End If
            lsSQL &= " GROUP BY P.ProjectID, P.projectShortName, CategoryID, Description "
            lsSQL &= " ORDER BY P.ProjectShortName"

            Dim dadReport As New VistaDB.Provider.VistaDBDataAdapter(lsSQL, My.Settings.DefaultConnectionString)
            dadReport.SelectCommand.Parameters.AddWithValue("@FromDate", Format(dtpFromDate.Value, "yyyy-MM-dd"))
            ' The start date is sent with no time and the upper bound is midnight after the end
            ' date, excluded, so every entry made during the end day is still included.
            dadReport.SelectCommand.Parameters.AddWithValue("@ToDate", Format(dtpEndDate.Value.AddDays(1), "yyyy-MM-dd"))

            Dim lodRpt As New DataTable
            dadReport.Fill(lodRpt)

            objReport.DataSource = lodRpt
            ' The report receives the pickers' displayed short-format text for its range labels,
            ' not the query values.
            objReport.sFromDate = dtpFromDate.Text
            objReport.sToDate = dtpEndDate.Text
            ' Run must finish before the viewer gets the Document, because the pages are generated
            ' here.
            objReport.Run()

            Dim arv As New frmReportViewer
            arv.Viewer1.Document = objReport.Document
            arv.WindowState = FormWindowState.Maximized
            Me.Cursor = Cursors.Default
            arv.Text = "Project Time Summary Report"
            arv.Show()

        Catch ex As Exception
            ' Restores the cursor and shows the error and stack trace in a message box.
            Me.Cursor = Cursors.Default
            Dim lsStackTrace As String = ""
            Try
                lsStackTrace = ex.StackTrace
            Catch new_ex As Exception
                lsStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error occurred: " & ex.Message & " in ProjectListing.Print " & vbNewLine & "Stack trace:" & lsStackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    Private Sub frmProjectListingReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Fills the tree on every load, then ExpandAll opens every node whatever expand state
        ' LoadTreeView applied from IsNodeExpanded.
        LoadTree(My.Settings.DefaultConnectionString, tvwProject)
        tvwProject.ExpandAll()
    End Sub

    ''' <summary>
    ''' Builds the project tree under a fixed root named "0" from one connection that every
    ''' recursive LoadTreeView call shares. BeginUpdate and EndUpdate keep the tree from repainting
    ''' while it fills.
    ''' </summary>
    Public Sub LoadTree(ByVal psConn As String, ByRef pTreeView As TreeView)
        Try
            '--Create Connection
            Dim vCon As New VistaDB.Provider.VistaDBConnection(psConn)
            vCon.Open()

            pTreeView.Nodes.Clear()
            Dim VSDNode As New TreeNode
            VSDNode.Name = "0"
            VSDNode.Text = "Current Projects"
            VSDNode.ImageIndex = 0
            VSDNode.SelectedImageIndex = 0

            pTreeView.BeginUpdate()
            LoadTreeView(VSDNode.Nodes, 0, vCon)
            pTreeView.Nodes.Add(VSDNode)
            pTreeView.EndUpdate()

            vCon.Close()

            VSDNode.EnsureVisible()
        Catch ex As Exception
            Dim lsStackTrace As String = ""
            Try
                lsStackTrace = ex.StackTrace
            Catch new_ex As Exception
                lsStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error occurred: " & ex.Message & " in CHelper.LoadTree" & vbNewLine & "Stack Trace:" & lsStackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Adds a node for each project whose ParentProjectID equals ParentID, in NodeIndex order,
    ''' recursing to build each node's children first. Returns the highest image index among the
    ''' nodes added at this level, or -1 when there are none.
    ''' </summary>
    Private Function LoadTreeView(ByRef ParentNode As TreeNodeCollection, ByVal ParentID As Integer, ByVal pConn As VistaDB.Provider.VistaDBConnection) As Integer

        Dim iReturnImageIndex As Integer = -1, iImageIndex As Integer
        Try
            Dim lodProject As DataTable
            Dim vSQL As String = "SELECT ProjectID, ProjectShortName, ProjectState, IsNodeExpanded "
            vSQL &= " FROM tblProject WHERE ParentProjectID = " & ParentID.ToString
            vSQL &= " ORDER BY NodeIndex "
            '--Return all of the projects with the same ParentProjectID
            Dim vDad As New VistaDB.Provider.VistaDBDataAdapter(vSQL, pConn)
            lodProject = New DataTable
            vDad.Fill(lodProject)

            For Each vRow As DataRow In lodProject.Rows
                Dim objNode As New TreeNode
                ' A node with children takes the highest index its children returned. For example,
                ' children at 1 and 2 give this node 2, and 2 is passed up to its parent.
                iImageIndex = LoadTreeView(objNode.Nodes, CInt(vRow("ProjectID")), pConn)
                objNode.Name = CStr(vRow("ProjectID"))
                objNode.Text = CStr(vRow("ProjectShortName"))
                If iImageIndex <> -1 Then
                    objNode.ImageIndex = iImageIndex
                    objNode.SelectedImageIndex = iImageIndex
                    If iImageIndex > iReturnImageIndex Then
                        iReturnImageIndex = iImageIndex
                    End If
                Else
                    ' A node without children uses the value Fld returns for its ProjectState as
                    ' its image index.
                    objNode.ImageIndex = CInt(Fld(vRow("ProjectState"), "0"))
                    objNode.SelectedImageIndex = CInt(Fld(vRow("ProjectState"), "0"))
                    If CDbl(Fld(vRow("ProjectState"), "0")) > iReturnImageIndex Then
                        iReturnImageIndex = CInt(Fld(vRow("ProjectState"), "0"))
                    End If
                End If
                If Fld(vRow("IsNodeExpanded"), "0") = "0" Then
                    objNode.Collapse()
                Else
                    objNode.Expand()
                End If
                ParentNode.Add(objNode)
            Next
        Catch ex As Exception
            Dim lsStackTrace As String = ""
            Try
                lsStackTrace = ex.StackTrace
            Catch new_ex As Exception
                lsStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error occurred: " & ex.Message & " in CHelper.LoadTreeView" & vbNewLine & "Stack trace:" & lsStackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
        ' Set outside the Try, so after an error the caller still gets the highest index reached
        ' so far.
        LoadTreeView = iReturnImageIndex
    End Function
End Class
