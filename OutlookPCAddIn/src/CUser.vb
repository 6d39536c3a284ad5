Public Class CUser
    Private ms_UserID As String
    Private ms_UserName As String
    Private ms_UserEmail As String
    Private ms_UserPWD As String
    Private mb_ChangedPWDNextLogin As Boolean = False
    Private mb_IsActive As Boolean = False
    Private mb_IsDBOwner As Boolean = False

    ''' <summary>
    ''' sUserID is the key that both Find and Update match on, so changing it after Find makes
    ''' Update write to a different row.
    ''' </summary>
    Public Property sUserID() As String
        Get
            Return ms_UserID
        End Get
        Set(ByVal value As String)
            ms_UserID = value
        End Set
    End Property

    Public Property sUserName() As String
        Get
            Return ms_UserName
        End Get
        Set(ByVal value As String)
            ms_UserName = value
        End Set
    End Property

    Public Property sUserEmail() As String
        Get
            Return ms_UserEmail
        End Get
        Set(ByVal value As String)
            ms_UserEmail = value
        End Set
    End Property

    Public Property sUserPWD() As String
        Get
            Return ms_UserPWD
        End Get
        Set(ByVal value As String)
            ms_UserPWD = value
        End Set
    End Property

    Public Property bChangePWDNextLogin() As Boolean
        Get
            Return mb_ChangedPWDNextLogin
        End Get
        Set(ByVal value As Boolean)
            mb_ChangedPWDNextLogin = value
        End Set
    End Property

    Public Property bIsActive() As Boolean
        Get
            Return mb_IsActive
        End Get
        Set(ByVal value As Boolean)
            mb_IsActive = value
        End Set
    End Property

    Public Property bIsDBOwner() As Boolean
        Get
            Return mb_IsDBOwner
        End Get
        Set(ByVal value As Boolean)
            mb_IsDBOwner = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True and overwrites all seven fields when a row matches. Returns False and leaves
    ''' every field as it was when none does, so a failed lookup does not clear data loaded earlier.
    ''' The Using blocks dispose the connection and adapter before the function returns.
    ''' </summary>
    Public Function Find(ByVal psUserID As String) As Boolean
        Dim sSQL As String

        Try
            Using cn As New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
                cn.Open()

                sSQL = "SELECT UserID, UserName, UserPWD, UserEmail, ChangePWDNextLogin, IsActive, IsDBOwner FROM tblUsers "
                sSQL &= " WHERE UserID = @UserID "

                Using da As New VistaDB.Provider.VistaDBDataAdapter(sSQL, cn)
                    ' The ID is passed as a parameter rather than joined into the SQL text, so
                    ' quotes in it cannot change the query.
                    da.SelectCommand.Parameters.AddWithValue("@UserID", psUserID)

                    Using cb As New VistaDB.Provider.VistaDBCommandBuilder(da)

                        Using dt As New DataTable
                            da.Fill(dt)
                            Find = False
                            ' UserID is matched exactly, so only row 0 is read even if more rows
                            ' came back.
                            If dt.Rows.Count > 0 Then
                                Find = True
                                ' Each column goes through Fld, with an empty string as the
                                ' fallback for text and False for the flags.
                                ms_UserID = Fld(dt.Rows(0)("UserID"), "")
                                ms_UserName = Fld(dt.Rows(0)("UserName"), "")
                                ms_UserEmail = Fld(dt.Rows(0)("UserEmail"), "")
                                ms_UserPWD = Fld(dt.Rows(0)("UserPWD"), "")
                                mb_ChangedPWDNextLogin = Fld(dt.Rows(0)("ChangePWDNextLogin"), False)
                                mb_IsActive = Fld(dt.Rows(0)("IsActive"), False)
                                mb_IsDBOwner = Fld(dt.Rows(0)("IsDBOwner"), False)
                            End If
                        End Using
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' Any failure, including a bad connection string, reaches the caller as error 50001.
            ' Its description carries the original message and stack trace, and the inner Try
            ' keeps building that text from failing.
            Dim strStackTrace As String = ""
            Try
                strStackTrace = ex.StackTrace
            Catch exStack As Exception
                strStackTrace = "Unable to get stack trace."
            End Try
            Err.Raise(50001, "SyreZa Project Center", "The following error has occurred: " & vbCrLf & ex.Message & vbCrLf & "Stack Trace:" & strStackTrace)
        End Try
    End Function

    ''' <summary>
    ''' Inserts a new tblUsers row from the fields. A UserID that is already stored is refused by
    ''' the database (error 309); that exception reaches the caller as it is.
    ''' </summary>
    Public Sub AddNew()
        Dim sSQL As String

        Using cn As New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
            cn.Open()

            sSQL = "INSERT INTO tblUsers (UserID, UserName, UserPWD, UserEmail, ChangePWDNextLogin, IsActive, IsDBOwner) "
            sSQL &= " VALUES (@UserID, @UserName, @UserPWD, @UserEmail, @ChangePWDNextLogin, @IsActive, @IsDBOwner)"

            Using cm As New VistaDB.Provider.VistaDBCommand(sSQL, cn)
                cm.Parameters.AddWithValue("@UserID", ms_UserID)
                cm.Parameters.AddWithValue("@UserName", ms_UserName)
                cm.Parameters.AddWithValue("@UserPWD", ms_UserPWD)
                cm.Parameters.AddWithValue("@UserEmail", ms_UserEmail)
                cm.Parameters.AddWithValue("@ChangePWDNextLogin", mb_ChangedPWDNextLogin)
                cm.Parameters.AddWithValue("@IsActive", mb_IsActive)
                cm.Parameters.AddWithValue("@IsDBOwner", mb_IsDBOwner)
                cm.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Writes every non-key field to the row whose UserID equals sUserID, so fields not touched
    ''' since Find go back unchanged. If no row has that ID, zero rows are affected and no error is
    ''' raised, because this method never inserts a user.
    ''' </summary>
    Public Sub Update()
        Dim sSQL As String

        Try
            Using cn As New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
                cn.Open()

                sSQL = "UPDATE tblUsers"
                sSQL &= " SET UserName = @UserName, UserPWD = @UserPWD, "
                sSQL &= "     UserEmail = @UserEmail, ChangePWDNextLogin = @ChangePWDNextLogin, "
                sSQL &= "     IsActive = @IsActive, IsDBOwner = @IsDBOwner"
                sSQL &= " WHERE UserID = @UserID "

                Using cm As New VistaDB.Provider.VistaDBCommand(sSQL, cn)
                    cm.Parameters.AddWithValue("@UserID", ms_UserID)
                    cm.Parameters.AddWithValue("@UserName", ms_UserName)
                    cm.Parameters.AddWithValue("@UserPWD", ms_UserPWD)
                    cm.Parameters.AddWithValue("@UserEmail", ms_UserEmail)
                    cm.Parameters.AddWithValue("@ChangePWDNextLogin", mb_ChangedPWDNextLogin)
                    cm.Parameters.AddWithValue("@IsActive", mb_IsActive)
                    cm.Parameters.AddWithValue("@IsDBOwner", mb_IsDBOwner)
                    cm.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            Dim strStackTrace As String = ""
            Try
                strStackTrace = ex.StackTrace
            Catch exStack As Exception
                strStackTrace = "Unable to get stack trace."
            End Try
            ' This uses the same error number as Find, so callers can handle both failures in one
            ' place.
            Err.Raise(50001, "SyreZa Project Center", "The following error has occurred: " & vbCrLf & ex.Message & vbCrLf & "Stack Trace:" & strStackTrace)
        End Try
    End Sub

End Class
