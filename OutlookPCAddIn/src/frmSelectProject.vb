Imports VistaDB.Provider

''' <summary>
''' Results are held in private fields that the caller reads through the properties after ShowDialog
''' returns; only an OK click fills sProjectID, bDeleteItem and sImportanceID.
''' </summary>
Public Class frmSelectProject

    ''' <summary>
    ''' Holds the chosen tree node's Name, which is the ProjectID converted to text by LoadTreeView.
    ''' </summary>
    Private ms_ProjectID As String

    Private mb_Delete As Boolean
    ''' <summary>
    ''' Load reads this once to decide whether the delete checkbox is visible, so it must be set
    ''' before the form is shown.
    ''' </summary>
    Private mb_ShowDelete As Boolean

    ''' <summary>
    ''' Load does not read this value; it is only written by the OK click from the combo's
    ''' SelectedValue.
    ''' </summary>
    Private ms_ImportanceID As String

    ''' <summary>
    ''' The importance table is kept in a field because it stays bound as the combo's DataSource for
    ''' the life of the form.
    ''' </summary>
    Private m_adapter As VistaDBDataAdapter
    Private m_table As DataTable


    Public Property sImportanceID() As String
        Get
            Return ms_ImportanceID
        End Get
        Set(ByVal value As String)
            ms_ImportanceID = value
        End Set
    End Property

    Public Property bShowDelete() As Boolean
        Get
            Return mb_ShowDelete
        End Get
        Set(ByVal value As Boolean)
            mb_ShowDelete = value
        End Set
    End Property

    Public Property sProjectID() As String
        Get
            Return ms_ProjectID
        End Get
        Set(ByVal value As String)
            ms_ProjectID = value
        End Set
    End Property



    Public Property bDeleteItem() As Boolean
        Get
            Return mb_Delete
        End Get
        Set(ByVal value As Boolean)
            mb_Delete = value
        End Set
    End Property

    ''' <summary>
    ''' Runs however the dialog closes (OK, Cancel or the window's close button), so the checkbox
    ''' state is always saved and Load restores it next time.
    ''' </summary>
    Private Sub frmSelectProject_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        My.Settings.SelectProjectDeleteItem = chkDelete.Checked
    End Sub

    Private Sub frmSelectProject_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            ' Even when hidden, the checkbox still gets the saved value, and the OK click copies
            ' it into mb_Delete.
            chkDelete.Visible = mb_ShowDelete

            chkDelete.Checked = My.Settings.SelectProjectDeleteItem

            LoadTree()

            ' Nodes(0) is the "Projects" root; if LoadTree failed before adding it, this throws
            ' into the catch below and the importance list is never filled.
            tvwProject.Nodes(0).EnsureVisible()

            m_adapter = New VistaDBDataAdapter("SELECT ImportanceID, Description FROM tblImportance ORDER BY ImportanceOrder", My.Settings.DefaultConnectionString)

            m_table = New System.Data.DataTable
            m_adapter.Fill(m_table)

            ' Both members are ImportanceID, so the combo shows the ID rather than the Description
            ' column fetched with it.
            cmbImportance.DisplayMember = "ImportanceID"
            cmbImportance.ValueMember = "ImportanceID"
            cmbImportance.DataSource = m_table

        Catch ex As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch exc As Exception
                sStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in frmProjectOverview_Load" & vbNewLine & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    Private Sub LoadTree()
        Try

            ' Clearing first lets btnAddNew reload the tree without duplicating nodes.
            tvwProject.Nodes.Clear()

            Dim iNewNode As New TreeNode
            ' Name "0" marks the root; OK rejects it, and 0 is the ParentProjectID queried for
            ' top-level projects.
            iNewNode.Name = "0"
            iNewNode.Text = "Projects"
            iNewNode.Expand()

            tvwProject.BeginUpdate()

            ' The whole subtree is built under the detached root and then added once, inside
            ' BeginUpdate/EndUpdate.
            LoadTreeView(iNewNode.Nodes, 0)

            tvwProject.Nodes.Add(iNewNode)

            tvwProject.EndUpdate()


        Catch ex As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch exc As Exception
                sStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in SelectProject.LoadTree" & vbNewLine & "Stack trace:" & sStackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Runs one query per level, depth first: if parent 0 returns projects 5 and 9, project 5's
    ''' children are loaded fully before 9 gets its node. An error shows a message and stops only
    ''' the current level's loop; nodes already added stay.
    ''' </summary>
    Private Sub LoadTreeView(ByRef ParentNode As TreeNodeCollection, ByVal ParentID As Integer)

        Try

            Dim adapter As New VistaDBDataAdapter("SELECT ProjectID, ProjectShortName, IsNodeExpanded FROM tblProject WHERE ParentProjectID = " & ParentID.ToString & " ORDER BY NodeIndex", My.Settings.DefaultConnectionString)
            Dim table As New DataTable
            adapter.Fill(table)

            Dim dView As DataView = New DataView(table)
            Dim drvItem As DataRowView
            Dim iNewNode As TreeNode
            For Each drvItem In dView

                iNewNode = New TreeNode
                iNewNode.Name = drvItem.Item("ProjectID")
                iNewNode.Text = drvItem.Item("ProjectShortName")
                ' Any value other than "0" expands the node, so the tree reopens as the database
                ' records.
                If Fld(drvItem("IsNodeExpanded"), "0") = "0" Then
                    iNewNode.Collapse()
                Else
                    iNewNode.Expand()
                End If
                ParentNode.Add(iNewNode)
                ' Recurses after the node is attached, using its ProjectID as the next
                ' ParentProjectID.
                LoadTreeView(iNewNode.Nodes, CInt(drvItem.Item("ProjectID")))
            Next

        Catch ex As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch exc As Exception
                sStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error occurred: " & ex.Message & " in New Project" & vbNewLine & "Stack trace:" & sStackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try

    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Both the no-selection case and the root case keep the dialog open, because DialogResult
        ' is left unset.
        If tvwProject.SelectedNode Is Nothing Then
            MsgBox("Please select a project from the list!", MsgBoxStyle.Information, "SyreZa Project Center")
        Else
            If tvwProject.SelectedNode.Name = "0" Then
                MsgBox("Please select a project from the list.", MsgBoxStyle.Information, "SyreZa Project Center")
            Else
                ms_ProjectID = tvwProject.SelectedNode.Name
                mb_Delete = chkDelete.Checked
                ms_ImportanceID = CStr(cmbImportance.SelectedValue)
                ' Setting DialogResult closes the modal dialog, and the caller then reads the
                ' fields set just above.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    Private Sub btnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNew.Click
        Dim frm As New frmNewProject
        frm.ShowDialog()

        ' After a new project is saved, the whole tree is rebuilt from the database, so the
        ' current selection is lost.
        If frm.DialogResult = Windows.Forms.DialogResult.OK Then
            LoadTree()
        End If
    End Sub
End Class
