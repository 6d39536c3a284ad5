Imports System.Windows.Forms
Imports OutlookPCAddIn.ModHelper


''' <summary>
''' Lets the user choose which projects' appointments to list, builds a VistaDB query from that
''' choice and opens the result in a separate report viewer. On load, LoadTree fills the project
''' tree from tblProject by walking the hierarchy through the recursive LoadTreeView on one open
''' connection. The two top radio buttons switch between the status group and the tree.
''' Print_Button_Click reads whichever of the two is enabled, turning checked tree nodes into an OR
''' list through GetTreeNodes. The date combo picks whether StartTime or EndTime is compared with
''' the picker range.
''' </summary>
Public Class frmRptProjectApptListing

  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    Me.Close()
  End Sub

  ''' <summary>
  ''' Acts only when All Projects becomes checked, so radSelectProject_CheckedChanged handles the
  ''' opposite state.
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
  ''' Walks the subtree depth first and returns one "P.ProjectID = &lt;node name&gt; OR " clause for
  ''' each checked descendant. The node passed in is never tested itself, so the root "0" node never
  ''' contributes. For example, checked children 5 and 12 give "P.ProjectID = 5 OR P.ProjectID = 12
  ''' OR ".
  ''' </summary>
  Private Function GetTreeNodes(ByVal pNode As Windows.Forms.TreeNode) As String

    Dim lsList As String = ""

    For Each lNode As Windows.Forms.TreeNode In pNode.Nodes

      If lNode.Checked = True Then
        lsList &= "P.ProjectID = " & lNode.Name & " OR "
      End If

      ' Recursion runs whether or not this node is checked, so checked grandchildren under an
      ' unchecked parent are still included.
      lsList &= GetTreeNodes(lNode)

    Next

    Return lsList

  End Function

  Private Sub Print_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Print_Button.Click
    Dim lSQL As String = ""
    Try

      Me.Cursor = Cursors.WaitCursor
      Dim report As New OutlookPCAddIn.rptProjectApptListing

      lSQL = "SELECT P.ProjectID, P.ProjectShortName as ProjectDesc, AppointmentSummary, StartTime, EndTime"
      lSQL &= " FROM tblProject P JOIN tblAppointment T on P.ProjectID = T.ProjectID "


      If Me.radAllProjects.Checked = True Then
        If Me.radActive.Checked = True Then
          lSQL &= " WHERE P.IsActive = 1 "
        ElseIf Me.radInactive.Checked = True Then
          lSQL &= " WHERE P.IsActive = 0 "
        Else
          lSQL &= " WHERE 1=1 "
        End If
      Else

        lSQL &= " WHERE ("
        Dim lsNodes As String = GetTreeNodes(tvwProject.Nodes(0))

        ' Removes the trailing " OR " (four characters) left by GetTreeNodes before the bracket is
        ' closed. With no checked node the condition matches no project.
        If lsNodes <> "" Then
          lSQL &= Mid(lsNodes, 1, Len(lsNodes) - 4)
        Else
          lSQL &= "1 = 0"
        End If
        lSQL &= ")"
      End If

      ' Index 0 is "Start Date", so any other selection filters on EndTime.
      If Me.cmbDate.SelectedIndex = 0 Then
        lSQL &= " AND StartTime >= @FromDate AND StartTime < @ToDate "
      Else
        lSQL &= " AND EndTime >= @FromDate AND EndTime < @ToDate "
      End If

      lSQL &= " ORDER BY P.ProjectShortName "

      Dim da1 As New VistaDB.Provider.VistaDBDataAdapter(lSQL, My.Settings.DefaultConnectionString)

      da1.SelectCommand.Parameters.AddWithValue("@FromDate", Format(dtpStartDate.Value, "yyyy-MM-dd"))
      ' The upper bound is midnight after the end date and is excluded, so picking the same day
      ' in both pickers covers that whole day.
      da1.SelectCommand.Parameters.AddWithValue("@ToDate", Format(dtpEndDate.Value.AddDays(1), "yyyy-MM-dd"))

      Dim dt1 As New DataTable

      da1.Fill(dt1)
      report.DataSource = dt1

      ' The report must be run before its Document is handed to the viewer.
      report.Run()

      Dim NewForm As New frmReportViewer

      NewForm.Viewer1.Document = report.Document
      NewForm.WindowState = FormWindowState.Maximized
      Me.Cursor = Cursors.Default

      NewForm.Text = "Project Appointment Listing Report"
      ' Show is non-modal, so this dialog stays open for further reports.
      NewForm.Show()

    Catch ex As Exception
      Me.Cursor = Cursors.Default
      Dim ls As String = ""
      Try
        ls = ex.StackTrace
      Catch exp As Exception
        ls = "Unable to get stack trace."
      End Try

      MsgBox("The following error occurred: " & ex.Message & " in ProjectApptListing.Print " & vbCrLf & "Stack Trace:" & ls, MsgBoxStyle.Information, "SyreZa Project Center")
    End Try

  End Sub


  Private Sub frmProjectListingReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    Me.LoadTree(My.Settings.DefaultConnectionString, tvwProject)
    ' ExpandAll overrides the collapse or expand state that LoadTreeView set on each node from
    ' IsNodeExpanded.
    tvwProject.ExpandAll()
    ' Defaults to filtering on StartTime, with both pickers set to today.
    Me.cmbDate.SelectedIndex = 0
    Me.dtpStartDate.Value = Now()
    Me.dtpEndDate.Value = Now()

  End Sub

  Public Sub LoadTree(ByVal psConn As String, ByRef pTreeView As Windows.Forms.TreeView)

    Try
      Dim ParentNode As Windows.Forms.TreeNode
      Dim pConn As New VistaDB.Provider.VistaDBConnection(psConn)
      pConn.Open()

      ' Clearing first lets LoadTree be called again without duplicating nodes.
      pTreeView.Nodes.Clear()

      ParentNode = New Windows.Forms.TreeNode

      ParentNode.Name = "0"
      ParentNode.Text = "Current Projects"
      ParentNode.ImageIndex = 0
      ParentNode.SelectedImageIndex = 0

      pTreeView.BeginUpdate()

      ' Children are built under the detached root while redraw is suspended, and the root is
      ' attached only afterwards.
      LoadTreeView(ParentNode.Nodes, 0, pConn)
      pTreeView.Nodes.Add(ParentNode)

      pTreeView.EndUpdate()
      pConn.Close()

      ParentNode.EnsureVisible()

    Catch ex As Exception
      Dim ls As String = ""
      Try
        ls = ex.StackTrace
      Catch exp As Exception
        ls = "Unable to get stack trace."
      End Try

      MsgBox("The following error occurred: " & ex.Message & " in CHelper.LoadTree" & vbCrLf & "Stack Trace:" & ls, MsgBoxStyle.Information, "SyreZa Project Center")
    End Try

  End Sub

  ''' <summary>
  ''' Adds every project whose ParentProjectID equals ParentID, recursing into each one. It returns
  ''' the highest image index among the added nodes, or -1 when there are none. A node with children
  ''' takes that returned value as its image, and a leaf uses ProjectState. For example, leaf
  ''' children with states 1 and 3 give their parent image 3.
  ''' </summary>
  Private Function LoadTreeView(ByRef ParentNode As Windows.Forms.TreeNodeCollection, ByVal ParentID As Integer, ByVal pConn As VistaDB.Provider.VistaDBConnection) As Integer
    Dim lImage As Integer, lColl As Integer = -1

    Try

      Dim sSQL As String

      sSQL = "SELECT ProjectID, ProjectShortName, ProjectState, IsNodeExpanded "
      sSQL &= " FROM tblProject WHERE ParentProjectID = " & ParentID.ToString
      sSQL &= " ORDER BY NodeIndex "

      Dim da As New VistaDB.Provider.VistaDBDataAdapter(sSQL, pConn)
      Dim dt As New DataTable
      da.Fill(dt)


      For Each dr As DataRow In dt.Rows

        Dim pNode As New Windows.Forms.TreeNode
        ' The subtree is loaded before this node's image is set because the image depends on what
        ' the recursion returns.
        lImage = LoadTreeView(pNode.Nodes, dr("ProjectID"), pConn)
        pNode.Name = dr("ProjectID")
        pNode.Text = dr("ProjectShortName")

        If lImage <> -1 Then
          pNode.ImageIndex = lImage
          pNode.SelectedImageIndex = lImage
          If lImage > lColl Then lColl = lImage
        Else
          pNode.ImageIndex = Fld(dr("ProjectState"), "0")
          pNode.SelectedImageIndex = Fld(dr("ProjectState"), "0")
          If Fld(dr("ProjectState"), "0") > lColl Then lColl = Fld(dr("ProjectState"), "0")
        End If

        If Fld(dr("IsNodeExpanded"), "0") = "0" Then
          pNode.Collapse()
        Else
          pNode.Expand()
        End If
        ParentNode.Add(pNode)

      Next

    Catch ex As Exception
      Dim ls As String = ""
      Try
        ls = ex.StackTrace
      Catch exp As Exception
        ls = "Unable to get stack trace."
      End Try

      MsgBox("The following error occurred: " & ex.Message & " in CHelper.LoadTreeView" & vbCrLf & "Stack Trace:" & ls, MsgBoxStyle.Information, "SyreZa Project Center")

    End Try

    ' If a query fails, the error is shown and the highest value gathered so far is still
    ' returned.
    Return lColl

  End Function

End Class
