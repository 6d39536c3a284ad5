Option Strict Off
Option Explicit On
Imports System.Data.SqlClient


''' <summary>
''' Loads a project's time entries from tblProjectTime into a DataTable and writes edits made to
''' that table back to the database. GetByProject must run first, because it builds the adapter and
''' command builder that Update then uses to push the table's pending inserts, edits and deletions.
''' The local VistaDB path is always taken, since both methods set their own bUseLocal flag to True.
''' Errors are re-raised as VB error 50001, with a category-specific message for one VistaDB error
''' code.
''' </summary>
Public Class CTime

    Private mi_TimeID As Integer
    Private mi_ProjectID As Integer
    Private ms_Desc As String
    Private ms_CategoryID As String
    Private ms_ActionDate As String
    Private ms_DateEntered As String
    Private md_NumHours As Decimal
    Private mb_IsLocked As Boolean
    Private mb_UseLocal As Boolean = True

    Private m_localadapter As VistaDB.Provider.VistaDBDataAdapter
    Private m_remoteadapter As SqlDataAdapter

    ''' <summary>
    ''' Shared by both methods: GetByProject fills it, callers change it through table, and Update
    ''' saves it.
    ''' </summary>
    Private m_datatable As DataTable

    Public Property table() As DataTable

        Get
            table = m_datatable
        End Get
        Set(ByVal value As DataTable)
            m_datatable = value
        End Set
    End Property
    Public Property localadapter() As VistaDB.Provider.VistaDBDataAdapter

        Get
            localadapter = m_localadapter
        End Get
        Set(ByVal value As VistaDB.Provider.VistaDBDataAdapter)
            m_localadapter = value
        End Set
    End Property
    Public Property remoteadapter() As SqlDataAdapter

        Get
            remoteadapter = m_remoteadapter
        End Get
        Set(ByVal value As SqlDataAdapter)
            m_remoteadapter = value
        End Set
    End Property


    ''' <summary>
    ''' Here cn is a connection string, not an open connection; the adapter creates its own
    ''' connection and opens and closes it for the fill.
    ''' </summary>
    Public Sub GetByProject(ByVal cn As String, ByVal pi_ProjectID As Integer)
        Dim cb As VistaDB.Provider.VistaDBCommandBuilder
        Dim ls_SQL As String
        Dim bUseLocal As Boolean = True

        Try
            ls_SQL = "SELECT TimeID, ProjectID, Description, DateEntered, Duration, IsLocked, ActionDate, CategoryID, UserID FROM tblProjectTime "
            ls_SQL = ls_SQL & " WHERE ProjectID = @ProjectID "

            ' A fresh table replaces any previous one, so unsaved edits in the old table are no
            ' longer reachable from this object.
            m_datatable = New DataTable

            If bUseLocal Then
                m_localadapter = New VistaDB.Provider.VistaDBDataAdapter(ls_SQL, cn)
                m_localadapter.SelectCommand.Parameters.AddWithValue("@ProjectID", pi_ProjectID)
                ' The command builder attaches to the adapter so that Update can generate INSERT,
                ' UPDATE and DELETE commands from this SELECT, which includes the TimeID key.
                cb = New VistaDB.Provider.VistaDBCommandBuilder(m_localadapter)
                m_localadapter.Fill(m_datatable)
            Else
                m_remoteadapter = New SqlDataAdapter(ls_SQL, cn)
                m_remoteadapter.SelectCommand.Parameters.AddWithValue("@ProjectID", pi_ProjectID)
                Dim cb2 As New System.Data.SqlClient.SqlCommandBuilder(m_remoteadapter)
                m_remoteadapter.Fill(m_datatable)
            End If


        Catch e As Exception
            Dim sStack As String = ""
            Try
                sStack = e.StackTrace
            Catch e2 As Exception
                sStack = "Unable to get stack trace."
            End Try

            Err.Raise(50001, "Time.GetByProject", "The following error has occurred: " & e.Message & " for Project ID " & pi_ProjectID.ToString & vbCrLf & "Stack Trace:" & sStack)

        End Try

    End Sub

    ''' <summary>
    ''' Sends the table's pending row changes through the adapter built by GetByProject. If
    ''' GetByProject has not run, the adapter is Nothing, and the general handler reports the
    ''' resulting error.
    ''' </summary>
    Public Sub Update()
        Dim bUseLocal As Boolean = True
        Try

            If bUseLocal Then
                m_localadapter.Update(m_datatable)
            Else
                m_remoteadapter.Update(m_datatable)

            End If
        Catch vex As VistaDB.Diagnostic.VistaDBSQLException
            ' The SQL-specific VistaDB exception is caught before the general VistaDB handler
            ' below, so it keeps its own plain message.
            Dim sStack As String = ""
            Try
                sStack = vex.StackTrace
            Catch e2 As Exception
                sStack = "Unable to get stack trace."
            End Try

            Err.Raise(50001, "Time.Update", "The following error has occurred: " & vex.Message & vbCrLf & "Stack Trace:" & sStack)
        Catch ex As VistaDB.Diagnostic.VistaDBException
            Dim sMessage As String = ""
            Dim sStack As String = ""
            Dim bRaiseError As Boolean = False
            Try
                sStack = ex.StackTrace
            Catch e2 As Exception
                sStack = "Unable to get stack trace."
            End Try

            ' When the exception carries code 172, the user sees a request to pick a valid
            ' category; any other code keeps the raw message and stack trace.
            If ex.Contains(172) = True Then
                sMessage = "You must select a valid Category!"
            Else
                sMessage = "The following error has occurred:" & ex.Message & vbCrLf & sStack
            End If

            Err.Raise(50001, "Time", sMessage)
        Catch e As Exception
            Dim sStack As String = ""
            Try
                sStack = e.StackTrace
            Catch e2 As Exception
                sStack = "Unable to get stack trace."
            End Try

            Err.Raise(50001, "Time.Update", "The following error has occurred: " & e.Message & vbCrLf & "Stack Trace:" & sStack)
        End Try

    End Sub
End Class
