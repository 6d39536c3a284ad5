Imports VistaDB.Provider
''' <summary>
''' Lets the user pick task assignees by moving the same myItem instances between two list boxes. On
''' load, every active user from tblUsers is added to lstAvailableUsers. Adding first looks up the
''' selected user's email in the database again and refuses users without one, while removing moves
''' a user back with no check. Double-clicking a list runs the matching button, so its checks and
''' messages apply. OK requires at least one selected user before it closes with DialogResult.OK.
''' Every database error is caught and shown in a message box, so nothing propagates to the caller.
''' </summary>
Public Class frmAssign
    Private Sub btnAddItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddItem.Click
        Dim sSQL As String = ""
        Dim lActiveEmail As Boolean = False
        Try
            ' Every entry in SelectedItems is looked up and moved on its own, so with a
            ' MultiExtended selection of three users one click handles all three.
            If lstAvailableUsers.SelectedItems.Count > 0 Then
                Dim oItems(lstAvailableUsers.SelectedItems.Count - 1) As Object
                lstAvailableUsers.SelectedItems.CopyTo(oItems, 0)
                For Each oItem As Object In oItems
                lActiveEmail = False
                Using oConn As New VistaDBConnection(My.Settings.DefaultConnectionString)
                    oConn.Open()
                    sSQL = "SELECT UserEmail FROM tblUsers WHERE UserID = @UserID"
                    Using oAdapter As New VistaDBDataAdapter(sSQL, oConn)
                        ' If the selected entry is not a myItem, TryCast yields Nothing and
                        ' reading sUserID throws, which lands in the Catch below.
                        oAdapter.SelectCommand.Parameters.AddWithValue("@UserID", TryCast(oItem, myItem).sUserID)
                        Using oData As New DataTable
                            oAdapter.Fill(oData)
                            ' When no row is found or Fld returns an empty string, lActiveEmail
                            ' stays False and the user is rejected.
                            If oData.Rows.Count > 0 Then
                                If Fld(oData.Rows(0).Item("UserEmail"), "") <> "" Then
                                    lActiveEmail = True
                                End If
                            End If
                        End Using
                    End Using
                End Using
                ' The Using blocks have already closed the connection here, so moving on to the
                ' next user leaves nothing open.
                If lActiveEmail = False Then
                    MsgBox("The user you selected doesn't have a valid email address", MsgBoxStyle.Information, "SyreZa Project Center")
                    Continue For
                Else
                    ' The same object is added before it is removed, and the loop works on a
                    ' copy of the selection, so removing it does not disturb the loop.
                    lstSelectedUsers.Items.Add(oItem)
                    lstAvailableUsers.Items.Remove(oItem)
                End If
                Next
            Else
                MsgBox("You must select an item from the Available Users before you press add", MsgBoxStyle.Information, "SyreZa Project Center")
            End If
        Catch ex As Exception
            Dim sError As String = ""
            Try
                ' Reading StackTrace is wrapped separately so a failure there still lets the
                ' message below be shown.
                sError = ex.StackTrace
            Catch exx As Exception
                sError = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in frmAssign.AddItem" + vbCrLf + "Stack Trace:" & sError, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub
    Private Sub frmAssign_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sSQL As String = ""
        Try
            Using oConn As New VistaDBConnection(My.Settings.DefaultConnectionString)
                oConn.Open()
                ' Only IsActive = 1 users are loaded, and each is loaded once, so users cannot
                ' repeat unless this handler runs again.
                sSQL = "SELECT UserID, UserName, UserEmail FROM tblUsers WHERE IsActive = 1"
                Using oAdapter As New VistaDBDataAdapter(sSQL, oConn)
                    Using oData As New DataTable
                        oAdapter.Fill(oData)
                        For Each r As DataRow In oData.Rows
                            ' The column values are Objects passed to String parameters. The email
                            ' goes through Fld with "" so the constructor gets a string.
                            lstAvailableUsers.Items.Add(New myItem(r.Item("userID"), r.Item("UserName"), Fld(r.Item("UserEmail"), "")))
                        Next
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Dim sError As String = ""
            Try
                sError = ex.StackTrace
            Catch exx As Exception
                sError = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in frmAssign.Load" + vbCrLf + "Stack Trace:" & sError, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub
    'FORM-RELATED CODE STARTS HERE

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Cancel_Button already has DialogResult Cancel in the designer. Setting it here as well
        ' makes the closing result explicit.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Returning early keeps the dialog open, so OK never closes it with an empty selection.
        If lstSelectedUsers.Items.Count = 0 Then
            MsgBox("You must select some users!", MsgBoxStyle.Information, "SyreZa Project Center")
            Exit Sub
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnRemoveitem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveitem.Click
        Try
            ' Moving back needs no email check because the user passed that check when added.
            If lstSelectedUsers.SelectedItems.Count > 0 Then
                Dim oItems(lstSelectedUsers.SelectedItems.Count - 1) As Object
                lstSelectedUsers.SelectedItems.CopyTo(oItems, 0)
                For Each oItem As Object In oItems
                    lstAvailableUsers.Items.Add(oItem)
                    lstSelectedUsers.Items.Remove(oItem)
                Next
            Else
                MsgBox("You must select an item from the Selected Users list before you press remove", MsgBoxStyle.Information, "SyreZa Project Center")
            End If
        Catch ex As Exception
            Dim sError As String = ""
            Try
                sError = ex.StackTrace
            Catch exx As Exception
                sError = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in frmAssign.AddItem" + vbCrLf + "Stack Trace:" & sError, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    Private Sub lstAvailableUsers_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAvailableUsers.DoubleClick
        ' PerformClick sends the double-click through the add handler, so its email check and
        ' messages apply here too.
        btnAddItem.PerformClick()
    End Sub

    Private Sub lstAvailableUsers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstAvailableUsers.SelectedIndexChanged

    End Sub

    Private Sub lstSelectedUsers_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSelectedUsers.DoubleClick
        btnRemoveitem.PerformClick()
    End Sub

    Private Sub lstSelectedUsers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSelectedUsers.SelectedIndexChanged

    End Sub

End Class

''' <summary>
''' List entry for one user. It holds the id, name and email as strings and is shown in the list
''' boxes by name.
''' </summary>
Public Class myItem
    Private ms_UserID As String
    Private ms_UserName As String
    Private ms_UserEmail As String

    Public Property sUserEmail() As String
        Get
            Return ms_UserEmail
        End Get
        Set(ByVal value As String)
            ms_UserEmail = value
        End Set
    End Property
    Public Property sUserID() As String
        Get
            Return ms_UserID
        End Get
        Set(ByVal Value As String)
            ms_UserID = Value
        End Set
    End Property
    Public Property sUserName() As String
        Get
            Return ms_UserName
        End Get
        Set(ByVal Value As String)
            ms_UserName = Value
        End Set
    End Property
    Public Sub New(ByVal psUserID As String, ByVal psUserName As String, ByVal psUserEmail As String)
        ms_UserID = psUserID
        ms_UserName = psUserName
        ms_UserEmail = psUserEmail
    End Sub

    ''' <summary>
    ''' With no DisplayMember set, the ListBox shows each entry's ToString, so users appear by
    ''' UserName. Two users with the same name look identical.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return ms_UserName
    End Function

End Class
