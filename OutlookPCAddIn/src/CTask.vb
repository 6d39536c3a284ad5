Option Strict Off
Option Explicit On

''' <summary>
''' Holds one row of tblTask in private fields and moves it to and from the embedded VistaDB
''' database. Find fills the fields from a TaskID. AddNew inserts them as a new row plus a
''' tblTaskProfessional link for this machine and user, and Save writes them back over the row named
''' by iTaskID; these three use a connection supplied by the caller. Exists and Delete instead open
''' their own connection from the default connection string and act on the TaskID already held, so
''' iTaskID must be set or Find called first. Every failure is re-raised as a numbered VB error that
''' carries the original message and stack trace.
''' </summary>
Public Class CTask

    Private mi_TaskID As Integer
    Private mi_ProjectID As Integer
    Private ms_TaskDesc As String = ""
    Private ms_TaskSummary As String = ""
    Private mb_HasBeenCompleted As Boolean = False
    Private ms_ImportanceID As String = ""
    ''' <summary>
    ''' Kept as a string: Find assigns the column value to it, and AddNew and Save pass it to the
    ''' database unchanged.
    ''' </summary>
    Private ms_DateTransferred As String
    ''' <summary>
    ''' Raw bytes of the ActualTask column, which AddNew and Save bind as an Image parameter.
    ''' </summary>
    Private mb_Task As Byte()
    Private ms_Connection As String
    Private ms_OutlookTaskID As String
    Private mi_TaskOrder As Integer
    ''' <summary>
    ''' AddNew sends NULL only when this equals 1/1/4501; Save sends NULL only when it holds the
    ''' default Date, and otherwise the value as held.
    ''' </summary>
    Private md_TaskStartDate As Date
    Private md_TaskDueDate As Date
    ''' <summary>
    ''' Zero means no parent: AddNew and Save send NULL for it, and Find reads the column through
    ''' Fld with a fallback of 0.
    ''' </summary>
    Private mi_ParentTaskID As Integer
    Private ms_TaskDetails As String

    Public Property iParentTaskID() As Integer
        Get
            iParentTaskID = mi_ParentTaskID
        End Get
        Set(ByVal value As Integer)
            mi_ParentTaskID = value
        End Set
    End Property

    Public Property iTaskOrder() As Integer
        Get
            iTaskOrder = mi_TaskOrder
        End Get
        Set(ByVal value As Integer)
            mi_TaskOrder = value
        End Set
    End Property

    Public Property iTaskID() As Integer
        Get
            iTaskID = mi_TaskID
        End Get
        Set(ByVal value As Integer)
            mi_TaskID = value
        End Set
    End Property

    Public Property iProjectID() As Integer
        Get
            iProjectID = mi_ProjectID
        End Get
        Set(ByVal value As Integer)
            mi_ProjectID = value
        End Set
    End Property

    Public Property sTaskDesc() As String
        Get
            sTaskDesc = ms_TaskDesc
        End Get
        Set(ByVal value As String)
            ms_TaskDesc = value
        End Set
    End Property

    Public Property sImportanceID() As String
        Get
            sImportanceID = ms_ImportanceID
        End Get
        Set(ByVal value As String)
            ms_ImportanceID = value
        End Set
    End Property

    Public Property sDateTransferred() As String
        Get
            sDateTransferred = ms_DateTransferred
        End Get
        Set(ByVal value As String)
            ms_DateTransferred = value
        End Set
    End Property

    Public Property bTask() As Byte()
        Get
            bTask = mb_Task
        End Get
        Set(ByVal value As Byte())
            mb_Task = value
        End Set
    End Property

    Public Property sOutlookTaskID() As String
        Get
            sOutlookTaskID = ms_OutlookTaskID
        End Get
        Set(ByVal value As String)
            ms_OutlookTaskID = value
        End Set
    End Property

    Public Property sTaskSummary() As String
        Get
            sTaskSummary = ms_TaskSummary
        End Get
        Set(ByVal value As String)
            ms_TaskSummary = value
        End Set
    End Property

    Public Property bHasBeenCompleted() As Boolean
        Get
            bHasBeenCompleted = mb_HasBeenCompleted
        End Get
        Set(ByVal value As Boolean)
            mb_HasBeenCompleted = value
        End Set
    End Property

    Public Property dTaskStartDate() As Date
        Get
            dTaskStartDate = md_TaskStartDate
        End Get
        Set(ByVal value As Date)
            md_TaskStartDate = value
        End Set
    End Property

    Public Property dTaskDueDate() As Date
        Get
            dTaskDueDate = md_TaskDueDate
        End Get
        Set(ByVal value As Date)
            md_TaskDueDate = value
        End Set
    End Property

    Public Property sTaskDetails() As String
        Get
            sTaskDetails = ms_TaskDetails
        End Get
        Set(ByVal value As String)
            ms_TaskDetails = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the row with the given TaskID into this object's fields; the connection comes from the
    ''' caller and is not closed here.
    ''' </summary>
    Public Sub Find(ByVal piTaskID As Integer, ByVal cn As VistaDB.Provider.VistaDBConnection)
        Dim da As VistaDB.Provider.VistaDBDataAdapter
        Dim cb As VistaDB.Provider.VistaDBCommandBuilder
        Dim dt As DataTable
        Dim dr As DataRow
        Dim ls_SQL As String

        Try
            ' The ID is stored before the query runs, so a later Save, Exists or Delete targets it
            ' even if reading the row then fails.
            mi_TaskID = piTaskID
            ls_SQL = "SELECT ProjectID, TaskDesc, ImportanceID, DateTransferred, ActualTask, OutlookTaskID, TaskSummary, HasBeenCompleted, "
            ' The ID is an Integer, so concatenating it into the query adds only digits and an
            ' optional minus sign.
            ls_SQL = ls_SQL & " TaskOrder, TaskStartDate, TaskDueDate, ParentTaskID, TaskDetails FROM tblTask WHERE TaskID = " & piTaskID.ToString
            da = New VistaDB.Provider.VistaDBDataAdapter(ls_SQL, cn)
            cb = New VistaDB.Provider.VistaDBCommandBuilder(da)
            dt = New DataTable
            da.Fill(dt)
            ' With no matching row, Rows(0) throws, and the handler below re-raises that as error
            ' 55000, so a missing task never returns quietly with stale fields.
            dr = dt.Rows(0)
            ' Under Option Strict Off these six columns are converted implicitly, so a NULL in
            ' ProjectID, TaskDesc, TaskSummary, ImportanceID, DateTransferred or ActualTask throws
            ' instead of giving a default.
            mi_ProjectID = dr("ProjectID")
            ms_TaskDesc = dr("TaskDesc")
            ms_TaskSummary = dr("TaskSummary")
            ms_ImportanceID = dr("ImportanceID")
            ms_DateTransferred = dr("DateTransferred")
            mb_Task = dr("ActualTask")
            ' The remaining columns are read through Fld, each with a fallback value of the
            ' field's type.
            ms_OutlookTaskID = Fld(dr("OutlookTaskID"), "")
            mb_HasBeenCompleted = Fld(dr("HasBeenCompleted"), False)
            mi_TaskOrder = Fld(dr("TaskOrder"), 0)
            ' IIf evaluates both branches; when Fld gives an empty string, the Nothing branch
            ' leaves the Date at its default of 1/1/0001, otherwise the text is converted to a
            ' Date.
            md_TaskStartDate = IIf(Fld(dr("TaskStartDate"), "") <> "", Fld(dr("TaskStartDate"), ""), Nothing)
            md_TaskDueDate = IIf(Fld(dr("TaskDueDate"), "") <> "", Fld(dr("TaskDueDate"), ""), Nothing)
            mi_ParentTaskID = Fld(dr("ParentTaskID"), 0)
            ms_TaskDetails = Fld(dr("TaskDetails"), "")

        Catch e As Exception
            Dim sStack As String = ""
            ' Reading StackTrace has its own Try, so a failure there cannot replace the original
            ' error.
            Try
                sStack = e.StackTrace
            Catch e2 As Exception
                sStack = "Unable to get stack trace."
            End Try

            ' Err.Raise throws, so the caller receives one VB error 55000 whose description holds
            ' the original message followed by the stack trace.
            Err.Raise(55000, "SyreZaProjectCenter", "The following error occurred finding a new Task: " & e.Message & vbCrLf & "Stack Trace:" & sStack)
        End Try

    End Sub


    ''' <summary>
    ''' Inserts the held fields as a new tblTask row, then records the creating machine and user in
    ''' tblTaskProfessional. The new TaskID comes back only through the optional ByRef argument;
    ''' mi_TaskID is left unchanged.
    ''' </summary>
    Public Sub AddNew(ByVal cn As VistaDB.Provider.VistaDBConnection, Optional ByRef pi_TaskID As Integer = 0)
        Dim iReturn As Integer
        Dim cm As VistaDB.Provider.VistaDBCommand
        Dim ls_SQL As String

        Try

            ls_SQL = "INSERT tblTask (ProjectID, TaskDesc, ImportanceID, DateTransferred, ActualTask, OutlookTaskID, TaskSummary, "
            ls_SQL = ls_SQL & " HasBeenCompleted, TaskOrder, TaskStartDate, TaskDueDate, ParentTaskID, TaskDetails) "
            ls_SQL = ls_SQL & " VALUES (@ProjectID, @TaskDesc, @ImportanceID, @DateTransferred, @ActualTask, @OutlookTaskID, @TaskSummary, "
            ls_SQL = ls_SQL & " @HasBeenCompleted, @TaskOrder, @TaskStartDate, @TaskDueDate, @ParentTaskID, @TaskDetails) "

            cm = New VistaDB.Provider.VistaDBCommand(ls_SQL, cn)

            ' Values are bound as parameters, so quotes or other text in descriptions reach the
            ' table exactly as held.
            cm.Parameters.AddWithValue("@ProjectID", mi_ProjectID)
            cm.Parameters.AddWithValue("@TaskDesc", ms_TaskDesc)
            cm.Parameters.AddWithValue("@ImportanceID", ms_ImportanceID)
            cm.Parameters.AddWithValue("@DateTransferred", ms_DateTransferred)
            ' The byte array from bTask is bound with an explicit Image type rather than through
            ' AddWithValue.
            cm.Parameters.Add("@ActualTask", SqlDbType.Image).Value = bTask
            cm.Parameters.AddWithValue("@OutlookTaskID", ms_OutlookTaskID)
            cm.Parameters.AddWithValue("@TaskSummary", ms_TaskSummary)
            cm.Parameters.AddWithValue("@HasBeenCompleted", mb_HasBeenCompleted)
            cm.Parameters.AddWithValue("@TaskOrder", mi_TaskOrder)
            ' Only the exact value 1/1/4501 maps to NULL here; any other date, including an unset
            ' one, is stored as given.
            cm.Parameters.AddWithValue("@TaskStartDate", IIf(md_TaskStartDate = #1/1/4501#, DBNull.Value, md_TaskStartDate))
            cm.Parameters.AddWithValue("@TaskDueDate", IIf(md_TaskDueDate = #1/1/4501#, DBNull.Value, md_TaskDueDate))
            ' A zero parent ID is stored as NULL: for example, 0 goes in as NULL and 17 goes in as
            ' 17.
            cm.Parameters.AddWithValue("@ParentTaskID", IIf(mi_ParentTaskID = 0, DBNull.Value, mi_ParentTaskID))
            cm.Parameters.AddWithValue("@TaskDetails", ms_TaskDetails)

            cm.ExecuteNonQuery()

            ' @@IDENTITY is read on the same connection straight after the tblTask insert, and
            ' before the second insert, which needs this ID as its TaskID.
            ls_SQL = "SELECT @@IDENTITY "
            cm = New VistaDB.Provider.VistaDBCommand(ls_SQL, cn)
            ' ExecuteScalar returns an Object, which Option Strict Off converts to Integer on
            ' assignment.
            iReturn = cm.ExecuteScalar

            ls_SQL = "INSERT tblTaskProfessional (TaskID, MachineName, UserID, OutlookTaskID)"
            ls_SQL = ls_SQL & " VALUES (@TaskID, @MachineName, @UserID, @OutlookTaskID)"
            cm = New VistaDB.Provider.VistaDBCommand(ls_SQL, cn)
            cm.Parameters.AddWithValue("@TaskID", iReturn)
            ' The link row ties the new task to this computer's name and to the ProUserID value
            ' from the add-in settings.
            cm.Parameters.AddWithValue("@MachineName", Environment.MachineName)
            cm.Parameters.AddWithValue("@UserID", My.Settings.ProUserID)
            cm.Parameters.AddWithValue("@OutlookTaskID", ms_OutlookTaskID)
            cm.ExecuteNonQuery()

            ' Set only after both inserts succeed; if either fails, Err.Raise throws first and the
            ' argument keeps its incoming value.
            pi_TaskID = iReturn

        Catch e As Exception
            Dim sStack As String = ""
            Try
                sStack = e.StackTrace
            Catch e2 As Exception
                sStack = "Unable to get stack trace."
            End Try

            Err.Raise(55000, "SyreZaProjectCenter", "The following error occurred adding a new Task: " & e.Message & vbCrLf & "Stack Trace:" & sStack)
        End Try

    End Sub

    ''' <summary>
    ''' Overwrites every column of the tblTask row whose TaskID equals iTaskID with the held values.
    ''' If no row matches, nothing changes and no error is raised.
    ''' </summary>
    Public Sub Save(ByVal cn As VistaDB.Provider.VistaDBConnection)
        Dim cm As VistaDB.Provider.VistaDBCommand
        Dim ls_SQL As String

        Try

            ls_SQL = "UPDATE tblTask Set ProjectID = @ProjectID, TaskDesc = @TaskDesc, "
            ls_SQL = ls_SQL & " ImportanceID = @ImportanceID, DateTransferred = @DateTransferred, ActualTask = @ActualTask, "
            ls_SQL = ls_SQL & " OutlookTaskID = @OutlookTaskID, TaskSummary = @TaskSummary, HasBeenCompleted = @HasBeenCompleted, "
            ls_SQL = ls_SQL & " TaskOrder = @TaskOrder, TaskStartDate = @TaskStartDate, TaskDueDate = @TaskDueDate,  "
            ls_SQL = ls_SQL & " ParentTaskID = @ParentTaskID, TaskDetails = @TaskDetails "
            ls_SQL = ls_SQL & " WHERE TaskID = @TaskID"

            cm = New VistaDB.Provider.VistaDBCommand(ls_SQL, cn)

            cm.Parameters.AddWithValue("@TaskID", mi_TaskID)
            cm.Parameters.AddWithValue("@ProjectID", mi_ProjectID)
            cm.Parameters.AddWithValue("@TaskDesc", ms_TaskDesc)
            cm.Parameters.AddWithValue("@ImportanceID", ms_ImportanceID)
            cm.Parameters.AddWithValue("@DateTransferred", ms_DateTransferred)
            cm.Parameters.Add("@ActualTask", SqlDbType.Image).Value = bTask
            cm.Parameters.AddWithValue("@OutlookTaskID", ms_OutlookTaskID)
            cm.Parameters.AddWithValue("@TaskSummary", ms_TaskSummary)
            cm.Parameters.AddWithValue("@HasBeenCompleted", mb_HasBeenCompleted)
            cm.Parameters.AddWithValue("@TaskOrder", mi_TaskOrder)
            ' Unlike AddNew, the default Date is written as NULL and any other date is sent as
            ' held.
            cm.Parameters.AddWithValue("@TaskStartDate", IIf(md_TaskStartDate = Nothing, DBNull.Value, md_TaskStartDate))
            cm.Parameters.AddWithValue("@TaskDueDate", IIf(md_TaskDueDate = Nothing, DBNull.Value, md_TaskDueDate))
            cm.Parameters.AddWithValue("@ParentTaskID", IIf(mi_ParentTaskID = 0, DBNull.Value, mi_ParentTaskID))
            cm.Parameters.AddWithValue("@TaskDetails", ms_TaskDetails)

            cm.ExecuteNonQuery()

        Catch e As Exception
            Dim sStack As String = ""
            Try
                sStack = e.StackTrace
            Catch e2 As Exception
                sStack = "Unable to get stack trace."
            End Try

            Err.Raise(55000, "SyreZaProjectCenter", "The following error occurred updating a Task: " & e.Message & vbCrLf & "Stack Trace:" & sStack)
        End Try

    End Sub


    ''' <summary>
    ''' Returns a new DataTable with every tblTask row for the project, including TaskID. A project
    ''' with no tasks gives an empty table; failures raise error 55000 instead of returning Nothing.
    ''' </summary>
    Public Function GetAllByProject(ByVal piProjectID As Integer, ByVal cn As VistaDB.Provider.VistaDBConnection) As DataTable
        Dim da As VistaDB.Provider.VistaDBDataAdapter
        Dim cb As VistaDB.Provider.VistaDBCommandBuilder
        Dim dt As DataTable
        Dim ls_SQL As String
        GetAllByProject = Nothing
        Try
            ls_SQL = "SELECT TaskID, ProjectID, TaskDesc, ImportanceID, DateTransferred, ActualTask, OutlookTaskID, TaskSummary, HasBeenCompleted, "
            ls_SQL = ls_SQL & " TaskOrder, TaskStartDate, TaskDueDate, ParentTaskID, TaskDetails FROM tblTask WHERE ProjectID = " & piProjectID
            da = New VistaDB.Provider.VistaDBDataAdapter(ls_SQL, cn)
            cb = New VistaDB.Provider.VistaDBCommandBuilder(da)
            dt = New DataTable
            da.Fill(dt)

            GetAllByProject = dt
        Catch e As Exception
            Dim sStack As String = ""
            Try
                sStack = e.StackTrace
            Catch e2 As Exception
                sStack = "Unable to get stack trace."
            End Try

            Err.Raise(55000, "SyreZaProjectCenter", "The following error occurred loading all Tasks: " & e.Message & vbCrLf & "Stack Trace:" & sStack)
        End Try

    End Function


    ''' <summary>
    ''' Reports whether a tblTask row exists for the held TaskID. It uses its own connection from
    ''' the default connection string and closes it when the query succeeds.
    ''' </summary>
    Public Function Exists() As Boolean
        Dim cm As VistaDB.Provider.VistaDBCommand
        Dim cn As VistaDB.Provider.VistaDBConnection = Nothing
        Dim ls_SQL As String
        Dim iCount As Integer
        Exists = False
        Try
            cn = New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
            cn.Open()

            ls_SQL = "SELECT COUNT(TaskID) as Cnt FROM tblTask WHERE TaskID = " & mi_TaskID
            cm = New VistaDB.Provider.VistaDBCommand(ls_SQL, cn)
            ' COUNT returns zero or more, and any positive count, such as 1, makes the result
            ' True.
            iCount = cm.ExecuteScalar
            If iCount > 0 Then
                Exists = True
            End If

            cn.Close()
            cn = Nothing

        Catch ex As Exception
            Dim sStack As String = ""
            Try
                sStack = ex.StackTrace
            Catch e2 As Exception
                sStack = "Unable to get stack trace."
            End Try
            Err.Raise(50001, "SyreZa Project Center", "The following error has occurred: " & vbCrLf & ex.Message & vbCrLf & "Stack Trace:" & sStack)
        Finally
            If cn IsNot Nothing Then
                cn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Removes the held task together with its link and tag rows, unless the task carries the
    ''' DoNotDelete tag. Returns True only after all three deletes commit.
    ''' </summary>
    Public Function Delete() As Boolean
        Dim cn As VistaDB.Provider.VistaDBConnection = Nothing
        Dim cm As VistaDB.Provider.VistaDBCommand
        Dim ls_SQL As String
        Dim tran As VistaDB.Provider.VistaDBTransaction = Nothing
        Dim bTranStarted As Boolean = False
        Dim iCount As Integer
        Delete = False
        Try
            cn = New VistaDB.Provider.VistaDBConnection(My.Settings.DefaultConnectionString)
            cn.Open()

            ' The protection check runs before any transaction starts, so a protected task leaves
            ' the database untouched.
            ls_SQL = "SELECT COUNT(TaskID) as Cnt FROM tblTaskTag "
            ls_SQL = ls_SQL & " WHERE TaskID = " & mi_TaskID.ToString
            ls_SQL = ls_SQL & "   AND TagID = 'DoNotDelete'"

            cm = New VistaDB.Provider.VistaDBCommand(ls_SQL, cn)
            iCount = cm.ExecuteScalar
            If iCount > 0 Then
                Delete = False
                ' The user is told through a message box, and the function returns False.
                MsgBox("You cannot delete this Task because it has a 'DoNotDelete' tag.", vbInformation)
                Exit Function
            End If

            ' All three deletes share one transaction, so either they all commit or, on failure,
            ' they are all rolled back.
            tran = cn.BeginTransaction
            bTranStarted = True

            ' Rows that refer to the task are removed before the task row itself.
            ls_SQL = "DELETE FROM tblTaskProfessional WHERE TaskID = " & mi_TaskID.ToString
            cm = New VistaDB.Provider.VistaDBCommand(ls_SQL, cn)
            cm.Transaction = tran
            cm.ExecuteNonQuery()

            ls_SQL = "DELETE FROM tblTaskTag WHERE TaskID = " & mi_TaskID
            cm = New VistaDB.Provider.VistaDBCommand(ls_SQL, cn)
            cm.Transaction = tran
            cm.ExecuteNonQuery()

            ls_SQL = "DELETE FROM tblTask WHERE TaskID = " & mi_TaskID
            cm = New VistaDB.Provider.VistaDBCommand(ls_SQL, cn)
            cm.Transaction = tran
            cm.ExecuteNonQuery()

            tran.Commit()
            bTranStarted = True

            Delete = True

        Catch ex As Exception
            ' Rollback is attempted only if the transaction was begun; a failure while opening the
            ' connection or checking the tag has nothing to undo.
            If bTranStarted Then
                tran.Rollback()
            End If
            Dim sStack As String = ""
            Try
                sStack = ex.StackTrace
            Catch e2 As Exception
                sStack = "Unable to get stack trace."
            End Try
            Err.Raise(50001, "SyreZa Project Center", "The following error has occurred: " & vbCrLf & ex.Message & vbCrLf & "Stack Trace:" & sStack)
        Finally
            If cn IsNot Nothing Then
                cn.Close()
            End If
        End Try
    End Function


End Class
