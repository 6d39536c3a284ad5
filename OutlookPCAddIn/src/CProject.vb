Imports VistaDB
Imports VistaDB.Provider

''' <summary>
''' Holds one project's values in memory. AddNew writes them as a new tblProject row and reads back
''' the generated id. FindProjectByFolderID maps a mail folder id to a project id. Neither method
''' reads values from the database into the other fields.
''' </summary>
Public Class CProject

    Private mi_ProjectID As Integer
    Private ms_ShortProjectName As String = ""
    Private ms_LongProjectName As String = ""
    Private mb_IsActive As Boolean = True
    ''' <summary>
    ''' Defaults to 0 when no parent is set, and AddNew stores that 0 as it stands.
    ''' </summary>
    Private mi_ParentProjectID As Integer
    ''' <summary>
    ''' Left unset, this is Date.MinValue, and AddNew writes that value unchanged.
    ''' </summary>
    Private md_DateCreated As Date
    Private ms_ImportanceID As String = ""
    Private ms_ProjectCreatorUserID As String = ""

    Public Property iProjectID() As Integer
        Get
            Return mi_ProjectID
        End Get
        Set(ByVal value As Integer)
            mi_ProjectID = value
        End Set
    End Property

    Public Property sShortProjectName() As String
        Get
            Return ms_ShortProjectName
        End Get
        Set(ByVal value As String)
            ms_ShortProjectName = value
        End Set
    End Property


    Public Property sLongProjectName() As String
        Get
            Return ms_LongProjectName
        End Get
        Set(ByVal value As String)
            ms_LongProjectName = value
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

    Public Property iParentProjectID() As Integer
        Get
            Return mi_ParentProjectID
        End Get
        Set(ByVal value As Integer)
            mi_ParentProjectID = value
        End Set
    End Property

    Public Property dDateCreated() As Date
        Get
            Return md_DateCreated
        End Get
        Set(ByVal value As Date)
            md_DateCreated = value
        End Set
    End Property

    Public Property sImportanceID() As String
        Get
            Return ms_ImportanceID
        End Get
        Set(ByVal value As String)
            ms_ImportanceID = value
        End Set
    End Property

    Public Property sProjectCreatorUserID() As String
        Get
            Return ms_ProjectCreatorUserID
        End Get
        Set(ByVal value As String)
            ms_ProjectCreatorUserID = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the caller's connection, which must already be open. The insert runs first, then the
    ''' identity query on the same connection, and the result fills iProjectID. The insert never
    ''' uses mi_ProjectID's existing value.
    ''' </summary>
    Public Sub AddNew(ByVal cn As VistaDBConnection)

        Try

            ' ProjectID is not in the column list, so the database assigns it.
            Dim sql As String = "INSERT tblProject(ProjectShortName, ProjectLongName, IsActive, ParentProjectID, DateCreated, ImportanceID, ProjectCreatorUserID) "

            sql &= " VALUES (@ProjectShortName, @ProjectLongName, @IsActive, @ParentProjectID, @DateCreated, @ImportanceID, @ProjectCreatorUserID)"

            Dim cmd As New VistaDBCommand(sql, cn)
            cmd.Parameters.AddWithValue("@ProjectShortName", ms_ShortProjectName)
            cmd.Parameters.AddWithValue("@ProjectLongName", ms_LongProjectName)
            cmd.Parameters.AddWithValue("@IsActive", mb_IsActive)
            cmd.Parameters.AddWithValue("@ParentProjectID", mi_ParentProjectID)
            cmd.Parameters.AddWithValue("@DateCreated", md_DateCreated)
            cmd.Parameters.AddWithValue("@ImportanceID", ms_ImportanceID)
            cmd.Parameters.AddWithValue("@ProjectCreatorUserID", ms_ProjectCreatorUserID)
            cmd.ExecuteNonQuery()

            ' @@IDENTITY returns the last identity generated on this connection, so it has to
            ' follow the insert on the same cn. For example, if the new row got id 42, iProjectID
            ' becomes 42.
            sql = "SELECT @@IDENTITY "
            cmd = New VistaDBCommand(sql, cn)
            iProjectID = CInt(cmd.ExecuteScalar())

        Catch ex As Exception
            ' Any failure is raised again as a VB error carrying the original message and stack
            ' trace text. Callers therefore see an Err-style error, not the original exception
            ' type.
            Dim sStackTrace As String = ""
            ' Reading StackTrace is guarded so that building the error text cannot itself throw.
            Try
                sStackTrace = ex.StackTrace
            Catch exx As Exception
                sStackTrace = "Unable to get stack trace."
            End Try
            Err.Raise(55000, "SyreZaProjectCenter", "The following error occurred adding a new project: " & ex.Message & vbNewLine & "Stack Trace:" & sStackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the matching ProjectID, or 0 when no row matches. It opens and closes its own
    ''' connection from settings. The professional edition also filters by this machine's name and
    ''' the ProUserID setting, so one folder id can map to different projects for different machines
    ''' or users.
    ''' </summary>
    Public Function FindProjectByFolderID(ByVal psFolderID As String) As Integer

        Dim sql As String = ""

        Try
            FindProjectByFolderID = 0

            ' The two editions keep folder links in different tables, so the query text differs.
            If gbIsProfessionalVersion Then

                sql = "SELECT ProjectID FROM tblProjectProfessional "
                sql &= " WHERE MachineName = @MachineName "
                sql &= "   AND UserID = @UserID "
                sql &= "   AND OutlookEmailFolderID = @FolderID "

            Else

                sql = "SELECT ProjectID FROM tblProject "
                sql &= " WHERE OutlookEmailFolderID = @FolderID "

            End If


            Using cn As New VistaDBConnection(My.Settings.DefaultConnectionString)
                cn.Open()
                Using adap As New VistaDBDataAdapter(sql, cn)
                    ' Machine and user parameters are added only for the professional query,
                    ' because only that query contains their placeholders.
                    If gbIsProfessionalVersion Then
                        adap.SelectCommand.Parameters.AddWithValue("@MachineName", Environment.MachineName)
                        adap.SelectCommand.Parameters.AddWithValue("@UserID", My.Settings.ProUserID)
                    End If
                    adap.SelectCommand.Parameters.AddWithValue("@FolderID", psFolderID)
                    Using table As New DataTable
                        adap.Fill(table)
                        ' If several rows match, the first returned is used; with no ORDER BY,
                        ' which row that is is not fixed.
                        If table.Rows.Count > 0 Then
                            FindProjectByFolderID = CInt(table.Rows(0)("ProjectID"))
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' Err.Raise below still throws, so callers receive an error, not this 0.
            FindProjectByFolderID = 0
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch exx As Exception
                sStackTrace = "Unable to get stack trace."
            End Try
            Err.Raise(55000, "SyreZaProjectCenter", "The following error occurred adding a new project: " & ex.Message & vbNewLine & "Stack Trace:" & sStackTrace)
        End Try

    End Function

End Class
