''' <summary>
''' Holds the date-range text that the caller supplies; the ReportStart handler copies it into the
''' page header's lblReportTime label.
''' </summary>
Public Class rptTimeDetailByProject

    Private msFromDate As String
    Public Property sFromDate() As String
        Get
            Return msFromDate
        End Get
        Set(ByVal Value As String)
            msFromDate = Value
        End Set
    End Property


    Private msToDate As String
    Public Property sToDate() As String
        Get
            Return msToDate
        End Get
        Set(ByVal Value As String)
            msToDate = Value
        End Set
    End Property

    'PageHeader Sub
    Private Sub PageHeader1_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageHeader1.Format

    End Sub

    ''' <summary>
    ''' Runs once when the report starts, so sFromDate and sToDate must be set before the report
    ''' runs; values set after that do not reach the heading.
    ''' </summary>
    Private Sub rptTimeDetailByProject_ReportStart(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.ReportStart
        lblReportTime.Text = "From " & msFromDate & " to " & msToDate
    End Sub

End Class
