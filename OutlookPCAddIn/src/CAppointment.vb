Option Strict Off
Option Explicit On

Imports Outlook = Microsoft.Office.Interop.Outlook
Imports VistaDB.Provider

''' <summary>
''' Holds one row of tblAppointment in private fields exposed by properties. AddNew writes the
''' fields and reads back the generated key, while Exists and Delete act on whatever AppointmentID
''' is currently set.
''' </summary>
Public Class CAppointment
  Private ms_Connection As String
  ''' <summary>
  ''' Database key that Exists and Delete put into their WHERE clauses. It stays zero until AddNew
  ''' reads back the identity or a caller sets iAppointmentID.
  ''' </summary>
  Private mi_AppointmentID As Integer
  Private mi_ProjectID As Integer
  Private ms_ImportanceID As String = ""
  ''' <summary>
  ''' Raw bytes for the ActualAppointment column.
  ''' </summary>
  Private mb_ActualAppointment As Byte()
  Private ms_AppointmentDesc As String = ""
  Private ms_AppointmentSummary As String = ""
  ''' <summary>
  ''' Stays at Date.MinValue unless a caller sets it, and AddNew then inserts that value.
  ''' </summary>
  Private md_DateTransferred As Date
  Private ms_StartTime As String = ""
  Private ms_EndTime As String = ""
  Private ms_OutlookAppointmentID As String = ""

  Public Property iAppointmentID() As Integer
    Get
      Return mi_AppointmentID
    End Get
    Set(ByVal value As Integer)
      mi_AppointmentID = value
    End Set
  End Property
  Public Property iProjectID() As Integer
    Get
      Return mi_ProjectID
    End Get
    Set(ByVal value As Integer)
      mi_ProjectID = value
    End Set
  End Property
  Public Property sAppointmentSummary() As String
    Get
      Return ms_AppointmentSummary
    End Get
    Set(ByVal value As String)
      ms_AppointmentSummary = value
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
  Public Property bActualAppointment() As Byte()
    Get
      Return mb_ActualAppointment
    End Get
    Set(ByVal value As Byte())
      mb_ActualAppointment = value
    End Set
  End Property
  Public Property sAppointmentDesc() As String
    Get
      Return ms_AppointmentDesc
    End Get
    Set(ByVal value As String)
      ms_AppointmentDesc = value
    End Set
  End Property
  Public Property dDateTransferred() As Date
    Get
      Return md_DateTransferred
    End Get
    Set(ByVal value As Date)
      md_DateTransferred = value
    End Set
  End Property
  Public Property sStartTime() As String
    Get
      Return ms_StartTime
    End Get
    Set(ByVal value As String)
      ms_StartTime = value
    End Set
  End Property
  Public Property sEndTime() As String
    Get
      Return ms_EndTime
    End Get
    Set(ByVal value As String)
      ms_EndTime = value
    End Set
  End Property
  Public Property sOutlookAppointmentID() As String
    Get
      Return ms_OutlookAppointmentID
    End Get
    Set(ByVal value As String)
      ms_OutlookAppointmentID = value
    End Set
  End Property

  ''' <summary>
  ''' Inserts the current field values as a new row on the caller's open connection, then stores the
  ''' generated key in iAppointmentID so that this object can later be checked or deleted.
  ''' </summary>
  Public Sub AddNew(ByVal cn As VistaDBConnection)
    Dim ssql As String
    Dim cmd As VistaDBCommand

    Try
      ssql = "INSERT tblAppointment (ProjectID, AppointmentDesc, AppointmentSummary, ImportanceID, ActualAppointment, DateTransferred, StartTime, "
      ssql = ssql & " EndTime, OutlookAppointmentID) "
      ssql = ssql & " VALUES (@ProjectID, @AppointmentDesc, @AppointmentSummary, @ImportanceID, @ActualAppointment, @DateTransferred, @StartTime, "
      ssql = ssql & " @EndTime, @OutlookAppointmentID) "

      cmd = New VistaDBCommand(ssql, cn)

      cmd.Parameters.AddWithValue("@ProjectID", mi_ProjectID)
      cmd.Parameters.AddWithValue("@AppointmentDesc", ms_AppointmentDesc)
      cmd.Parameters.AddWithValue("@AppointmentSummary", ms_AppointmentSummary)
      cmd.Parameters.AddWithValue("@ImportanceID", ms_ImportanceID)
      ' Typed explicitly as Image rather than left to AddWithValue, so the byte array is bound as
      ' binary data for the blob column.
      cmd.Parameters.Add("@ActualAppointment", SqlDbType.Image).Value = bActualAppointment
      cmd.Parameters.AddWithValue("@DateTransferred", md_DateTransferred)
      cmd.Parameters.AddWithValue("@StartTime", ms_StartTime)
      cmd.Parameters.AddWithValue("@EndTime", ms_EndTime)
      cmd.Parameters.AddWithValue("@OutlookAppointmentID", ms_OutlookAppointmentID)

      'SEND IT
      cmd.ExecuteNonQuery()

      'GET APPOINTMENTID
      ssql = "SELECT @@IDENTITY "
      ' Runs on the same connection right after the INSERT, because @@IDENTITY reports the last
      ' identity value generated there. The Object result becomes an Integer implicitly because
      ' Option Strict is Off.
      cmd = New VistaDBCommand(ssql, cn)
      iAppointmentID = cmd.ExecuteScalar


    Catch ex As Exception
      Dim strStackTrace As String = ""
      Try
        strStackTrace = ex.StackTrace
      Catch exInner As Exception
        strStackTrace = "Unable to get stack trace."
      End Try
      Err.Raise(55000, _
                          "SyreZaProjectCenter", _
                          "The following error occurred adding a new Appointment: " & ex.Message & vbCrLf & _
                          "Stack Trace:" & strStackTrace)

    End Try
  End Sub
  ''' <summary>
  ''' Opens its own connection from the default setting instead of taking one from the caller. It
  ''' counts rows with the current AppointmentID and returns True for a count of one or more, so an
  ''' object whose ID was never set checks for key 0.
  ''' </summary>
  Public Function Exists() As Boolean
    Dim bExists As Boolean
    Dim iCnt As Integer
    Dim ssql As String
    Dim cmd As VistaDBCommand
    Dim cn As VistaDBConnection
    Dim strStackTrace As String

    bExists = False

    Try
      cn = New VistaDBConnection(My.Settings.DefaultConnectionString)
      cn.Open()

      ssql = "SELECT COUNT(AppointmentID) as Cnt FROM tblAppointment WHERE AppointmentID = " & mi_AppointmentID
      cmd = New VistaDBCommand(ssql, cn)
      iCnt = cmd.ExecuteScalar()

      If iCnt > 0 Then
        bExists = True
      End If

      cn.Close()


    Catch ex As Exception
      strStackTrace = ""
      Try
        strStackTrace = ex.StackTrace
      Catch exInner As Exception
        strStackTrace = "Unable to get stack trace."
      End Try
      Err.Raise(50001, _
                            "SyreZa Project Center", _
                            "The following error has occurred: " & vbCrLf & _
                            ex.Message & vbCrLf & _
                            "Stack Trace:" & strStackTrace)
    Finally
      If cn IsNot Nothing Then
        cn.Close()
      End If
    End Try

    Return bExists
  End Function
  ''' <summary>
  ''' Refuses the delete when the appointment has a DoNotDelete tag, showing a message and returning
  ''' False. Otherwise it removes the tag rows and then the appointment row inside one transaction
  ''' and returns True after the commit.
  ''' </summary>
  Public Function Delete() As Boolean
    Dim cn As VistaDBConnection
    Dim ssql As String
    Dim cmd As VistaDBCommand
    Dim trx As VistaDBTransaction
    Dim bTrx_Started As Boolean = False
    Dim strStackTrace As String
    Dim iCnt As Integer
    Dim bSuccess As Boolean = False

    Try

      cn = New VistaDBConnection(My.Settings.DefaultConnectionString)
      cn.Open()


      ssql = "SELECT COUNT(AppointmentID) as Cnt FROM tblAppointmentTag "
      ssql = ssql & " WHERE AppointmentID = " & mi_AppointmentID
      ssql = ssql & "   AND TagID = 'DoNotDelete'"

      cmd = New VistaDBCommand(ssql, cn)
      iCnt = cmd.ExecuteScalar()
      If iCnt > 0 Then
        bSuccess = False
        MsgBox("You cannot delete this Appointment because it has a 'DoNotDelete' tag.", vbInformation)
        ' Leaves the Try block before any transaction is opened, so the method returns False with
        ' nothing changed.
        Exit Try
      End If

      trx = cn.BeginTransaction()
      bTrx_Started = True

      ' Tag rows go first so that no tblAppointmentTag row is left pointing at a removed
      ' appointment. Both deletes share trx, so both take effect at Commit or neither does.
      ssql = "DELETE FROM tblAppointmentTag WHERE AppointmentID = " & mi_AppointmentID
      cmd = New VistaDBCommand(ssql, cn)
      cmd.Transaction = trx
      cmd.ExecuteNonQuery()

      ssql = "DELETE FROM tblAppointment WHERE AppointmentID = " & mi_AppointmentID
      cmd = New VistaDBCommand(ssql, cn)
      cmd.Transaction = trx
      cmd.ExecuteNonQuery()

      trx.Commit()
      bTrx_Started = True
      bSuccess = True
    Catch ex As Exception
      ' Rollback is tried only after BeginTransaction has succeeded. The error is then rethrown as
      ' number 50001.
      If bTrx_Started = True Then
        trx.Rollback()
      End If
      strStackTrace = ""
      Try
        strStackTrace = ex.StackTrace
      Catch exInner As Exception
        strStackTrace = "Unable to get stack trace."
      End Try
      Err.Raise(50001, _
                            "SyreZa Project Center", _
                            "The following error has occurred: " & vbCrLf & _
                            ex.Message & vbCrLf & _
                            "Stack Trace:" & strStackTrace)

    Finally
      If cn IsNot Nothing Then
        cn.Close()
      End If
    End Try

    Return bSuccess

  End Function

End Class
