''' <summary>
''' Shown by CHelper.MakeSureSingleLicenseExists when the database has no user yet. OK writes the
''' entered user into tblUsers as the active database owner and returns DialogResult.OK; the
''' caller then logs in with sUserID and sPwd. Cancel writes nothing and leaves both empty.
''' </summary>
Public Class frmCreateUser

#Region "Properties"
    Private ms_UserID As String = ""
    Private ms_Pwd As String = ""

    ''' <summary>The ID of the user created, set only on OK.</summary>
    Public Property sUserID() As String
        Get
            Return ms_UserID
        End Get
        Set(ByVal value As String)
            ms_UserID = value
        End Set
    End Property

    ''' <summary>The password of the user created, set only on OK.</summary>
    Public Property sPwd() As String
        Get
            Return ms_Pwd
        End Get
        Set(ByVal value As String)
            ms_Pwd = value
        End Set
    End Property
#End Region

#Region "Buttons"
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The dialog stays open until the user has been written, so a rejected entry can be
        ' corrected.
        If CreateUser() = True Then
            ms_UserID = Trim(txtUserID.Text)
            ms_Pwd = txtPWD.Text
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
#End Region

#Region "Database"
    ''' <summary>
    ''' Checks the entries and inserts the user into tblUsers as active and as the database owner.
    ''' Returns True only when the row was written; every refusal is explained to the user.
    ''' </summary>
    Private Function CreateUser() As Boolean
        If Trim(txtUserID.Text) = "" Then
            MsgBox("You must enter a User ID.", MsgBoxStyle.Information, "MissingLink Project Center")
            txtUserID.Focus()
            Return False
        End If
        If txtPWD.Text <> txtConfirmPWD.Text Then
            MsgBox("The password and Confirm Password must be the same.", MsgBoxStyle.Information, "MissingLink Project Center")
            txtPWD.Focus()
            Return False
        End If

        Try
            Dim oUser As New CUser
            oUser.sUserID = Trim(txtUserID.Text)
            oUser.sUserName = Trim(txtUserName.Text)
            oUser.sUserPWD = txtPWD.Text
            oUser.sUserEmail = Trim(txtUserEmail.Text)
            ' The first user of a database owns it.
            oUser.bIsActive = True
            oUser.bIsDBOwner = True
            oUser.AddNew()
            Return True
        Catch ex As Exception
            Dim sTrace As String = ""
            Try
                sTrace = ex.StackTrace
            Catch exTrace As Exception
                sTrace = "Unable to get stack trace."
            End Try
            If InStr(ex.Message, "Error 309") > 0 Then
                MsgBox("You cannot create the User ID """ & Trim(txtUserID.Text) & """ because it already exists.", MsgBoxStyle.Information, "MissingLink Project Center")
            Else
                MsgBox("The following error has occurred: " & ex.Message & " in CreateUser" & vbCrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")
            End If
            Return False
        End Try
    End Function
#End Region

#Region "Form Events"
    Private Sub frmCreateUser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The Windows user name is offered as the User ID.
        txtUserID.Text = Environment.UserName
    End Sub
#End Region

End Class
