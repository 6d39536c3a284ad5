Imports System.Windows.Forms

''' <summary>
''' OK_Button_Click fills ms_FileName and mi_ExportTo from the controls, and the code that shows
''' this dialog reads them back through sFileName and iExportTo once ShowDialog returns OK.
''' </summary>
Public Class frmExportOptions
    Private ms_FileName As String   'file name the user will export to
    Property sFileName As String
        Get
            Return ms_FileName
        End Get
        Set(ByVal value As String)
            ms_FileName = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the combo box index, so 0 means Excel and 1 means PDF, following the Items order set
    ''' in the designer.
    ''' </summary>
    Private mi_ExportTo As Integer  'number representing the export type (pdf, excel, etc.)
    Property iExportTo As Integer
        Get
            Return mi_ExportTo
        End Get
        Set(ByVal value As Integer)
            mi_ExportTo = value
        End Set
    End Property

    ''' <summary>
    ''' Close the form without taking any action
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' A caller testing for OK sees Cancel here, so sFileName and iExportTo keep whatever
        ' values they had before.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Have the user select the file to save the report to
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFile.Click
        'set the file extension the user sees in the dialog window based on which format the user selected
        Select Case cmbExportTo.SelectedIndex
            ' DefaultExt is added only when the user types a name without an extension. For
            ' example, "report" with Excel chosen is saved as "report.xls".
            Case 0  'excel
                SaveFileDialog1.DefaultExt = "xls"
            Case 1  'pdf
                SaveFileDialog1.DefaultExt = "pdf"
        End Select
        ' If the save dialog is cancelled, the text box keeps its current text, including any path
        ' the user typed.
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            'stick the filename and path in the text box
            Me.txtLocation.Text = SaveFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' Set defaults when the form loads
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmExportOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The combo box is a DropDownList and starts at index 0, so SelectedIndex is always 0 or 1
        ' and one of the cases above always runs.
        cmbExportTo.SelectedIndex = 0   'set the default to excel
    End Sub

    ''' <summary>
    ''' take the user's selections and finish. Close the form and open the file
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The user can type in txtLocation directly, so the path may come from the save dialog or
        ' from the keyboard.
        If Me.txtLocation.Text = "" Then    'validate that a file location was provided
            MsgBox("You must enter a file location", MsgBoxStyle.Information, "SyreZa Project Center")
            Return  'bail, as we don't have everything we need
        End If
        'gather the props we need to export the file
        ms_FileName = Me.txtLocation.Text
        mi_ExportTo = cmbExportTo.SelectedIndex
        ' This OK result is what tells the caller to use the stored file name and export type.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
