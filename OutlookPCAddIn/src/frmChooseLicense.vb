''' <summary>
''' Asks the user to pick a license type and records the choice. On load the first combo entry is
''' selected, which raises SelectedIndexChanged and fills the description box before the user acts.
''' OK copies the selected index into mi_License, which callers read through iLicense after the form
''' closes. Button1 opens a feature comparison web page.
''' </summary>
Public Class frmChooseLicense
    ''' <summary>
    ''' Holds the chosen combo index; it keeps its earlier value if the form is closed without OK.
    ''' </summary>
    Private mi_License As Int32

    Public Property iLicense() As Int32
        Get
            iLicense = mi_License
        End Get
        Set(ByVal value As Int32)
            mi_License = value
        End Set
    End Property
    Private Sub frmChooseLicense_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Changing SelectedIndex raises cmbLicense_SelectedIndexChanged, so the text box is
        ' populated as the form loads.
        cmbLicense.SelectedIndex = 0
    End Sub

    Private Sub cmbLicense_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbLicense.SelectedIndexChanged
        Dim strText As String = ""

        strText = "The license you have selected allows for the following: " & vbCrLf & vbCrLf
        ' Index 0 gets the basic feature list; any other index gets the extended list.
        If cmbLicense.SelectedIndex = 0 Then
            strText &= " - Define and Manage Multiple Nested Projects " & vbCrLf
            strText &= " - Annotate and Describe Emails, Contacts, Tasks and Appointments " & vbCrLf
            strText &= " - Store and update data files within MissingLink " & vbCrLf
            strText &= " - Reorder the sequence of tasks" & vbCrLf
            strText &= " - Assign different levels and create sub-tasks" & vbCrLf
            strText &= " - Search for data across all projects " & vbCrLf
            strText &= " - Run easy to use reports " & vbCrLf

        Else
            strText &= " - All of the functionality of the Personal Edition " & vbCrLf & vbCrLf
            strText &= " Plus the ability to: " & vbCrLf & vbCrLf
            strText &= " - Connect to other users MissingLink databases" & vbCrLf
            strText &= " - Define and Manage Users and Permissions" & vbCrLf
            strText &= " - Update and coordinate tasks across multiple databases"

        End If

        TextBox1.Text = strText

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The index is stored rather than the item text, so the first entry is 0 and the second is
        ' 1.
        mi_License = cmbLicense.SelectedIndex
        Me.Close()
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Process.Start with a URL hands it to the shell, which opens the default browser.
        System.Diagnostics.Process.Start("http://www.product-site.example/FeatureComparison")

    End Sub

End Class
