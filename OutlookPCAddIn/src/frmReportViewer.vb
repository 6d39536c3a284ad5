''' <summary>
''' Shows an ActiveReports document set by the caller and adds Close and Export buttons to the
''' viewer's toolbar.
''' </summary>
Public Class frmReportViewer

    Private Sub Viewer1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Viewer1.Load
        Dim newb As DataDynamics.ActiveReports.Toolbar.Button = New DataDynamics.ActiveReports.Toolbar.Button
        Dim newexport As DataDynamics.ActiveReports.Toolbar.Button = New DataDynamics.ActiveReports.Toolbar.Button
        newexport.Caption = "&Export Report"
        newexport.ToolTip = "Export Report"
        newexport.ButtonStyle = DataDynamics.ActiveReports.Toolbar.ButtonStyle.Image
        ' Viewer1_ToolClick matches on the Ids 75 and 76, so these values must stay in step with
        ' it.
        newexport.Id = 76
        newb.Caption = "&Close Window"
        newb.ToolTip = "Close Window"
        newb.ButtonStyle = DataDynamics.ActiveReports.Toolbar.ButtonStyle.ImageAndText
        newb.Id = 75

        ' The tool at index 23 is hidden, then both buttons are inserted at that same index; the
        ' second insert pushes the first along, so Close ends up at 23, Export at 24 and the
        ' hidden tool at 25.
        Me.Viewer1.Toolbar.Tools(23).Visible = False
        Me.Viewer1.Toolbar.Tools.Insert(23, newexport)
        Me.Viewer1.Toolbar.Tools.Insert(23, newb)

    End Sub
    Private Sub ExportReport()

        Try
            Using frmExpOpts As New frmExportOptions

            ' Any result other than OK, such as Cancel, ends the export before a file is written.
            If (frmExpOpts.ShowDialog() <> System.Windows.Forms.DialogResult.OK) Then Exit Sub

            ' An iExportTo of 0 writes a spreadsheet and 1 writes a PDF, both from the document
            ' now in the viewer to the file name chosen in the dialog.
            Select Case frmExpOpts.iExportTo
                Case 0
                    Dim xlsEx As New DataDynamics.ActiveReports.Export.Xls.XlsExport
                    xlsEx.Export(Me.Viewer1.Document, frmExpOpts.sFileName)
                Case 1
                    Dim pdfEx As New DataDynamics.ActiveReports.Export.Pdf.PdfExport
                    pdfEx.Export(Me.Viewer1.Document, frmExpOpts.sFileName)
            End Select
            End Using
            MsgBox("The Export is Complete", MsgBoxStyle.Information, "SyreZa Project Center")
        Catch ex As Exception
            Dim sStackTrace As String = ""

            Try 'Try to get the stack trace
                sStackTrace = ex.StackTrace
            Catch exStack As Exception
                sStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & vbCrLf & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "SyreZa Project Center")

        End Try
    End Sub

    Private Sub Viewer1_ToolClick(ByVal sender As Object, ByVal e As DataDynamics.ActiveReports.Toolbar.ToolClickEventArgs) Handles Viewer1.ToolClick
        Select Case e.Tool.Id
            Case 75 'Close Window
                Me.Close()
            Case 76 ' Export Report
                ExportReport()
            Case Else
                Exit Select
        End Select

    End Sub
End Class
