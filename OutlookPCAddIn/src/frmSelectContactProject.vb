Imports VistaDB.Provider

''' <summary>
''' Dialog that lists the projects linked to one Outlook contact and hands back the ID of the chosen
''' one. The caller sets sOutlookContactID before showing the form. On Load, the form queries
''' tblContact for that ID into table and adds one list entry per row from BuildTreeNodeList. OK, or
''' a double-click that forwards to OK, reads the ProjectID from table at the list's selected index,
''' stores it for iProjectID, and closes with DialogResult OK. Errors show in a message box instead
''' of propagating.
''' </summary>
Public Class frmSelectContactProject

    ''' <summary>
    ''' Row i here pairs with list item i, which btnOK_Click depends on.
    ''' </summary>
    Private table As System.Data.DataTable
    Private ms_OutlookContactID As String
    Private mi_ProjectID As Integer
    Public Property iProjectID() As Integer
        Set(ByVal value As Integer)
            mi_ProjectID = value
        End Set
        Get
            Return mi_ProjectID
        End Get
    End Property

    Public Property sOutlookContactID() As String
        Set(ByVal value As String)
            ms_OutlookContactID = value
        End Set
        Get
            Return ms_OutlookContactID
        End Get
    End Property

    Private Sub frmSelectContactProject_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'compose a query
        Dim sSQL As String = ""

        Try
            sSQL = "SELECT ProjectID "
            sSQL += " FROM tblContact "
            sSQL += " WHERE OutlookContactID = @OutlookContactID"

            Using Connection As New VistaDBConnection(My.Settings.DefaultConnectionString)
                Connection.Open()
                Dim Adapter As New VistaDBDataAdapter(sSQL, Connection)
                ' A contact ID left as Nothing is sent as an empty string rather than a null
                ' parameter.
                Adapter.SelectCommand.Parameters.AddWithValue("@OutlookContactID", If(ms_OutlookContactID, ""))
                table = New System.Data.DataTable()

                'fill tables with results
                Adapter.Fill(table)
            End Using

            Dim Row As DataRow
            For Each Row In table.Rows
                ' Items are added in row order, so the list index always equals the row index in
                ' table.
                lstProjects.Items.Add(BuildTreeNodeList(CInt(Row("ProjectID")), My.Settings.DefaultConnectionString))
            Next

        Catch ex As Exception
            Dim msTrace As String = ""

            Try
                msTrace = ex.StackTrace
            Catch exp As Exception
                msTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & ex.Message _
                 & " in SelectContactProject.Load" & ControlChars.NewLine _
                 & "Stack Trace:" & msTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Const CLASS_NAME As String = "SelectContactProject.OKClick"
        Try
            ' With no selection, SelectedIndex is -1 and Rows(-1) throws, so the catch shows a
            ' message and the dialog stays open.
            mi_ProjectID = CInt(table.Rows(lstProjects.SelectedIndex).Item("ProjectID"))

            ' Callers of ShowDialog read this to know a project was chosen.
            Me.DialogResult = Windows.Forms.DialogResult.OK

            Me.Close()


        Catch ex As Exception
            Dim msTrace As String = ""

            Try
                msTrace = ex.StackTrace
            Catch exp As Exception
                msTrace = "Unable to get stack trace."
            End Try

            MsgBox("The following error has occurred: " & ex.Message _
                & " in " & CLASS_NAME & ControlChars.NewLine _
                & "Stack trace:" & msTrace, MsgBoxStyle.Information, "MissingLink Project Center")

        End Try


    End Sub

    Private Sub lstProjects_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstProjects.DoubleClick
        ' Reuses the OK handler so a double-click selects and closes exactly as the button does.
        btnOK.PerformClick()
    End Sub

    Private Sub lstProjects_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstProjects.SelectedIndexChanged

    End Sub
End Class
