''' <summary>
''' Report picker in which each leaf node's Name selects a Run method; double-clicking the tree goes
''' through the same Run button handler.
''' </summary>
Public Class frmReports

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' This runs however the form closes: through the Close button's handler, its Cancel
    ''' DialogResult, or the title bar.
    ''' </summary>
    Private Sub frmReports_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Clear Report Collection (releasing the objects) before closing.
        Dim Application As AddinModule = ObroVik.MSO.ADXAddinModule.CurrentInstance
        Application.ReportCollection.Clear()

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Run_Button.Click
        Try
            Dim node As TreeNode = tvwReports.SelectedNode
            ' Names are upper-cased before matching, so "node_TimeDetail" becomes
            ' "NODE_TIMEDETAIL" and runs RunTimeDetail; the group nodes "Node0" and "Node1" match
            ' no case and fall to the prompt.
            Select Case If(node Is Nothing, "", node.Name.ToUpper)
                Case "NODE_CATLISTING"
                    RunCategoryListing()
                Case "NODE_TIMESUMMARY"
                    RunTimeSummary()
                Case "NODE_TIMEDETAIL"
                    RunTimeDetail()
                Case "NODE_PROJECTSUMMARY"
                    RunProjectSummary()
                Case "NODE_PROJECTTASKLIST"
                    RunProjectTaskList()
                Case "NODE_APPTLISTING"
                    RunProjectApptList()
                Case Else
                    MsgBox("Please select a report to run", MsgBoxStyle.Information, "SyreZa Project Center")
            End Select
            Exit Try
        Catch ex As Exception
            MsgBox("The following error occurred: " & ex.Message & " in OK_Button_Click", MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub


    ''' <summary>
    ''' Unlike the other Run methods, this one builds the report itself: Run() fills its Document
    ''' before returning, and that document is handed to a new maximized viewer window that is shown
    ''' without blocking this form.
    ''' </summary>
    Private Sub RunCategoryListing()

        Try

            Cursor = Cursors.WaitCursor

            Dim gccl As New rptCategoryListing

            gccl.Run()

            Dim frmV As New frmReportViewer

            frmV.Viewer1.Document = gccl.Document
            frmV.WindowState = FormWindowState.Maximized
            Cursor = Cursors.Default
            'Post into Viewer Form
            frmV.Text = "Time Category Listing Report"
            frmV.Show()
        Catch ex As Exception

            ' The wait cursor set before Run() is restored here as well, so a failing report does
            ' not leave it showing.
            Cursor = Cursors.Default
            Dim sStackTrace As String = ""

            Try 'Try to get the stack trace
                sStackTrace = ex.StackTrace
            Catch exStack As Exception
                sStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error occurred: " & ex.Message & " in RunCategoryListing " & vbCrLf & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "SyreZa Project Center")

        End Try
    End Sub

    ''' <summary>
    ''' Each Run method opens a new modeless instance of its report form, so running the same report
    ''' twice gives two separate windows.
    ''' </summary>
    Private Sub RunTimeDetail()
        Dim frmRptTimeDetail As New frmRptTimeDetail

        frmRptTimeDetail.Show()

    End Sub

    Private Sub RunTimeSummary()
        Dim frmRptTimeSummary As New frmRptTimeSummary

        frmRptTimeSummary.Show()

    End Sub

    Private Sub RunProjectApptList()
        Dim frmRptProjectApptListing As New frmRptProjectApptListing

        frmRptProjectApptListing.Show()

    End Sub

    Private Sub RunProjectTaskList()

        Dim frmrptProjectTaskListing As New frmRptProjectTaskListing

        frmrptProjectTaskListing.Show()

    End Sub

    Private Sub RunProjectSummary()

        Dim frmrptProjectSummary As New frmProjectListingReport

        frmrptProjectSummary.Show()

    End Sub

    Private Sub tvwReports_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwReports.AfterSelect
        'Nothing to do here
    End Sub

    Private Sub tvwReports_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvwReports.DoubleClick
        ' Reuses the Run button's handler, so double-clicking follows the same name dispatch.
        Run_Button.PerformClick()
    End Sub

    Private Sub frmReports_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both groups start expanded so all six reports are visible at once.
        tvwReports.ExpandAll()
    End Sub
End Class
