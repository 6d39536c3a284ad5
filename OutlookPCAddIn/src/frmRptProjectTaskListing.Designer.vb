<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRptProjectTaskListing
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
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
        Me.tvwProject = New System.Windows.Forms.TreeView
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.radBoth = New System.Windows.Forms.RadioButton
        Me.radInactive = New System.Windows.Forms.RadioButton
        Me.radActive = New System.Windows.Forms.RadioButton
        Me.radSelectProject = New System.Windows.Forms.RadioButton
        Me.radAllProjects = New System.Windows.Forms.RadioButton
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Print_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.radAllTasks = New System.Windows.Forms.RadioButton
        Me.radUncompletedTasks = New System.Windows.Forms.RadioButton
        Me.radCompletedTasks = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbSortOrder = New System.Windows.Forms.ComboBox
        Me.cmbSort = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbShowDetails = New System.Windows.Forms.ComboBox
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvwProject
        '
        Me.tvwProject.CheckBoxes = True
        Me.tvwProject.Location = New System.Drawing.Point(181, 132)
        Me.tvwProject.Name = "tvwProject"
        Me.tvwProject.Size = New System.Drawing.Size(248, 175)
        Me.tvwProject.TabIndex = 13
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radBoth)
        Me.GroupBox1.Controls.Add(Me.radInactive)
        Me.GroupBox1.Controls.Add(Me.radActive)
        Me.GroupBox1.Location = New System.Drawing.Point(181, 25)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(248, 100)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        '
        'radBoth
        '
        Me.radBoth.AutoSize = True
        Me.radBoth.Location = New System.Drawing.Point(40, 65)
        Me.radBoth.Name = "radBoth"
        Me.radBoth.Size = New System.Drawing.Size(149, 17)
        Me.radBoth.TabIndex = 9
        Me.radBoth.Text = "Active && Inactive projects"
        Me.radBoth.UseVisualStyleBackColor = True
        '
        'radInactive
        '
        Me.radInactive.AutoSize = True
        Me.radInactive.Location = New System.Drawing.Point(39, 42)
        Me.radInactive.Name = "radInactive"
        Me.radInactive.Size = New System.Drawing.Size(132, 17)
        Me.radInactive.TabIndex = 8
        Me.radInactive.Text = "InActive Projects Only"
        Me.radInactive.UseVisualStyleBackColor = True
        '
        'radActive
        '
        Me.radActive.AutoSize = True
        Me.radActive.Checked = True
        Me.radActive.Location = New System.Drawing.Point(40, 21)
        Me.radActive.Name = "radActive"
        Me.radActive.Size = New System.Drawing.Size(122, 17)
        Me.radActive.TabIndex = 7
        Me.radActive.TabStop = True
        Me.radActive.Text = "Active Projects Only"
        Me.radActive.UseVisualStyleBackColor = True
        '
        'radSelectProject
        '
        Me.radSelectProject.AutoSize = True
        Me.radSelectProject.Location = New System.Drawing.Point(55, 132)
        Me.radSelectProject.Name = "radSelectProject"
        Me.radSelectProject.Size = New System.Drawing.Size(96, 17)
        Me.radSelectProject.TabIndex = 11
        Me.radSelectProject.Text = "Select Projects"
        Me.radSelectProject.UseVisualStyleBackColor = True
        '
        'radAllProjects
        '
        Me.radAllProjects.AutoSize = True
        Me.radAllProjects.Checked = True
        Me.radAllProjects.Location = New System.Drawing.Point(55, 34)
        Me.radAllProjects.Name = "radAllProjects"
        Me.radAllProjects.Size = New System.Drawing.Size(78, 17)
        Me.radAllProjects.TabIndex = 10
        Me.radAllProjects.TabStop = True
        Me.radAllProjects.Text = "All Projects"
        Me.radAllProjects.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Print_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(283, 475)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 9
        '
        'Print_Button
        '
        Me.Print_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Print_Button.Location = New System.Drawing.Point(3, 3)
        Me.Print_Button.Name = "Print_Button"
        Me.Print_Button.Size = New System.Drawing.Size(67, 23)
        Me.Print_Button.TabIndex = 0
        Me.Print_Button.Text = "&Print"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "&Close"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.radAllTasks)
        Me.GroupBox2.Controls.Add(Me.radUncompletedTasks)
        Me.GroupBox2.Controls.Add(Me.radCompletedTasks)
        Me.GroupBox2.Location = New System.Drawing.Point(181, 313)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(248, 100)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        '
        'radAllTasks
        '
        Me.radAllTasks.AutoSize = True
        Me.radAllTasks.Location = New System.Drawing.Point(40, 65)
        Me.radAllTasks.Name = "radAllTasks"
        Me.radAllTasks.Size = New System.Drawing.Size(166, 17)
        Me.radAllTasks.TabIndex = 9
        Me.radAllTasks.Text = "Complete && Incomplete Tasks"
        Me.radAllTasks.UseVisualStyleBackColor = True
        '
        'radUncompletedTasks
        '
        Me.radUncompletedTasks.AutoSize = True
        Me.radUncompletedTasks.Location = New System.Drawing.Point(39, 42)
        Me.radUncompletedTasks.Name = "radUncompletedTasks"
        Me.radUncompletedTasks.Size = New System.Drawing.Size(110, 17)
        Me.radUncompletedTasks.TabIndex = 8
        Me.radUncompletedTasks.Text = "InComplete Tasks"
        Me.radUncompletedTasks.UseVisualStyleBackColor = True
        '
        'radCompletedTasks
        '
        Me.radCompletedTasks.AutoSize = True
        Me.radCompletedTasks.Checked = True
        Me.radCompletedTasks.Location = New System.Drawing.Point(40, 21)
        Me.radCompletedTasks.Name = "radCompletedTasks"
        Me.radCompletedTasks.Size = New System.Drawing.Size(100, 17)
        Me.radCompletedTasks.TabIndex = 7
        Me.radCompletedTasks.TabStop = True
        Me.radCompletedTasks.Text = "Complete Tasks"
        Me.radCompletedTasks.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(52, 325)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(103, 13)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "What type of tasks:"
        '
        'cmbSortOrder
        '
        Me.cmbSortOrder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSortOrder.FormattingEnabled = True
        Me.cmbSortOrder.Items.AddRange(New Object() {"Ascending", "Descending"})
        Me.cmbSortOrder.Location = New System.Drawing.Point(333, 419)
        Me.cmbSortOrder.Name = "cmbSortOrder"
        Me.cmbSortOrder.Size = New System.Drawing.Size(96, 21)
        Me.cmbSortOrder.TabIndex = 18
        '
        'cmbSort
        '
        Me.cmbSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSort.FormattingEnabled = True
        Me.cmbSort.Items.AddRange(New Object() {"Project Name", "Start Date", "Due Date"})
        Me.cmbSort.Location = New System.Drawing.Point(181, 419)
        Me.cmbSort.Name = "cmbSort"
        Me.cmbSort.Size = New System.Drawing.Size(146, 21)
        Me.cmbSort.TabIndex = 17
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(52, 422)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Sort By:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(52, 449)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Show:"
        '
        'cmbShowDetails
        '
        Me.cmbShowDetails.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbShowDetails.FormattingEnabled = True
        Me.cmbShowDetails.Items.AddRange(New Object() {"Task Details", "Task Subject Only"})
        Me.cmbShowDetails.Location = New System.Drawing.Point(181, 446)
        Me.cmbShowDetails.Name = "cmbShowDetails"
        Me.cmbShowDetails.Size = New System.Drawing.Size(146, 21)
        Me.cmbShowDetails.TabIndex = 20
        '
        'frmRptProjectTaskListing
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(444, 516)
        Me.Controls.Add(Me.cmbShowDetails)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbSortOrder)
        Me.Controls.Add(Me.cmbSort)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.tvwProject)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.radSelectProject)
        Me.Controls.Add(Me.radAllProjects)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRptProjectTaskListing"
        Me.Text = "Project Task Listing Report"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tvwProject As System.Windows.Forms.TreeView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents radBoth As System.Windows.Forms.RadioButton
    Friend WithEvents radInactive As System.Windows.Forms.RadioButton
    Friend WithEvents radActive As System.Windows.Forms.RadioButton
    Friend WithEvents radSelectProject As System.Windows.Forms.RadioButton
    Friend WithEvents radAllProjects As System.Windows.Forms.RadioButton
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Print_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents radAllTasks As System.Windows.Forms.RadioButton
    Friend WithEvents radUncompletedTasks As System.Windows.Forms.RadioButton
    Friend WithEvents radCompletedTasks As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbSortOrder As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSort As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbShowDetails As System.Windows.Forms.ComboBox
End Class
