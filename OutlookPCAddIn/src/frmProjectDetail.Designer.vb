<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProjectDetail
    Inherits ObroVik.OL.ADXOlForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()
        Catch ex As Exception
            MsgBox("The following error has occurred: " & ex.Message & " in frmProjectDetail.Dispose", MsgBoxStyle.Information, "SyreZa Project Center")
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ExplorerBarGroup1 As Janus.Windows.ExplorerBar.ExplorerBarGroup = New Janus.Windows.ExplorerBar.ExplorerBarGroup
        Me.ExplorerBarContainerControl1 = New Janus.Windows.ExplorerBar.ExplorerBarContainerControl
        Me.lblSubTask = New System.Windows.Forms.Label
        Me.cmbSubTask = New System.Windows.Forms.ComboBox
        Me.btnRemoveitem = New System.Windows.Forms.Button
        Me.btnAddItem = New System.Windows.Forms.Button
        Me.lstSelectedTags = New System.Windows.Forms.ListBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.lstAvailableTags = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkAdd = New System.Windows.Forms.CheckBox
        Me.btnSelectProject = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmbImportance = New System.Windows.Forms.ComboBox
        Me.txtLongFileDesc = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtProject = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.ExplorerBar1 = New Janus.Windows.ExplorerBar.ExplorerBar
        Me.ExplorerBarContainerControl1.SuspendLayout()
        CType(Me.ExplorerBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ExplorerBar1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ExplorerBarContainerControl1
        '
        Me.ExplorerBarContainerControl1.BackColor = System.Drawing.SystemColors.Window
        Me.ExplorerBarContainerControl1.Controls.Add(Me.lblSubTask)
        Me.ExplorerBarContainerControl1.Controls.Add(Me.cmbSubTask)
        Me.ExplorerBarContainerControl1.Controls.Add(Me.btnRemoveitem)
        Me.ExplorerBarContainerControl1.Controls.Add(Me.btnAddItem)
        Me.ExplorerBarContainerControl1.Controls.Add(Me.lstSelectedTags)
        Me.ExplorerBarContainerControl1.Controls.Add(Me.Label3)
        Me.ExplorerBarContainerControl1.Controls.Add(Me.lstAvailableTags)
        Me.ExplorerBarContainerControl1.Controls.Add(Me.Label1)
        Me.ExplorerBarContainerControl1.Controls.Add(Me.chkAdd)
        Me.ExplorerBarContainerControl1.Controls.Add(Me.btnSelectProject)
        Me.ExplorerBarContainerControl1.Controls.Add(Me.Label5)
        Me.ExplorerBarContainerControl1.Controls.Add(Me.cmbImportance)
        Me.ExplorerBarContainerControl1.Controls.Add(Me.txtLongFileDesc)
        Me.ExplorerBarContainerControl1.Controls.Add(Me.Label2)
        Me.ExplorerBarContainerControl1.Controls.Add(Me.txtProject)
        Me.ExplorerBarContainerControl1.Controls.Add(Me.Label9)
        Me.ExplorerBarContainerControl1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ExplorerBarContainerControl1.Location = New System.Drawing.Point(7, 31)
        Me.ExplorerBarContainerControl1.Name = "ExplorerBarContainerControl1"
        Me.ExplorerBarContainerControl1.Size = New System.Drawing.Size(799, 189)
        Me.ExplorerBarContainerControl1.TabIndex = 0
        '
        'lblSubTask
        '
        Me.lblSubTask.AutoSize = True
        Me.lblSubTask.BackColor = System.Drawing.Color.Transparent
        Me.lblSubTask.Location = New System.Drawing.Point(16, 155)
        Me.lblSubTask.Name = "lblSubTask"
        Me.lblSubTask.Size = New System.Drawing.Size(66, 13)
        Me.lblSubTask.TabIndex = 8
        Me.lblSubTask.Text = "Sub-task of:"
        Me.lblSubTask.Visible = False
        '
        'cmbSubTask
        '
        Me.cmbSubTask.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubTask.FormattingEnabled = True
        Me.cmbSubTask.Location = New System.Drawing.Point(88, 152)
        Me.cmbSubTask.Name = "cmbSubTask"
        Me.cmbSubTask.Size = New System.Drawing.Size(362, 21)
        Me.cmbSubTask.TabIndex = 9
        Me.cmbSubTask.Visible = False
        '
        'btnRemoveitem
        '
        Me.btnRemoveitem.Location = New System.Drawing.Point(605, 106)
        Me.btnRemoveitem.Name = "btnRemoveitem"
        Me.btnRemoveitem.Size = New System.Drawing.Size(37, 23)
        Me.btnRemoveitem.TabIndex = 13
        Me.btnRemoveitem.Text = "<<"
        Me.btnRemoveitem.UseVisualStyleBackColor = True
        '
        'btnAddItem
        '
        Me.btnAddItem.Location = New System.Drawing.Point(605, 77)
        Me.btnAddItem.Name = "btnAddItem"
        Me.btnAddItem.Size = New System.Drawing.Size(37, 23)
        Me.btnAddItem.TabIndex = 12
        Me.btnAddItem.Text = ">>"
        Me.btnAddItem.UseVisualStyleBackColor = True
        '
        'lstSelectedTags
        '
        Me.lstSelectedTags.FormattingEnabled = True
        Me.lstSelectedTags.Location = New System.Drawing.Point(657, 31)
        Me.lstSelectedTags.Name = "lstSelectedTags"
        Me.lstSelectedTags.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstSelectedTags.Size = New System.Drawing.Size(120, 134)
        Me.lstSelectedTags.TabIndex = 15
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(654, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Selected Tags"
        '
        'lstAvailableTags
        '
        Me.lstAvailableTags.FormattingEnabled = True
        Me.lstAvailableTags.Location = New System.Drawing.Point(468, 31)
        Me.lstAvailableTags.Name = "lstAvailableTags"
        Me.lstAvailableTags.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstAvailableTags.Size = New System.Drawing.Size(120, 134)
        Me.lstAvailableTags.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(465, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Available Tags"
        '
        'chkAdd
        '
        Me.chkAdd.AutoSize = True
        Me.chkAdd.BackColor = System.Drawing.Color.Transparent
        Me.chkAdd.Location = New System.Drawing.Point(88, 10)
        Me.chkAdd.Name = "chkAdd"
        Me.chkAdd.Size = New System.Drawing.Size(180, 17)
        Me.chkAdd.TabIndex = 0
        Me.chkAdd.Text = "Add to SyreZaProjectCenter"
        Me.chkAdd.UseVisualStyleBackColor = False
        '
        'btnSelectProject
        '
        Me.btnSelectProject.Location = New System.Drawing.Point(364, 31)
        Me.btnSelectProject.Name = "btnSelectProject"
        Me.btnSelectProject.Size = New System.Drawing.Size(86, 23)
        Me.btnSelectProject.TabIndex = 3
        Me.btnSelectProject.Text = "Select Project"
        Me.btnSelectProject.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(16, 128)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(66, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Importance:"
        '
        'cmbImportance
        '
        Me.cmbImportance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbImportance.FormattingEnabled = True
        Me.cmbImportance.Location = New System.Drawing.Point(88, 125)
        Me.cmbImportance.Name = "cmbImportance"
        Me.cmbImportance.Size = New System.Drawing.Size(110, 21)
        Me.cmbImportance.TabIndex = 7
        '
        'txtLongFileDesc
        '
        Me.txtLongFileDesc.Location = New System.Drawing.Point(88, 60)
        Me.txtLongFileDesc.MaxLength = 500
        Me.txtLongFileDesc.Multiline = True
        Me.txtLongFileDesc.Name = "txtLongFileDesc"
        Me.txtLongFileDesc.Size = New System.Drawing.Size(362, 59)
        Me.txtLongFileDesc.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(16, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Notes:"
        '
        'txtProject
        '
        Me.txtProject.Location = New System.Drawing.Point(88, 33)
        Me.txtProject.Name = "txtProject"
        Me.txtProject.ReadOnly = True
        Me.txtProject.Size = New System.Drawing.Size(258, 21)
        Me.txtProject.TabIndex = 2
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(16, 36)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(45, 13)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Project:"
        '
        'ExplorerBar1
        '
        Me.ExplorerBar1.BorderStyle = Janus.Windows.ExplorerBar.BorderStyle.None
        Me.ExplorerBar1.Controls.Add(Me.ExplorerBarContainerControl1)
        Me.ExplorerBar1.Dock = System.Windows.Forms.DockStyle.Fill
        ExplorerBarGroup1.Container = True
        ExplorerBarGroup1.ContainerControl = Me.ExplorerBarContainerControl1
        ExplorerBarGroup1.ContainerHeight = 190
        ExplorerBarGroup1.Key = "Group1"
        ExplorerBarGroup1.Text = "SyreZa Project Management"
        Me.ExplorerBar1.Groups.AddRange(New Janus.Windows.ExplorerBar.ExplorerBarGroup() {ExplorerBarGroup1})
        Me.ExplorerBar1.Location = New System.Drawing.Point(0, 0)
        Me.ExplorerBar1.Name = "ExplorerBar1"
        Me.ExplorerBar1.Size = New System.Drawing.Size(813, 227)
        Me.ExplorerBar1.TabIndex = 34
        Me.ExplorerBar1.Text = "ExplorerBar1"
        '
        'frmProjectDetail
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(813, 227)
        Me.Controls.Add(Me.ExplorerBar1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Name = "frmProjectDetail"
        Me.Text = "frmProjectDetail"
        Me.ExplorerBarContainerControl1.ResumeLayout(False)
        Me.ExplorerBarContainerControl1.PerformLayout()
        CType(Me.ExplorerBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ExplorerBar1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ExplorerBar1 As Janus.Windows.ExplorerBar.ExplorerBar
    Friend WithEvents ExplorerBarContainerControl1 As Janus.Windows.ExplorerBar.ExplorerBarContainerControl
    Friend WithEvents btnRemoveitem As System.Windows.Forms.Button
    Friend WithEvents btnAddItem As System.Windows.Forms.Button
    Friend WithEvents lstSelectedTags As System.Windows.Forms.ListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lstAvailableTags As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkAdd As System.Windows.Forms.CheckBox
    Friend WithEvents btnSelectProject As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbImportance As System.Windows.Forms.ComboBox
    Friend WithEvents txtLongFileDesc As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtProject As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblSubTask As System.Windows.Forms.Label
    Friend WithEvents cmbSubTask As System.Windows.Forms.ComboBox
End Class
