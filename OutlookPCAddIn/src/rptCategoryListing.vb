Imports VistaDB.Provider

''' <summary>
''' Loads every category row into a table when the report initializes its data, and binds that table
''' as the data source so the detail section prints one line per category.
''' </summary>
Public Class rptCategoryListing

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format

    End Sub

    Private Sub rptCategoryListing_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize
        Try
            ' The selected column names must match the DataField values of the detail text boxes
            ' and check box.
            Dim oAdapter As New VistaDBDataAdapter("SELECT CategoryID, Description, IsActive FROM tblCategory", My.Settings.DefaultConnectionString)
            Dim oData As New DataTable
            oAdapter.Fill(oData)
            Me.DataSource = oData
        Catch ex As Exception
            ' On failure the data source is left unset.
            MsgBox("The following error has occurred:" & ex.Message & " in rptCategoryListing.DataInitialize", MsgBoxStyle.Information, "SyreZa Project Center")
        End Try

    End Sub
End Class
