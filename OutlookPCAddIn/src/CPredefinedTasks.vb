Imports VistaDB
Imports VistaDB.Provider

''' <summary>
''' Holds one predefined task header (id and description) plus an editable DataTable of its detail
''' rows, tied to a data adapter and command builder. Save writes the header, then the details. It
''' then rewrites ParentTaskID references that still hold temporary negative DetailIDs so they point
''' at the ids the database assigned.
''' </summary>
Public Class CPredefinedTasks

    Private mi_PredefinedTaskID As Integer
    Private ms_Description As String
    ''' <summary>
    ''' WithEvents makes m_adapter_RowUpdated run for each row during Update. Because the handler
    ''' follows the field, an adapter built later by Find is handled too.
    ''' </summary>
    Private WithEvents m_adapter As VistaDBDataAdapter
    ''' <summary>
    ''' Exposed through the table property for editing. Rows added here get negative DetailIDs until
    ''' they are saved.
    ''' </summary>
    Private m_table As DataTable
    Private m_builder As VistaDBCommandBuilder
    ''' <summary>
    ''' Filled by m_adapter_RowUpdated during Update with pairs of temporary and database DetailIDs,
    ''' then read by Save to fix ParentTaskID values.
    ''' </summary>
    Private TaskRelations As Collection

    Public Property iPredefinedTaskID() As Integer
        Get
            Return mi_PredefinedTaskID
        End Get
        Set(ByVal value As Integer)
            mi_PredefinedTaskID = value
        End Set
    End Property

    Public Property sDescription() As String
        Get
            Return ms_Description
        End Get
        Set(ByVal value As String)
            ms_Description = value
        End Set
    End Property
    ''' <summary>
    ''' Save updates whatever table is assigned here, so a replacement table needs the same detail
    ''' columns, including DetailID and PredefinedTaskID.
    ''' </summary>
    Public Property table() As DataTable
        Get
            Return m_table
        End Get
        Set(ByVal value As DataTable)
            m_table = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the adapter and fills m_table with the detail columns by selecting details for
    ''' PredefinedTaskID -1. Rows come back only if some detail row has that id. Errors are shown in
    ''' a message box and swallowed, so the object may be returned with these fields unset.
    ''' </summary>
    Public Sub New()
        Dim sql As String = ""

        Try
            TaskRelations = New Collection
            Using cn As New VistaDBConnection(My.Settings.DefaultConnectionString)
                cn.Open()
                sql = "SELECT * FROM tblPredefinedTasksDetail "
                sql += " WHERE PredefinedTaskID = @PredefinedTaskID "

                m_adapter = New VistaDBDataAdapter(sql, cn)
                ' The command builder generates the insert, update and delete commands that
                ' m_adapter.Update uses in Save.
                m_builder = New VistaDBCommandBuilder(m_adapter)

                m_adapter.SelectCommand.Parameters.AddWithValue("@PredefinedTaskID", -1)
                m_table = New DataTable
                m_adapter.Fill(m_table)
                ' New rows get DetailIDs -1, -2, -3 and so on. These cannot collide with positive
                ' database ids, and m_adapter_RowUpdated recognises them as unsaved by testing for
                ' a value below 0.
                m_table.Columns("DetailID").AutoIncrement = True
                m_table.Columns("DetailID").AutoIncrementSeed = -1
                m_table.Columns("DetailID").AutoIncrementStep = -1
            End Using
        Catch ex As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch exx As Exception
                sStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & vbNewLine & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' The order matters. The header is written first so a new task has an id, and that id is
    ''' stamped on added detail rows. The adapter then writes the detail rows, recording id pairs as
    ''' it goes. Finally, parent references are rewritten. All of it is one transaction on the
    ''' caller's connection, rolled back on an error. Errors are shown in a message box and not
    ''' rethrown, so callers cannot detect failure.
    ''' </summary>
    Public Sub Save(ByVal pcn As VistaDBConnection)

        Dim sql As String = ""
        Dim objTransaction As VistaDBTransaction

        Try
            objTransaction = pcn.BeginTransaction

            ' A task id of 0 means the header is not in the database yet; any other value updates
            ' the existing description.
            If mi_PredefinedTaskID <> 0 Then
                sql = "UPDATE tblPredefinedTasks"
                sql += " SET PredefinedDescription = @PredefinedDescription "
                sql += " WHERE PredefinedTaskID = @PredefinedTaskID "

                Using cmd As New VistaDBCommand(sql, pcn)
                    cmd.Parameters.AddWithValue("@PredefinedDescription", ms_Description)
                    cmd.Parameters.Add("@PredefinedTaskID", mi_PredefinedTaskID)
                    cmd.ExecuteNonQuery()
                End Using
            Else
                ' Inserts the header, then reads @@IDENTITY on the same connection and stores the
                ' result as the task id used for the detail rows.
                sql = "INSERT tblPredefinedTasks (PredefinedTaskID, PredefinedDescription) "
                sql += " VALUES (@PredefinedTaskID , @PredefinedDescription ) "
                Using cmd As New VistaDBCommand(sql, pcn)
                    cmd.Parameters.AddWithValue("@PredefinedDescription", ms_Description)
                    cmd.Parameters.Add("@PredefinedTaskID", mi_PredefinedTaskID)
                    cmd.ExecuteNonQuery()
                End Using

                'Need to assign the predefined task id
                sql = "SELECT @@IDENTITY "
                Using cmd As New VistaDBCommand(sql, pcn)
                    mi_PredefinedTaskID = cmd.ExecuteScalar
                End Using

            End If

            'Need to assign the predefined task id
            For Each dr As DataRow In m_table.Rows
                ' Only Added rows need the id; rows loaded by Find already carry it.
                If dr.RowState = DataRowState.Added Then
                    dr.Item("PredefinedTaskID") = mi_PredefinedTaskID
                End If
            Next

            ' Sends every added, changed and deleted detail row. m_adapter_RowUpdated fires after
            ' each row is written.
            m_adapter.SelectCommand.Connection = pcn
            m_builder.RefreshSchema()
            TaskRelations.Clear()
            m_adapter.Update(m_table)

            ' Child rows saved with a parent's temporary id are pointed at the real id. For
            ' example, a parent added as DetailID -1 and saved as 57 turns a child's ParentTaskID
            ' of -1 into 57. The database is changed first, then m_table is brought in line.
            For Each task As CTaskRelationship In TaskRelations
                sql = "UPDATE tblPredefinedTasksDetail SET ParentTaskID = @DatabaseValue WHERE ParentTaskID = @DatatableValue "
                Using cmd As New VistaDBCommand(sql, pcn)
                    cmd.Parameters.AddWithValue("@Databasevalue", task.iDatabaseTaskID)
                    cmd.Parameters.AddWithValue("@Datatablevalue", task.iDatatableTaskID)
                    cmd.ExecuteNonQuery()
                End Using
            Next

            For Each dr As DataRow In m_table.Rows
                For Each task As CTaskRelationship In TaskRelations
                    If dr.Item("DetailID") = task.iDatatableTaskID Then dr.Item("DetailID") = task.iDatabaseTaskID
                    If Not IsDBNull(dr.Item("ParentTaskID")) AndAlso dr.Item("ParentTaskID") = task.iDatatableTaskID Then dr.Item("ParentTaskID") = task.iDatabaseTaskID
                Next
            Next
            m_table.AcceptChanges()
            objTransaction.Commit()

        Catch ex As Exception
            If pcn.TransactionMode = (VistaDBTransaction.TransactionMode.On) Then
                objTransaction.Rollback()
            End If
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch exx As Exception
                sStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & vbNewLine & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try

    End Sub


    ''' <summary>
    ''' Works on the id passed in, not on this object's fields, and leaves the fields and m_table
    ''' unchanged. Details go before the header, and both deletes share one transaction on the
    ''' caller's connection.
    ''' </summary>
    Public Sub Delete(ByVal pi_PredefinedTaskID As Integer, ByVal pcn As VistaDBConnection)

        Dim sql As String = ""
        Dim objTransaction As VistaDBTransaction

        Try
            objTransaction = pcn.BeginTransaction

            sql = "DELETE FROM tblPredefinedTasksDetail WHERE PredefinedTaskID = @PredefinedTaskID"
            Using cmd As New VistaDBCommand(sql, pcn)
                cmd.Parameters.AddWithValue("@PredefinedTaskID", pi_PredefinedTaskID)
                cmd.ExecuteNonQuery()
            End Using

            sql = "DELETE FROM tblPredefinedTasks WHERE PredefinedTaskID = @PredefinedTaskID"
            Using cmd As New VistaDBCommand(sql, pcn)
                cmd.Parameters.AddWithValue("@PredefinedTaskID", pi_PredefinedTaskID)
                cmd.ExecuteNonQuery()
            End Using

            objTransaction.Commit()

        Catch ex As Exception
            ' Rolls back only when the connection reports that a transaction is on. The error is
            ' then shown in a message box and not rethrown.
            If pcn.TransactionMode = (VistaDBTransaction.TransactionMode.On) Then
                objTransaction.Rollback()
            End If
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch exx As Exception
                sStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & vbNewLine & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try

    End Sub
    ''' <summary>
    ''' Loads the header fields for the given id, then rebuilds the adapter, builder and detail
    ''' table on the caller's connection. If no header row exists, the fields keep their previous
    ''' values, but the detail table is still replaced.
    ''' </summary>
    Public Sub Find(ByVal pi_PredefinedTaskID As Integer, ByVal pcn As VistaDBConnection)
        Dim sql As String = ""

        Try

            sql = "SELECT PredefinedTaskID, PredefinedDescription FROM tblPredefinedTasks "
            sql += " WHERE PredefinedTaskID = @PredefinedTaskID "

            Using adap As New VistaDBDataAdapter(sql, pcn)
                adap.SelectCommand.Parameters.AddWithValue("@PredefinedTaskID", pi_PredefinedTaskID)
                Using table As New DataTable
                    adap.Fill(table)
                    If table.Rows.Count > 0 Then
                        mi_PredefinedTaskID = CInt(table.Rows(0).Item("PredefinedTaskID"))
                        ms_Description = CStr(table.Rows(0).Item("PredefinedDescription"))
                    End If
                End Using
            End Using


            'Load the predefined task detail table
            sql = "SELECT * FROM tblPredefinedTasksDetail "
            sql += " WHERE PredefinedTaskID = @PredefinedTaskID "

            ' Replaces the adapter created in New; because the field is WithEvents, the RowUpdated
            ' handler moves to the new adapter.
            m_adapter = New VistaDBDataAdapter(sql, pcn)
            m_builder = New VistaDBCommandBuilder(m_adapter)

            m_adapter.SelectCommand.Parameters.AddWithValue("@PredefinedTaskID", pi_PredefinedTaskID)
            m_table = New DataTable
            m_adapter.Fill(m_table)
            ' Same negative numbering as in New, so rows added after a Find are also recognised as
            ' unsaved.
            m_table.Columns("DetailID").AutoIncrement = True
            m_table.Columns("DetailID").AutoIncrementSeed = -1
            m_table.Columns("DetailID").AutoIncrementStep = -1

        Catch ex As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch exx As Exception
                sStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & vbNewLine & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try

    End Sub

    Private Sub m_adapter_RowUpdated(ByVal sender As Object, ByVal e As VistaDBRowUpdatedEventArgs) Handles m_adapter.RowUpdated

        Dim sql As String = ""
        ' A fresh pair object is made on every call, but it is kept only when the row qualifies.
        Dim TaskRelationship As New CTaskRelationship

        Try


            ' During RowUpdated the row still reports Added, because the adapter accepts its
            ' changes only after this event.
            If (e.Row.RowState = DataRowState.Added) AndAlso (e.Row.Item("DetailID") < 0) Then
                sql = "SELECT @@IDENTITY"

                Using cmd As New VistaDBCommand(sql, e.Command.Connection)
                    TaskRelationship.iDatabaseTaskID = cmd.ExecuteScalar
                    TaskRelationship.iDatatableTaskID = e.Row.Item("DetailID")
                    TaskRelations.Add(TaskRelationship)
                End Using

            End If

        Catch ex As Exception
            Dim sStackTrace As String = ""
            Try
                sStackTrace = ex.StackTrace
            Catch exx As Exception
                sStackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & vbNewLine & "Stack Trace:" & sStackTrace, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try


    End Sub

End Class


''' <summary>
''' Pairs a detail row's temporary negative DetailID from the DataTable with the id the database
''' assigned on insert.
''' </summary>
Friend Class CTaskRelationship

    Private mi_DatabaseTaskID As Integer
    Private mi_DatatableTaskID As Integer

    Public Property iDatabaseTaskID() As Integer
        Get
            Return mi_DatabaseTaskID
        End Get
        Set(ByVal value As Integer)
            mi_DatabaseTaskID = value
        End Set
    End Property

    Public Property iDatatableTaskID() As Integer
        Get
            Return mi_DatatableTaskID
        End Get
        Set(ByVal value As Integer)
            mi_DatatableTaskID = value
        End Set
    End Property

End Class
