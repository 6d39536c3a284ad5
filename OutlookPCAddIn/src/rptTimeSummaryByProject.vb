Option Strict Off
Option Explicit On

''' <summary>
''' Shows the caller's date range in the page header: callers set sFromDate and sToDate before
''' running the report, and ReportStart writes "From X to Y" into lblReportTime once per run. Both
''' strings are printed exactly as given, and an unset one prints as empty text.
''' </summary>
Public Class rptTimeSummaryByProject

    Private msFromDate As String
    Private msToDate As String

    Public Property sFromDate() As String
        Get
            sFromDate = msFromDate
        End Get
        Set(ByVal Value As String)
            msFromDate = Value
        End Set
    End Property
    Public Property sToDate() As String
        Get
            sToDate = msToDate
        End Get
        Set(ByVal Value As String)
            msToDate = Value
        End Set
    End Property

    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format

    End Sub

    Private Sub rptTimeSummaryByProject_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart
        lblReportTime.Text = "From " + msFromDate + " to " + msToDate
    End Sub

End Class
