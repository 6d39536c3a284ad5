<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFind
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
        Dim GridEXLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFind))
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbImportance = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtSearch = New System.Windows.Forms.TextBox
        Me.btnFind = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnView = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.chkEmail = New System.Windows.Forms.CheckBox
        Me.chkContacts = New System.Windows.Forms.CheckBox
        Me.chkFiles = New System.Windows.Forms.CheckBox
        Me.grdResults = New Janus.Windows.GridEX.GridEX
        Me.lstAvailableTags = New System.Windows.Forms.ListBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.chkTasks = New System.Windows.Forms.CheckBox
        Me.chkAppointments = New System.Windows.Forms.CheckBox
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(132, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "What level of importance?"
        '
        'cmbImportance
        '
        Me.cmbImportance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbImportance.FormattingEnabled = True
        Me.cmbImportance.Location = New System.Drawing.Point(208, 37)
        Me.cmbImportance.Name = "cmbImportance"
        Me.cmbImportance.Size = New System.Drawing.Size(121, 21)
        Me.cmbImportance.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(177, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "What would you like to search for?:"
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(208, 10)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(248, 21)
        Me.txtSearch.TabIndex = 1
        '
        'btnFind
        '
        Me.btnFind.Location = New System.Drawing.Point(471, 172)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(75, 23)
        Me.btnFind.TabIndex = 12
        Me.btnFind.Text = "&Find"
        Me.btnFind.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(552, 172)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 13
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 202)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Results:"
        '
        'btnView
        '
        Me.btnView.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnView.Location = New System.Drawing.Point(552, 470)
        Me.btnView.Name = "btnView"
        Me.btnView.Size = New System.Drawing.Size(75, 23)
        Me.btnView.TabIndex = 16
        Me.btnView.Text = "&View"
        Me.btnView.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 65)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(160, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "What would you like to search?:"
        '
        'chkEmail
        '
        Me.chkEmail.AutoSize = True
        Me.chkEmail.Checked = True
        Me.chkEmail.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEmail.Location = New System.Drawing.Point(208, 65)
        Me.chkEmail.Name = "chkEmail"
        Me.chkEmail.Size = New System.Drawing.Size(50, 17)
        Me.chkEmail.TabIndex = 5
        Me.chkEmail.Text = "Email"
        Me.chkEmail.UseVisualStyleBackColor = True
        '
        'chkContacts
        '
        Me.chkContacts.AutoSize = True
        Me.chkContacts.Checked = True
        Me.chkContacts.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkContacts.Location = New System.Drawing.Point(279, 65)
        Me.chkContacts.Name = "chkContacts"
        Me.chkContacts.Size = New System.Drawing.Size(69, 17)
        Me.chkContacts.TabIndex = 6
        Me.chkContacts.Text = "Contacts"
        Me.chkContacts.UseVisualStyleBackColor = True
        '
        'chkFiles
        '
        Me.chkFiles.AutoSize = True
        Me.chkFiles.Checked = True
        Me.chkFiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFiles.Location = New System.Drawing.Point(354, 64)
        Me.chkFiles.Name = "chkFiles"
        Me.chkFiles.Size = New System.Drawing.Size(47, 17)
        Me.chkFiles.TabIndex = 7
        Me.chkFiles.Text = "Files"
        Me.chkFiles.UseVisualStyleBackColor = True
        '
        'grdResults
        '
        Me.grdResults.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.grdResults.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdResults.ColumnAutoResize = True
        Me.grdResults.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        GridEXLayout1.LayoutString = resources.GetString("GridEXLayout1.LayoutString")
        Me.grdResults.DesignTimeLayout = GridEXLayout1
        Me.grdResults.EditorsControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.grdResults.EmptyRows = True
        Me.grdResults.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.grdResults.GroupByBoxVisible = False
        Me.grdResults.Location = New System.Drawing.Point(12, 218)
        Me.grdResults.Name = "grdResults"
        Me.grdResults.Size = New System.Drawing.Size(615, 246)
        Me.grdResults.TabIndex = 15
        '
        'lstAvailableTags
        '
        Me.lstAvailableTags.FormattingEnabled = True
        Me.lstAvailableTags.Location = New System.Drawing.Point(208, 88)
        Me.lstAvailableTags.Name = "lstAvailableTags"
        Me.lstAvailableTags.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstAvailableTags.Size = New System.Drawing.Size(248, 108)
        Me.lstAvailableTags.TabIndex = 9
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(12, 88)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(98, 13)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "Tags to Search For"
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Location = New System.Drawing.Point(552, 88)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 11
        Me.Button1.Text = "Clear All"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(471, 88)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 10
        Me.Button2.Text = "Select All"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'chkTasks
        '
        Me.chkTasks.AutoSize = True
        Me.chkTasks.Checked = True
        Me.chkTasks.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTasks.Location = New System.Drawing.Point(417, 64)
        Me.chkTasks.Name = "chkTasks"
        Me.chkTasks.Size = New System.Drawing.Size(53, 17)
        Me.chkTasks.TabIndex = 17
        Me.chkTasks.Text = "Tasks"
        Me.chkTasks.UseVisualStyleBackColor = True
        '
        'chkAppointments
        '
        Me.chkAppointments.AutoSize = True
        Me.chkAppointments.Checked = True
        Me.chkAppointments.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAppointments.Location = New System.Drawing.Point(486, 64)
        Me.chkAppointments.Name = "chkAppointments"
        Me.chkAppointments.Size = New System.Drawing.Size(92, 17)
        Me.chkAppointments.TabIndex = 18
        Me.chkAppointments.Text = "Appointments"
        Me.chkAppointments.UseVisualStyleBackColor = True
        '
        'frmFind
        '
        Me.AcceptButton = Me.btnFind
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(639, 505)
        Me.Controls.Add(Me.chkAppointments)
        Me.Controls.Add(Me.chkTasks)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.lstAvailableTags)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.grdResults)
        Me.Controls.Add(Me.btnView)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnFind)
        Me.Controls.Add(Me.cmbImportance)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.chkFiles)
        Me.Controls.Add(Me.chkContacts)
        Me.Controls.Add(Me.chkEmail)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.Label3)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmFind"
        Me.Text = "Search for Information"
        CType(Me.grdResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbImportance As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents btnFind As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnView As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkEmail As System.Windows.Forms.CheckBox
    Friend WithEvents chkContacts As System.Windows.Forms.CheckBox
    Friend WithEvents chkFiles As System.Windows.Forms.CheckBox
    Friend WithEvents grdResults As Janus.Windows.GridEX.GridEX
    Friend WithEvents lstAvailableTags As System.Windows.Forms.ListBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents chkTasks As System.Windows.Forms.CheckBox
    Friend WithEvents chkAppointments As System.Windows.Forms.CheckBox
End Class
