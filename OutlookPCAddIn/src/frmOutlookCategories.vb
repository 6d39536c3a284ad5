Imports System.Data.SqlClient
Imports Microsoft.Office.Interop.Outlook

Public Class frmOutlookCategories

#Region "Private variables and Properties"
#End Region

#Region "Procedures and Functions"
#End Region

#Region "Control Events"

	''' <summary>
	''' Esc triggers this too, since the designer makes Cancel_Button the form's CancelButton.
	''' </summary>
	Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
		Me.Close()
	End Sub

	Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

		' Closes only on True; on False the dialog stays open with the typed name for another try.
		' Enter also runs this handler, as OK_Button is the AcceptButton.
		If (ModHelper.AddToOutlookCategories(txtCategoryName.Text) = True) Then
			Me.Close()
		End If

	End Sub

#End Region

#Region "Form Events"
#End Region

End Class
