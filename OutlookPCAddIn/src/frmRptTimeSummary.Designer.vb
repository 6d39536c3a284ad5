<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRptTimeSummary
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.dtpFromDate = New System.Windows.Forms.DateTimePicker
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.radDateEntered = New System.Windows.Forms.RadioButton
        Me.radDateRecorded = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvwProject
        '
        Me.tvwProject.CheckBoxes = True
        Me.tvwProject.Location = New System.Drawing.Point(157, 184)
        Me.tvwProject.Name = "tvwProject"
        Me.tvwProject.Size = New System.Drawing.Size(285, 175)
        Me.tvwProject.TabIndex = 8
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radBoth)
        Me.GroupBox1.Controls.Add(Me.radInactive)
        Me.GroupBox1.Controls.Add(Me.radActive)
        Me.GroupBox1.Location = New System.Drawing.Point(157, 77)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(285, 100)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        '
        'radBoth
        '
        Me.radBoth.AutoSize = True
        Me.radBoth.Checked = True
        Me.radBoth.Location = New System.Drawing.Point(40, 65)
        Me.radBoth.Name = "radBoth"
        Me.radBoth.Size = New System.Drawing.Size(149, 17)
        Me.radBoth.TabIndex = 2
        Me.radBoth.TabStop = True
        Me.radBoth.Text = "Active && Inactive projects"
        Me.radBoth.UseVisualStyleBackColor = True
        '
        'radInactive
        '
        Me.radInactive.AutoSize = True
        Me.radInactive.Location = New System.Drawing.Point(39, 42)
        Me.radInactive.Name = "radInactive"
        Me.radInactive.Size = New System.Drawing.Size(132, 17)
        Me.radInactive.TabIndex = 1
        Me.radInactive.Text = "InActive Projects Only"
        Me.radInactive.UseVisualStyleBackColor = True
        '
        'radActive
        '
        Me.radActive.AutoSize = True
        Me.radActive.Location = New System.Drawing.Point(40, 21)
        Me.radActive.Name = "radActive"
        Me.radActive.Size = New System.Drawing.Size(122, 17)
        Me.radActive.TabIndex = 0
        Me.radActive.Text = "Active Projects Only"
        Me.radActive.UseVisualStyleBackColor = True
        '
        'radSelectProject
        '
        Me.radSelectProject.AutoSize = True
        Me.radSelectProject.Location = New System.Drawing.Point(26, 184)
        Me.radSelectProject.Name = "radSelectProject"
        Me.radSelectProject.Size = New System.Drawing.Size(96, 17)
        Me.radSelectProject.TabIndex = 7
        Me.radSelectProject.Text = "Select Projects"
        Me.radSelectProject.UseVisualStyleBackColor = True
        '
        'radAllProjects
        '
        Me.radAllProjects.AutoSize = True
        Me.radAllProjects.Checked = True
        Me.radAllProjects.Location = New System.Drawing.Point(26, 86)
        Me.radAllProjects.Name = "radAllProjects"
        Me.radAllProjects.Size = New System.Drawing.Size(78, 17)
        Me.radAllProjects.TabIndex = 5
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(296, 370)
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
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(26, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "From Date:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(26, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "To Date:"
        '
        'dtpFromDate
        '
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFromDate.Location = New System.Drawing.Point(157, 17)
        Me.dtpFromDate.Name = "dtpFromDate"
        Me.dtpFromDate.Size = New System.Drawing.Size(112, 21)
        Me.dtpFromDate.TabIndex = 1
        '
        'dtpEndDate
        '
        Me.dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpEndDate.Location = New System.Drawing.Point(157, 50)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.Size = New System.Drawing.Size(112, 21)
        Me.dtpEndDate.TabIndex = 3
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.radDateEntered)
        Me.GroupBox2.Controls.Add(Me.radDateRecorded)
        Me.GroupBox2.Location = New System.Drawing.Point(275, 2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(167, 80)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        '
        'radDateEntered
        '
        Me.radDateEntered.AutoSize = True
        Me.radDateEntered.Checked = True
        Me.radDateEntered.Location = New System.Drawing.Point(39, 42)
        Me.radDateEntered.Name = "radDateEntered"
        Me.radDateEntered.Size = New System.Drawing.Size(89, 17)
        Me.radDateEntered.TabIndex = 1
        Me.radDateEntered.TabStop = True
        Me.radDateEntered.Text = "Date Entered"
        Me.radDateEntered.UseVisualStyleBackColor = True
        '
        'radDateRecorded
        '
        Me.radDateRecorded.AutoSize = True
        Me.radDateRecorded.Location = New System.Drawing.Point(40, 21)
        Me.radDateRecorded.Name = "radDateRecorded"
        Me.radDateRecorded.Size = New System.Drawing.Size(97, 17)
        Me.radDateRecorded.TabIndex = 0
        Me.radDateRecorded.Text = "Date Recorded"
        Me.radDateRecorded.UseVisualStyleBackColor = True
        '
        'frmRptTimeSummary
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(459, 411)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.dtpEndDate)
        Me.Controls.Add(Me.dtpFromDate)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tvwProject)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.radSelectProject)
        Me.Controls.Add(Me.radAllProjects)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmRptTimeSummary"
        Me.Text = "Project Time Summary Report"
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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dtpFromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents radDateEntered As System.Windows.Forms.RadioButton
    Friend WithEvents radDateRecorded As System.Windows.Forms.RadioButton
End Class
