''' <summary>
''' Informs the user of licence expiry; OK closes the form and Buy Now opens the vendor's purchase
''' page in the default web browser.
''' </summary>
Public Class frmLicense


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub btnBuyNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuyNow.Click
        ' Process.Start hands the web address to the shell, which opens it in the default browser.
        System.Diagnostics.Process.Start("http://www.vendor.example/buy-now")
    End Sub

    Private Sub frmLicense_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

   
End Class
