''' <summary>
''' Only the Close button writes the checkbox back to the settings; closing the window any other way
''' leaves the stored preference unchanged.
''' </summary>
Public Class frmReleaseNotes

    Private Sub frmReleaseNotes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The stored preference is read before the file, so the checkbox still shows it even
            ' when loading the notes throws.
            chkShow.Checked = My.Settings.ShowReleaseNotes

            ' The notes are read as plain text from the machine-wide application data folder; a
            ' missing or unreadable file lands in the Catch and is shown in a message box.
            rtbNotes.LoadFile(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\OutlookProjectCenter\ReleaseNotes.txt", RichTextBoxStreamType.PlainText)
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

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        My.Settings.ShowReleaseNotes = chkShow.Checked
        My.Settings.Save()

        Me.Close()
    End Sub
End Class
