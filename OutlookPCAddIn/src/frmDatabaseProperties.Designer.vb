<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDatabaseProperties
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
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblUsedSpace = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtLocation = New System.Windows.Forms.TextBox
        Me.lblDBOwner = New System.Windows.Forms.Label
        Me.cmbDBOwner = New System.Windows.Forms.ComboBox
        Me.txtFileStorageLocation = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnFileStorage = New System.Windows.Forms.Button
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Location = New System.Drawing.Point(407, 202)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "&OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 79)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Used Space:"
        '
        'lblUsedSpace
        '
        Me.lblUsedSpace.Location = New System.Drawing.Point(128, 76)
        Me.lblUsedSpace.Name = "lblUsedSpace"
        Me.lblUsedSpace.Size = New System.Drawing.Size(193, 18)
        Me.lblUsedSpace.TabIndex = 5
        Me.lblUsedSpace.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Database Location:"
        '
        'txtLocation
        '
        Me.txtLocation.Location = New System.Drawing.Point(131, 13)
        Me.txtLocation.Multiline = True
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.Size = New System.Drawing.Size(351, 57)
        Me.txtLocation.TabIndex = 12
        '
        'lblDBOwner
        '
        Me.lblDBOwner.AutoSize = True
        Me.lblDBOwner.Location = New System.Drawing.Point(10, 103)
        Me.lblDBOwner.Name = "lblDBOwner"
        Me.lblDBOwner.Size = New System.Drawing.Size(92, 13)
        Me.lblDBOwner.TabIndex = 13
        Me.lblDBOwner.Text = "Database Owner:"
        '
        'cmbDBOwner
        '
        Me.cmbDBOwner.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDBOwner.FormattingEnabled = True
        Me.cmbDBOwner.Location = New System.Drawing.Point(130, 100)
        Me.cmbDBOwner.Name = "cmbDBOwner"
        Me.cmbDBOwner.Size = New System.Drawing.Size(191, 21)
        Me.cmbDBOwner.TabIndex = 14
        '
        'txtFileStorageLocation
        '
        Me.txtFileStorageLocation.Location = New System.Drawing.Point(130, 124)
        Me.txtFileStorageLocation.Multiline = True
        Me.txtFileStorageLocation.Name = "txtFileStorageLocation"
        Me.txtFileStorageLocation.Size = New System.Drawing.Size(318, 57)
        Me.txtFileStorageLocation.TabIndex = 16
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 127)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(114, 13)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "File Transfer Location:"
        '
        'btnFileStorage
        '
        Me.btnFileStorage.Location = New System.Drawing.Point(455, 122)
        Me.btnFileStorage.Name = "btnFileStorage"
        Me.btnFileStorage.Size = New System.Drawing.Size(27, 23)
        Me.btnFileStorage.TabIndex = 17
        Me.btnFileStorage.Text = "..."
        Me.btnFileStorage.UseVisualStyleBackColor = True
        '
        'frmDatabaseProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button1
        Me.ClientSize = New System.Drawing.Size(498, 232)
        Me.Controls.Add(Me.btnFileStorage)
        Me.Controls.Add(Me.txtFileStorageLocation)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbDBOwner)
        Me.Controls.Add(Me.lblDBOwner)
        Me.Controls.Add(Me.txtLocation)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblUsedSpace)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDatabaseProperties"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MissingLink Properties"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblUsedSpace As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtLocation As System.Windows.Forms.TextBox
    Friend WithEvents lblDBOwner As System.Windows.Forms.Label
    Friend WithEvents cmbDBOwner As System.Windows.Forms.ComboBox
    Friend WithEvents txtFileStorageLocation As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnFileStorage As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
End Class
