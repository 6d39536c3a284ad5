''' <summary>
''' Dialog that returns the chosen parent project ID through iParentProjectID; the caller must set
''' bArchive before showing it, because Load reads that flag to decide which tree to build.
''' </summary>
Public Class frmArchiveProject

    Private mi_ParentProjectID As Integer
    ''' <summary>
    ''' True shows archived projects under a root whose ID is -1; False shows current projects under
    ''' root 0.
    ''' </summary>
    Private mb_Archive As Boolean

    Public Property bArchive() As Boolean
        Get
            Return mb_Archive
        End Get
        Set(ByVal value As Boolean)
            mb_Archive = value
        End Set
    End Property

    Public Property iParentProjectID() As Integer
        Get
            Return mi_ParentProjectID
        End Get
        Set(ByVal value As Integer)
            mi_ParentProjectID = value
        End Set
    End Property


    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Cancel leaves mi_ParentProjectID unchanged, so callers must check DialogResult before
        ' reading iParentProjectID.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub LoadTree()
        Dim tnRoot, node As TreeNode
        Try
            'Create the root node
            tnRoot = New TreeNode()
            ' The root's Name doubles as a project ID, so choosing the root itself makes OK return
            ' -1 or 0, which files the project at the top level.
            tnRoot.Name = IIf(Me.bArchive = True, "-1", "0")
            tnRoot.Text = IIf(Me.bArchive = True, "Archived Projects", "Current Projects")

            ' BeginUpdate stops repainting while nodes are cleared and rebuilt; EndUpdate below
            ' pairs with it.
            Me.tvwProject.BeginUpdate()

            'Remove any previously loaded nodes
            Me.tvwProject.Nodes.Clear()

            'Fill in the projects and their child projects
            LoadTreeView(tnRoot.Nodes, IIf(bArchive = True, -1, 0))

            'Add the root node to the treeview
            tvwProject.Nodes.Add(tnRoot)

            ' Preselecting the root gives OK a node to read even if the user never clicks the
            ' tree.
            Me.tvwProject.SelectedNode = tnRoot

            Me.tvwProject.EndUpdate()

            'Expand the nodes.
            For Each node In tvwProject.Nodes
                ' ExpandAll recurses, so expanding the single root opens the whole hierarchy.
                node.ExpandAll()
            Next

            tnRoot.EnsureVisible()

        Catch ex As Exception
            Dim sST As String = ""
            Try
                sST = ex.StackTrace
            Catch exc As Exception
                sST = "Unable to get stack trace."
            End Try
            ' Errors are shown rather than rethrown, so the form still opens.
            MsgBox("The following error has occurred: " & vbCrLf & ex.Message & " in ArchiveProject.LoadTree" & vbCrLf & "Stack trace:" & sST, MsgBoxStyle.Information, )
        End Try

    End Sub

    Private Sub frmArchiveProject_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.LoadTree()
    End Sub

    ''' <summary>
    ''' Recursive depth-first load. It queries the direct children of ParentID and adds each one as
    ''' a node named by its ProjectID, then recurses into that node, e.g. root 0 to project 5, then
    ''' a query for ParentProjectID = 5. It runs one query per project and ends only if the parent
    ''' links form no cycle.
    ''' </summary>
    Private Sub LoadTreeView(ByRef ParentNode As TreeNodeCollection, ByVal ParentID As Integer)
        Try
            'Create the Data Adapter to retrieve data from projects.
            Dim oDA As New VistaDB.Provider.VistaDBDataAdapter( _
                "SELECT ProjectID, ProjectShortName FROM tblProject WHERE ParentProjectID = @ParentID", _
                My.Settings.DefaultConnectionString)
            ' The ID is bound as a parameter rather than spliced into the SQL text.
            oDA.SelectCommand.Parameters.AddWithValue("@ParentID", ParentID)

            'Create a place to put the results.
            Dim dtProject As New DataTable
            'Get the results.
            oDA.Fill(dtProject)

            'Create a dataview over the results.
            Dim dvFolder As New DataView(dtProject)

            'Loop through the datatable.
            Dim project As DataRowView
            For Each project In dvFolder
                'Add each matching project to the node.
                Dim prjNode As New TreeNode
                ' Name holds the ID as text; OK_Button_Click converts it back with CInt.
                prjNode.Name = CStr(project("ProjectID"))
                prjNode.Text = CStr(project("ProjectShortName"))

                'Add the node to the parent node collection.
                ParentNode.Add(prjNode)

                'Now call this function again, since this node might 
                'have children.
                LoadTreeView(prjNode.Nodes, CInt(project("ProjectID")))
            Next
            Return

        Catch ex As Exception
            Dim sST As String = ""
            Try
                sST = ex.StackTrace
            Catch exc As Exception
                sST = "Unable to get stack trace."
            End Try
            MsgBox("The following error occurred: " & ex.Message & " in New Project" & vbCrLf & _
                   "Stack Trace:" & sST, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the new-project dialog in the same current or archived mode. On OK the whole tree is
    ''' rebuilt so the new project appears, which also resets the selection to the root.
    ''' </summary>
    Private Sub btnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNew.Click
        Dim frmNP As New frmNewProject
        frmNP.bLoadArchivedOnly = Me.bArchive
        frmNP.ShowDialog()
        If frmNP.DialogResult = Windows.Forms.DialogResult.OK Then
            Me.LoadTree()
        End If
    End Sub

    ''' <summary>
    ''' Stores the selected node's ID and closes with OK; if the conversion fails, the error is
    ''' shown and the dialog stays open.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            mi_ParentProjectID = CInt(tvwProject.SelectedNode.Name)
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Dim sST As String = ""
            Try
                sST = ex.StackTrace
            Catch exc As Exception
                sST = "Unable to get stack trace."
            End Try
            MsgBox("The following error occurred: " & ex.Message & " in ArchiveProject.OKButton" & vbCrLf & _
            "Stack Trace:" & sST, MsgBoxStyle.Information, "MissingLink Project Center")

        End Try
    End Sub

End Class
