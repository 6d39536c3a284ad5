''' <summary>
''' Builds an editable grid source for one project's user access. GetByProject loads the assigned
''' rows and appends a new row for every other user, and Update saves all changes through the same
''' adapter. GetByProject must run first, because otherwise m_adapter is Nothing and Update raises
''' error 50001.
''' </summary>
Public Class CUsers
    Private mi_ProjectID As Integer
    Private ms_UserID As String
    Private mb_CanAccess As Boolean
    Private m_datatable As DataTable
    Private m_adapter As VistaDB.Provider.VistaDBDataAdapter
    
    Property table() As DataTable
        Get
            table = m_datatable
        End Get
        Set(ByVal value As DataTable)
            m_datatable = value
        End Set
    End Property

    Property adapter() As VistaDB.Provider.VistaDBDataAdapter
        Get
            adapter = m_adapter
        End Get
        Set(ByVal value As VistaDB.Provider.VistaDBDataAdapter)
            m_adapter = value
        End Set
    End Property

    ''' <summary>
    ''' cn is a connection string, so each adapter opens and closes its own connection during Fill.
    ''' </summary>
    Public Sub GetByProject(ByVal cn As String, ByVal pi_ProjectID As Integer)

        Dim bLoaded As Boolean = True
        Dim oRow As DataRow
        Dim sSQL As String
        Dim cb As VistaDB.Provider.VistaDBCommandBuilder

        Try
            'The project's currently assigned users
            sSQL = "SELECT ProjectID, UserID, CanAccess FROM tblProjectUsers "
            sSQL &= " WHERE ProjectID = @ProjectID "
            m_datatable = New DataTable
            m_adapter = New VistaDB.Provider.VistaDBDataAdapter(sSQL, cn)
            m_adapter.SelectCommand.Parameters.AddWithValue("@ProjectID", pi_ProjectID)
            ' The command builder attaches to m_adapter and supplies the insert, update and delete
            ' commands that Update later relies on.
            cb = New VistaDB.Provider.VistaDBCommandBuilder(m_adapter)
            m_adapter.Fill(m_datatable)

            'Select all users not yet assigned to the project.
            ' If Users are never deleted, but only deactivated, we use could just use a bIsActive = True in the WHERE clause
            ' in case someone neglects to deactivate a Project User not working on the project.
            sSQL = "SELECT UserID FROM tblUsers "
            ' NOT IN with the same project parameter keeps the two lists disjoint, so no user
            ' appears twice. For example, if tblUsers holds A, B and C and project 5 has only A,
            ' the first query returns A and this one returns B and C.
            sSQL &= " WHERE UserID NOT IN (SELECT UserID FROM tblProjectUsers WHERE ProjectID = @ProjectID) "
            Using adapter2 As New VistaDB.Provider.VistaDBDataAdapter(sSQL, cn)
                Using dt As New DataTable
                    adapter2.SelectCommand.Parameters.AddWithValue("@ProjectID", pi_ProjectID)
                    adapter2.Fill(dt)

                    'Add the unassigned Users to the current project user table.  When users are assigned
                    'they automatically show in the grid, but not get added to the database until
                    'the Update() routine is called.
                    For Each row In dt.Rows
                        ' Rows made here have the Added state, so Update inserts every one of them
                        ' with CanAccess 0 unless the grid changed it. Rows loaded by Fill are
                        ' written only if they were edited.
                        oRow = m_datatable.NewRow
                        oRow("UserID") = row("UserID")
                        oRow("CanAccess") = 0   'Default access to No so admin has to explicitly turn on access
                        m_datatable.Rows.Add(oRow)
                    Next
                End Using
            End Using
        Catch ex As Exception
            Dim strStackTrace As String = ""
            Try
                strStackTrace = ex.StackTrace
            Catch exStack As Exception
                strStackTrace = "Unable to get stack trace."
            End Try
            Err.Raise(50001, "Users.GetByProject", "The following error has occurred: " & ex.Message & " for Project ID " & pi_ProjectID.ToString & vbCrLf & "Stack Trace:" & strStackTrace)
        End Try
    End Sub

    Public Sub Update()

        Try
            ' Sends each changed row to the database using the builder's commands.
            m_adapter.Update(m_datatable)
        Catch ex As Exception
            Dim strStackTrace As String = ""
            Try
                strStackTrace = ex.StackTrace
            Catch exStack As Exception
                strStackTrace = "Unable to get stack trace."
            End Try
            Err.Raise(50001, "Time.Update", "The following error has occurred: " & ex.Message & vbCrLf & "Stack Trace:" & strStackTrace)
        End Try

    End Sub
    
End Class
