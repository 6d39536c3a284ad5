Imports VistaDB
Imports VistaDB.Provider

''' <summary>
''' Collects a predefined-task choice, an existing task of one project, a before/after position and
''' an importance level, and hands them back through properties. The caller sets iProjectID before
''' showing the form, because the Load handler uses it to fetch that project's tasks. Load fills all
''' the lists from three queries over one connection. On OK the selections are copied into the
''' backing fields and DialogResult becomes OK. The caller should read the properties only after
''' ShowDialog returns OK, since Close leaves them unchanged.
''' </summary>
Public Class frmLoadTasks

    Private mi_ProjectID As Integer, mb_Before As Boolean, mi_TaskID As Integer, mi_PredefinedTaskID As Integer
    Private ms_ImportanceID As String

    Public Property sImportanceID() As String
        Get
            Return ms_ImportanceID
        End Get
        Set(ByVal value As String)
            ms_ImportanceID = value
        End Set
    End Property

    ''' <summary>
    ''' Input, not output: it must be set before the form loads, or the task query runs with 0.
    ''' </summary>
    Public Property iProjectID() As Integer
        Get
            Return mi_ProjectID
        End Get
        Set(ByVal value As Integer)
            mi_ProjectID = value
        End Set
    End Property


    Public Property bBefore() As Boolean
        Get
            Return mb_Before
        End Get
        Set(ByVal value As Boolean)
            mb_Before = value
        End Set
    End Property


    Public Property iTaskID() As Integer
        Get
            Return mi_TaskID
        End Get
        Set(ByVal value As Integer)
            mi_TaskID = value
        End Set
    End Property

    Public Property iPredefinedTaskID() As Integer
        Get
            Return mi_PredefinedTaskID
        End Get
        Set(ByVal value As Integer)
            mi_PredefinedTaskID = value
        End Set
    End Property

    ''' <summary>
    ''' The result properties keep their prior values, so the caller must check DialogResult before
    ''' using them.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Index 0 is the first designer item, "Before", so it gives True and "After" gives False.
        mb_Before = IIf(cmbLocation.SelectedIndex = 0, True, False)
        ' SelectedValue is an Object converted implicitly; if nothing is selected it is Nothing,
        ' which becomes 0 here and Nothing for the string field below.
        mi_PredefinedTaskID = cmbTaskList.SelectedValue
        mi_TaskID = cmbTasks.SelectedValue
        ms_ImportanceID = cmbImportance.SelectedValue

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub frmLoadTasks_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim _dtImportance As DataTable, _SQL As String = ""
        Try
            Dim _dtTaskList As DataTable, _dtTasks As DataTable
            ' The filled DataTables are in-memory copies, so the combo boxes stay bound after the
            ' connection is disposed at End Using.
            Using _Connection As New VistaDBConnection(My.Settings.DefaultConnectionString)
                _Connection.Open()


                _SQL = "SELECT PredefinedTaskID, PredefinedDescription FROM tblPredefinedTasks"
                Using _DA As New VistaDBDataAdapter(_SQL, _Connection)
                    _dtTaskList = New DataTable()
                    _DA.Fill(_dtTaskList)
                End Using

                ' Display and value columns are set before DataSource so that SelectedValue
                ' returns the ID column and not the row.
                Me.cmbTaskList.DisplayMember = "PredefinedDescription"
                Me.cmbTaskList.ValueMember = "PredefinedTaskID"
                Me.cmbTaskList.DataSource = _dtTaskList
                Me.cmbTaskList.Refresh()

                _SQL = "SELECT TaskID, TaskSummary FROM tblTask WHERE ProjectID = @ProjectID"
                Using _DA As New VistaDBDataAdapter(_SQL, _Connection)
                    _DA.SelectCommand.Parameters.AddWithValue("@ProjectID", mi_ProjectID)
                    _dtTasks = New DataTable()
                    _DA.Fill(_dtTasks)
                End Using

                Me.cmbTasks.DisplayMember = "TaskSummary"
                Me.cmbTasks.ValueMember = "TaskID"
                Me.cmbTasks.DataSource = _dtTasks
                Me.cmbTasks.Refresh()

                ' Ordering by ImportanceOrder decides which level sits at index 0 and becomes the
                ' default below.
                _SQL = "SELECT ImportanceID, Description FROM tblImportance ORDER BY ImportanceOrder"
                Using _DA As New VistaDBDataAdapter(_SQL, _Connection)
                    _dtImportance = New DataTable()
                    _DA.Fill(_dtImportance)
                End Using

                Me.cmbImportance.DisplayMember = "Description"
                Me.cmbImportance.ValueMember = "ImportanceID"
                Me.cmbImportance.DataSource = _dtImportance
                Me.cmbImportance.Refresh()
            End Using
            ' Setting SelectedIndex to 0 on an empty bound list throws, so an empty table lands in
            ' the Catch below.
            Me.cmbLocation.SelectedIndex = 0
            Me.cmbTaskList.SelectedIndex = 0
            Me.cmbTaskList.SelectedIndex = 0
            Me.cmbImportance.SelectedIndex = 0

        Catch ex As Exception
            Dim strStackTrace As String = ""
            Try
                strStackTrace = ex.StackTrace
            Catch ex2 As Exception
                strStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & vbCrLf & "Stack Trace:" & strStackTrace, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "SyreZa Project Center")
            ' The dialog stays open with whatever lists loaded before the failure.
            Return
        End Try


    End Sub
End Class
