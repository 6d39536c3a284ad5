''' <summary>
''' Progress window driven by its caller, which sets the bar and the label text while it applies
''' database updates.
''' </summary>
Public Class frmShowUpdates

    Public Sub UpdateProgressBar(ByVal pPercent As Integer)
        ' Value must lie within the bar's Minimum and Maximum (0 to 100 by default); Refresh
        ' repaints at once while the caller stays busy.
        Me.prgUpdates.Value = pPercent
        Me.prgUpdates.Refresh()
    End Sub

    Public Sub UpdateMessage(ByVal psMsg As String)
        Me.Label1.Text = psMsg
        Me.Label1.Refresh()
    End Sub

    Public Sub UpdateListOfMessages(ByVal psMsg As String)

    End Sub

    Private Sub frmShowUpdates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
