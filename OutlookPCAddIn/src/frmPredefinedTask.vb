Public Class frmPredefinedTask

#Region "Private variables and Properties"

	Private ms_TaskSubject As String
	Private ms_TaskDetail As String
	''' <summary>
	''' Dirty flag read by FormClosing; only the two text box handlers set it, and Load and btnSave
	''' clear it.
	''' </summary>
	Private mb_DataChanged As Boolean = False
	Private mi_ParentID As Integer
	Private m_TaskList As DataTable

	''' <summary>
	''' These four properties must be set before the form loads, because Load copies them into the
	''' controls once; SaveChanges writes edits back into the same fields.
	''' </summary>
	Public Property iParentID() As Integer
		Get
			Return mi_ParentID
		End Get
		Set(ByVal Value As Integer)
			mi_ParentID = Value
		End Set
	End Property

	''' <summary>
	''' Expected to hold the TaskSubject and DetailID columns that Load binds the combo to.
	''' </summary>
	Public Property TaskList() As DataTable
		Get
			Return m_TaskList
		End Get
		Set(ByVal Value As DataTable)
			m_TaskList = Value
		End Set
	End Property

	Public Property sTaskSubject() As String
		Get
			Return ms_TaskSubject
		End Get
		Set(ByVal Value As String)
			ms_TaskSubject = Value
		End Set
	End Property

	Public Property sTaskDetail() As String
		Get
			Return ms_TaskDetail
		End Get
		Set(ByVal Value As String)
			ms_TaskDetail = Value
		End Set
	End Property

#End Region

#Region "Procedures and Functions"

#End Region

#Region "Control Events"

	Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
		Me.DialogResult = Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub

	Private Sub SaveChanges()
		ms_TaskSubject = Me.txtTaskSubject.Text
		ms_TaskDetail = Me.txtTaskDetail.Text
		' With no row selected SelectedValue is Nothing, and CInt(Nothing) gives 0.
		mi_ParentID = CInt(Me.cmbTaskList.SelectedValue)

	End Sub

	Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
		SaveChanges()
		' Cleared after saving so FormClosing, raised by the Close below, skips the save prompt.
		mb_DataChanged = False
		Me.DialogResult = Windows.Forms.DialogResult.OK
		Me.Close()
	End Sub

#End Region

#Region "Form Events"

	Private Sub frmPredefinedTask_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		If (mb_DataChanged) Then
			' OkCancel (1) plus AbortRetryIgnore (2) makes 3, the YesNoCancel button set, which is
			' why the cases test Yes, No and Cancel.
			Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, "MissingLink Project Center")
				Case MsgBoxResult.Yes
					SaveChanges()
				Case MsgBoxResult.No

				Case MsgBoxResult.Cancel
					' Keeps the form open with its edits; No closes without copying them.
					e.Cancel = True
				Case Else

			End Select
		End If
	End Sub

	Private Sub frmPredefinedTask_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

		txtTaskSubject.Text = ms_TaskSubject
		txtTaskDetail.Text = ms_TaskDetail
		cmbTaskList.DataSource = m_TaskList
		
		cmbTaskList.DisplayMember = "TaskSubject"
		cmbTaskList.ValueMember = "DetailID"
		cmbTaskList.SelectedValue = mi_ParentID
	
		' Filling the text boxes above raised TextChanged and set the flag, so it is reset to show
		' the form unchanged.
		mb_DataChanged = False
	End Sub

	Private Sub txtTaskSubject_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTaskSubject.TextChanged
		mb_DataChanged = True
	End Sub

	Private Sub txtTaskDetail_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTaskDetail.TextChanged
		mb_DataChanged = True
	End Sub

#End Region


End Class
