Partial Public NotInheritable Class frmAbout

    ''' <summary>
    ''' Replaces the placeholder label text with assembly information each time the dialog loads.
    ''' </summary>
    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ApplicationTitle As String

        If My.Application.Info.Title <> "" Then
            ApplicationTitle = My.Application.Info.Title
            
        Else
            ApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If


        LabelVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString())
        LabelCopyright.Text = My.Application.Info.Copyright
        ' Only a gbIsProfessionalVersion of True shows Professional, and any other value shows
        ' Personal.
        LabelEdition.Text = IIf(gbIsProfessionalVersion = True, "Professional Edition", "Personal Edition")

    End Sub

    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) 
        Me.Close()
    End Sub

    Private Sub LabelCopyright_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelCopyright.Click


    End Sub
End Class
