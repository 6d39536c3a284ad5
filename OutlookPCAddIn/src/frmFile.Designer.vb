<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFile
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
        Me.components = New System.ComponentModel.Container
        Dim grdDetails_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFile))
        Me.txtLongFileDesc = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDateCreated = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmdAddFile = New System.Windows.Forms.Button
        Me.cmdGetFile = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.cmbImportance = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtFileName = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.bsFileDetails = New System.Windows.Forms.BindingSource(Me.components)
        Me.grdDetails = New Janus.Windows.GridEX.GridEX
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.txtProject = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.btnRemoveitem = New System.Windows.Forms.Button
        Me.btnAddItem = New System.Windows.Forms.Button
        Me.lstSelectedTags = New System.Windows.Forms.ListBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.lstAvailableTags = New System.Windows.Forms.ListBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.bsFileDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtLongFileDesc
        '
        Me.txtLongFileDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLongFileDesc.Location = New System.Drawing.Point(146, 66)
        Me.txtLongFileDesc.MaxLength = 500
        Me.txtLongFileDesc.Multiline = True
        Me.txtLongFileDesc.Name = "txtLongFileDesc"
        Me.txtLongFileDesc.Size = New System.Drawing.Size(574, 40)
        Me.txtLongFileDesc.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(27, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "File Notes:"
        '
        'txtDateCreated
        '
        Me.txtDateCreated.Enabled = False
        Me.txtDateCreated.Location = New System.Drawing.Point(146, 112)
        Me.txtDateCreated.MaxLength = 50
        Me.txtDateCreated.Name = "txtDateCreated"
        Me.txtDateCreated.Size = New System.Drawing.Size(152, 21)
        Me.txtDateCreated.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(27, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Date Created:"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(577, 429)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 15
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "&OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "&Cancel"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(27, 278)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "File History"
        '
        'cmdAddFile
        '
        Me.cmdAddFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddFile.Location = New System.Drawing.Point(645, 296)
        Me.cmdAddFile.Name = "cmdAddFile"
        Me.cmdAddFile.Size = New System.Drawing.Size(75, 23)
        Me.cmdAddFile.TabIndex = 12
        Me.cmdAddFile.Text = "Add File"
        Me.cmdAddFile.UseVisualStyleBackColor = True
        '
        'cmdGetFile
        '
        Me.cmdGetFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdGetFile.Location = New System.Drawing.Point(645, 325)
        Me.cmdGetFile.Name = "cmdGetFile"
        Me.cmdGetFile.Size = New System.Drawing.Size(75, 23)
        Me.cmdGetFile.TabIndex = 13
        Me.cmdGetFile.Text = "Get File"
        Me.cmdGetFile.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDelete.Location = New System.Drawing.Point(645, 354)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(75, 23)
        Me.cmdDelete.TabIndex = 14
        Me.cmdDelete.Text = "Delete"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmbImportance
        '
        Me.cmbImportance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbImportance.FormattingEnabled = True
        Me.cmbImportance.Location = New System.Drawing.Point(146, 139)
        Me.cmbImportance.Name = "cmbImportance"
        Me.cmbImportance.Size = New System.Drawing.Size(152, 21)
        Me.cmbImportance.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(27, 142)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(107, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Level of Importance:"
        '
        'txtFileName
        '
        Me.txtFileName.Location = New System.Drawing.Point(146, 39)
        Me.txtFileName.MaxLength = 50
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(247, 21)
        Me.txtFileName.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(27, 42)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(57, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "File Name:"
        '
        'grdDetails
        '
        Me.grdDetails.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.grdDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdDetails.ColumnAutoResize = True
        grdDetails_DesignTimeLayout.LayoutString = resources.GetString("grdDetails_DesignTimeLayout.LayoutString")
        Me.grdDetails.DesignTimeLayout = grdDetails_DesignTimeLayout
        Me.grdDetails.EmptyRows = True
        Me.grdDetails.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.grdDetails.GroupByBoxVisible = False
        Me.grdDetails.Location = New System.Drawing.Point(30, 297)
        Me.grdDetails.Name = "grdDetails"
        Me.grdDetails.Size = New System.Drawing.Size(597, 123)
        Me.grdDetails.TabIndex = 16
        '
        'txtProject
        '
        Me.txtProject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProject.Location = New System.Drawing.Point(146, 12)
        Me.txtProject.Name = "txtProject"
        Me.txtProject.ReadOnly = True
        Me.txtProject.Size = New System.Drawing.Size(574, 21)
        Me.txtProject.TabIndex = 21
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(27, 15)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(45, 13)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Project:"
        '
        'btnRemoveitem
        '
        Me.btnRemoveitem.Location = New System.Drawing.Point(412, 215)
        Me.btnRemoveitem.Name = "btnRemoveitem"
        Me.btnRemoveitem.Size = New System.Drawing.Size(37, 23)
        Me.btnRemoveitem.TabIndex = 45
        Me.btnRemoveitem.Text = "<<"
        Me.btnRemoveitem.UseVisualStyleBackColor = True
        '
        'btnAddItem
        '
        Me.btnAddItem.Location = New System.Drawing.Point(412, 186)
        Me.btnAddItem.Name = "btnAddItem"
        Me.btnAddItem.Size = New System.Drawing.Size(37, 23)
        Me.btnAddItem.TabIndex = 44
        Me.btnAddItem.Text = ">>"
        Me.btnAddItem.UseVisualStyleBackColor = True
        '
        'lstSelectedTags
        '
        Me.lstSelectedTags.FormattingEnabled = True
        Me.lstSelectedTags.Location = New System.Drawing.Point(476, 167)
        Me.lstSelectedTags.Name = "lstSelectedTags"
        Me.lstSelectedTags.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstSelectedTags.Size = New System.Drawing.Size(244, 95)
        Me.lstSelectedTags.TabIndex = 43
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(473, 148)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(74, 13)
        Me.Label10.TabIndex = 42
        Me.Label10.Text = "Selected Tags"
        '
        'lstAvailableTags
        '
        Me.lstAvailableTags.FormattingEnabled = True
        Me.lstAvailableTags.Location = New System.Drawing.Point(145, 167)
        Me.lstAvailableTags.Name = "lstAvailableTags"
        Me.lstAvailableTags.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstAvailableTags.Size = New System.Drawing.Size(235, 95)
        Me.lstAvailableTags.TabIndex = 41
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(27, 167)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(76, 13)
        Me.Label11.TabIndex = 40
        Me.Label11.Text = "Available Tags"
        '
        'frmFile
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(735, 470)
        Me.Controls.Add(Me.btnRemoveitem)
        Me.Controls.Add(Me.btnAddItem)
        Me.Controls.Add(Me.lstSelectedTags)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.lstAvailableTags)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtProject)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.grdDetails)
        Me.Controls.Add(Me.txtFileName)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmbImportance)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdGetFile)
        Me.Controls.Add(Me.cmdAddFile)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.txtDateCreated)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtLongFileDesc)
        Me.Controls.Add(Me.Label2)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.Name = "frmFile"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "File Management"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.bsFileDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtLongFileDesc As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDateCreated As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdAddFile As System.Windows.Forms.Button
    Friend WithEvents cmdGetFile As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cmbImportance As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents bsFileDetails As System.Windows.Forms.BindingSource
    Friend WithEvents grdDetails As Janus.Windows.GridEX.GridEX
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents txtProject As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnRemoveitem As System.Windows.Forms.Button
    Friend WithEvents btnAddItem As System.Windows.Forms.Button
    Friend WithEvents lstSelectedTags As System.Windows.Forms.ListBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lstAvailableTags As System.Windows.Forms.ListBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
End Class
