''' <summary>
''' Dialog that lets the user pick a destination project for an item now filed under the project
''' given in iSourceProjectID. On load it walks the source project's ParentProjectID chain up to its
''' top value. It then fills the tree with only the current branch (top 0) or the archived branch
''' (any other top, under a root named -1), recursing through tblProject with one query per project.
''' OK walks the selected project's chain and the source's chain again and rejects the choice when
''' their tops differ. Otherwise the selected node's Name becomes sProjectID and the dialog closes
''' with OK, so iSourceProjectID must be set before the form is shown.
''' </summary>
Public Class frmSelectProjectToMove

    ''' <summary>
    ''' Selected project ID as text, copied from the chosen node's Name; it stays empty unless OK
    ''' passes the check.
    ''' </summary>
    Private ms_ProjectID As String = ""
    ''' <summary>
    ''' Project the item is moved from; LoadTree reads it on load to pick the branch, and the OK
    ''' check reads it to compare tops.
    ''' </summary>
    Private mi_SourceProjectID As Integer

    Property iSourceProjectID() As Integer
        Get
            Return mi_SourceProjectID
        End Get
        Set(ByVal pi_SourceProjectID As Integer)
            mi_SourceProjectID = pi_SourceProjectID
        End Set
    End Property

    Public Property sProjectID() As String
        Get
            Return ms_ProjectID
        End Get
        Set(ByVal pProjectID As String)
            ms_ProjectID = pProjectID
        End Set
    End Property

    Private Sub frmSelectProject_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' Pressing F1 on the form opens the help file found beside the executable, at the
            ' topic given by the keyword.
            Me.HelpProvider1.HelpNamespace = Application.StartupPath & "\SyreZaProjectCenter.chm"
            Me.HelpProvider1.SetHelpKeyword(Me, "3100")
            Me.HelpProvider1.SetHelpNavigator(Me, HelpNavigator.TopicId)
            Me.HelpProvider1.SetShowHelp(Me, True)

            'Load the tree of projects 
            Call LoadTree()

            'Make the current project is always in view
            '*********************************************
            Me.tvwProject.Nodes.Item(0).EnsureVisible()
        Catch ex As Exception
            ' Reading the stack trace is guarded separately so the message box can still be shown
            ' if that read itself fails.
            Dim sTrace As String = ""
            Try
                sTrace = ex.StackTrace
            Catch ex1 As Exception
                sTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in SeleclProject.Load" & vbCrLf & _
                    "Stack trace:" & sTrace, MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from scratch, so it can be called again after a project is added; any
    ''' earlier selection is lost because all nodes are cleared.
    ''' </summary>
    Private Sub LoadTree()
        Dim iTopLoop As Integer
        Dim iTopProject As Integer
        Dim bFound As Boolean = True

        Try
            'Find the first parentID
            Using vdConn As New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
            vdConn.Open()

            'Return the first ParentID
            bFound = True
            ' Walk up from the source: each pass replaces the ID with its ParentProjectID, and the
            ' loop ends on the first ID that has no row of its own, which becomes the top. For
            ' example, source 12 with parent 5, whose parent is 0, queries 12, 5 and 0 and ends
            ' with iTopProject = 0.
            iTopLoop = mi_SourceProjectID
            While bFound
                Dim sSQL As String = "SELECT ParentProjectID FROM tblProject WHERE ProjectID = @ProjectID"
                Using da As New VistaDB.Provider.VistaDBDataAdapter(sSQL, vdConn)
                    da.SelectCommand.Parameters.AddWithValue("@ProjectID", iTopLoop)
                    Using dt As New DataTable
                        da.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            iTopLoop = dt.Rows(0)("ParentProjectID")
                        Else
                            bFound = False
                            iTopProject = iTopLoop
                        End If
                    End Using
                End Using
            End While

            'This is what is needed to load- either the Current or archived Projects.
            Dim vwNodes As TreeNodeCollection
            ' A top of 0 shows current projects; any other top value shows the archived branch
            ' rooted at -1, so the user only sees projects on the same side as the source.
            If iTopProject = 0 Then
                'clear tree
                Me.tvwProject.Nodes.Clear()

                'Set top node
                Dim topNode As TreeNode = New TreeNode
                ' The root's Name holds the ParentProjectID its children are loaded under, so
                ' choosing the root itself sends "0" through the OK check.
                topNode.Name = 0
                topNode.Text = "Current Projects"
                topNode.Expand()

                'Add treeview nodes
                Me.tvwProject.BeginUpdate()
                vwNodes = topNode.Nodes
                Call LoadTreeView(vwNodes, 0, vdConn)
                Me.tvwProject.Nodes.Add(topNode)
                Me.tvwProject.EndUpdate()
            Else
                'clear tree
                Me.tvwProject.Nodes.Clear()

                'Set top node
                Dim topNode As TreeNode = New TreeNode
                ' -1 serves both as the root's Name and as the ParentProjectID used to load the
                ' archived children.
                topNode.Name = -1
                topNode.Text = "Archived Projects"
                topNode.Expand()

                'Add treeview nodes
                Me.tvwProject.BeginUpdate()
                vwNodes = topNode.Nodes
                Call LoadTreeView(vwNodes, -1, vdConn)
                Me.tvwProject.Nodes.Add(topNode)
                Me.tvwProject.EndUpdate()
            End If
            vdConn.Close()
            End Using
        Catch ex As Exception
            Dim sTrace As String = ""
            Try
                sTrace = ex.StackTrace
            Catch ex1 As Exception
                sTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error occurred: " & ex.Message & " in SelectProject.LoadTree" & vbCrLf & _
                    "Stack Trace:" & sTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Depth-first: loads the direct children of ParentID ordered by NodeIndex, adds one node per
    ''' row with Name set to its ProjectID, then recurses into that node on the same open
    ''' connection, so n projects cost about n+1 queries. An error is caught at the level where it
    ''' occurs; that level stops, but nodes already added stay and the caller's loop goes on.
    ''' </summary>
    Private Sub LoadTreeView(ByRef ParentNode As TreeNodeCollection, ByVal ParentID As Integer _
                             , ByVal pConn As VistaDB.Provider.VistaDBConnection)
        Try
            'Load the child nodes for the project
            Dim vdAdapter As VistaDB.Provider.VistaDBDataAdapter
            Dim vdRow As DataRow
            Dim vdNode As TreeNode
            Dim vwNodes As TreeNodeCollection
            Dim vdSQL As String
            Dim vdData As DataTable

            'Load all the projects that directly fall under the parent project
            vdSQL = "SELECT ProjectID, ProjectShortName, IsNodeExpanded "
            vdSQL = vdSQL & " FROM tblProject WHERE ParentProjectID = " & ParentID.ToString
            vdSQL = vdSQL & " ORDER BY NodeIndex "
            vdAdapter = New VistaDB.Provider.VistaDBDataAdapter(vdSQL, pConn)
            vdData = New DataTable
            vdAdapter.Fill(vdData)

            'Loop thru and add to treeview
            For Each vdRow In vdData.Rows
                vdNode = New TreeNode
                vdNode.Name = vdRow.Item("ProjectID")
                vdNode.Text = vdRow.Item("ProjectShortName")
                ' Restores each project's saved expanded state: only a value of "0" from Fld keeps
                ' the node collapsed.
                If Fld(vdRow.Item("IsNodeExpanded"), "0") = "0" Then
                    vdNode.Collapse()
                Else
                    vdNode.Expand()
                End If
                ParentNode.Add(vdNode)

                'Call for all children of the this new node
                vwNodes = vdNode.Nodes
                LoadTreeView(vwNodes, vdRow.Item("ProjectID"), pConn)
            Next

        Catch ex As Exception
            Dim sTrace As String = ""
            Try
                sTrace = ex.StackTrace
            Catch ex1 As Exception
                sTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error occurred: " & ex.Message & " in frmSelectProject.LoadTreeView" & vbCrLf & _
                    "Stack trace:" & sTrace, MsgBoxStyle.Information, "SyreZa Project Center")

        End Try
    End Sub

    ''' <summary>
    ''' The designer already gives Cancel_Button DialogResult.Cancel; setting it here and closing
    ''' gives the same outcome.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim bFound As Boolean = False
        Dim iSource As Integer
        Try
            If Me.tvwProject.SelectedNode Is Nothing Then
                MsgBox("You must select a project from the list", MsgBoxStyle.Information, "SyreZa Project Center")
                Return
            End If

            ' The selected node's Name is converted to Integer as the target; iSource comes back
            ' holding the target's top, not the source's.
            Call CheckForArchivedProject(bFound, Me.tvwProject.SelectedNode.Name _
                                         , mi_SourceProjectID, iSource)
            If bFound = True Then
                ' A target top of 0 means the target is a current project, so the source must be
                ' archived; any other top means a move from current to archived.
                If iSource = 0 Then
                    MsgBox("You cannot move this item from an Archived Project to Current Project" _
                           , MsgBoxStyle.Information, "SyreZa Project Center")
                Else
                    MsgBox("You cannot move this item from a Current Project to an Archived Project" _
                           , MsgBoxStyle.Information, "SyreZa Project Center")
                End If
                Return
            End If

            Me.ms_ProjectID = Me.tvwProject.SelectedNode.Name
            ' OK is returned only after the check passes, so whenever the caller sees OK,
            ' sProjectID has been set.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Dim sTrace As String = ""
            Try
                sTrace = ex.StackTrace
            Catch ex1 As Exception
                sTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error occurred: " & ex.Message & " in frmSelectProject.OKButton" & vbCrLf & _
                   "Stack Trace:" & sTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' The tree is reloaded only when the new-project dialog returns OK, so a cancelled add leaves
    ''' the tree and its selection untouched.
    ''' </summary>
    Private Sub btnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNew.Click
        Dim ofrmNewProject As New frmNewProject
        ofrmNewProject.ShowDialog()
        If ofrmNewProject.DialogResult = Windows.Forms.DialogResult.OK Then
            Call LoadTree()
        End If
    End Sub

    Private Sub tvwProject_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvwProject.DoubleClick
        ' Double-clicking a node runs the same validation as pressing OK.
        Me.OK_Button.PerformClick()
    End Sub
    ''' <summary>
    ''' Walks both projects up to their tops with the same loop as LoadTree, sets bFound when the
    ''' tops differ, and returns the target's top in piSource. Example: target 8 under 0 and source
    ''' 12 under 3 under -1 give tops 0 and -1, so bFound is True and piSource is 0.
    ''' </summary>
    Private Sub CheckForArchivedProject(ByRef bFound As Boolean, ByVal piTargetProjectID As Integer, ByVal psProjectID As Integer _
                     , ByRef piSource As Integer)
        Dim bFoundParent As Boolean
        Dim iTopLoop As Integer
        Dim iTargetTop As Integer
        Dim iSourceTop As Integer
        Try
            Dim sSQL As String
            Using vdConn As New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
                vdConn.Open()

                'Return the first ParentID
                bFoundParent = True
                iTopLoop = piTargetProjectID
                While bFoundParent
                    sSQL = "SELECT ParentProjectID FROM tblProject WHERE ProjectID = @ProjectID"
                    Using da As New VistaDB.Provider.VistaDBDataAdapter(sSQL, vdConn)
                        da.SelectCommand.Parameters.AddWithValue("@ProjectID", iTopLoop)
                        Using dt As New DataTable
                            da.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                iTopLoop = dt.Rows(0)("ParentProjectID")
                            Else
                                bFoundParent = False
                                iTargetTop = iTopLoop
                            End If
                        End Using
                    End Using
                End While

                'loop for source folder
                bFoundParent = True
                iTopLoop = psProjectID
                While bFoundParent
                    sSQL = "SELECT ParentProjectID FROM tblProject WHERE ProjectID = @ProjectID"
                    Using da As New VistaDB.Provider.VistaDBDataAdapter(sSQL, vdConn)
                        da.SelectCommand.Parameters.AddWithValue("@ProjectID", iTopLoop)
                        Using dt As New DataTable
                            da.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                iTopLoop = dt.Rows(0)("ParentProjectID")
                            Else
                                bFoundParent = False
                                iSourceTop = iTopLoop
                            End If
                        End Using
                    End Using
                End While
            End Using

            ' Equal tops, including target and source being the same project, leave bFound False,
            ' so the move is allowed.
            bFound = False
            piSource = iTargetTop
            If iSourceTop <> iTargetTop Then
                bFound = True
            End If

        Catch ex As Exception
            Dim sTrace As String = ""
            Try
                sTrace = ex.StackTrace
            Catch ex1 As Exception
                sTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & ex.Message & " in LookuParentNodes" & vbCrLf & _
                   "Stack Trace:" & sTrace, MsgBoxStyle.Information, "SyreZa Project Center")
            bFound = True
        End Try
    End Sub
End Class
