Option Strict Off
Option Explicit On

Imports Outlook = Microsoft.Office.Interop.Outlook
Imports VistaDB.Provider

''' <summary>
''' Holds one tblContact row. Find loads the fields by ContactID, AddNew and Save write them back on
''' a caller's connection, and GetAllByProject lists the rows for a project. Exists and Delete open
''' their own connection and act on the current ContactID.
''' </summary>
Public Class CContact
  ''' <summary>
  ''' Key used by Find, Save, Exists and Delete. AddNew neither reads nor sets it, so after an
  ''' insert it keeps whatever value it had.
  ''' </summary>
  Private mi_ContactID As Integer
  Private ms_FirstName As String = ""
  Private ms_LastName As String = ""
  Private mi_ProjectID As Integer
  Private ms_ContactDesc As String = ""
  Private ms_ImportanceID As String = ""
  Private md_DateTransferred As Date
  ''' <summary>
  ''' Raw bytes of the ActualContact column, bound as an Image parameter on insert and update.
  ''' </summary>
  Private mb_Contact As Byte()
  Private ms_Connection As String
  ''' <summary>
  ''' Has no initializer, so it is Nothing rather than an empty string until Find or a caller sets
  ''' it.
  ''' </summary>
  Private ms_OutlookContactID As String
  Private ms_Company As String = ""
  Private ms_EmailAddress As String = ""


  Public Property iContactID() As Integer
    Get
      Return mi_ContactID
    End Get
    Set(ByVal value As Integer)
      mi_ContactID = value
    End Set
  End Property
  Public Property sFirstName() As String
    Get
      Return ms_FirstName
    End Get
    Set(ByVal value As String)
      ms_FirstName = value
    End Set
  End Property
  Public Property sLastName() As String
    Get
      Return ms_LastName
    End Get
    Set(ByVal value As String)
      ms_LastName = value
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
  Public Property sContactDesc() As String
    Get
      Return ms_ContactDesc
    End Get
    Set(ByVal value As String)
      ms_ContactDesc = value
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
  Public Property dDateTransferred() As Date
    Get
      Return md_DateTransferred
    End Get
    Set(ByVal value As Date)
      md_DateTransferred = value
    End Set
  End Property
  Public Property bContact() As Byte()
    Get
      Return mb_Contact
    End Get
    Set(ByVal value As Byte())
      mb_Contact = value
    End Set
  End Property
  Public Property sOutlookContactID() As String
    Get
      Return ms_OutlookContactID
    End Get
    Set(ByVal value As String)
      ms_OutlookContactID = value
    End Set
  End Property
  Public Property sCompany() As String
    Get
      Return ms_Company
    End Get
    Set(ByVal value As String)
      ms_Company = value
    End Set
  End Property
  Public Property sEmailAddress() As String
    Get
      Return ms_EmailAddress
    End Get
    Set(ByVal value As String)
      ms_EmailAddress = value
    End Set
  End Property
  ''' <summary>
  ''' Loads the row with the given ContactID into the fields using the caller's open connection. The
  ''' ID is stored first, so it stays set even if the lookup then fails.
  ''' </summary>
  Public Sub Find(ByVal piContactID As Integer, ByVal cn As VistaDBConnection)
    Dim ssql As String
    Dim cmd As VistaDBDataAdapter
    Dim cmdb As VistaDBCommandBuilder
    Dim dtbl As DataTable
    Dim drow As DataRow

    Try
      mi_ContactID = piContactID

      ssql = "SELECT FirstName, LastName, ProjectID, ContactDesc, ImportanceID, DateTransferred, ActualContact, OutlookContactID, "
      ssql = ssql & " Company, EmailAddress "
      ssql = ssql & " FROM tblContact WHERE ContactID = " & piContactID.ToString

      cmd = New VistaDBDataAdapter(ssql, cn)
      cmdb = New VistaDBCommandBuilder(cmd)
      dtbl = New DataTable
      cmd.Fill(dtbl)

      ' When no row matches, Rows(0) throws and the catch turns that into error 55000, so Find
      ' never returns quietly without a contact.
      drow = dtbl.Rows(0)

      ' These columns are assigned directly with late-bound conversion, so a database null in any
      ' of them throws and goes through the same error path.
      ms_FirstName = drow.Item("FirstName")
      ms_LastName = drow.Item("LastName")
      mi_ProjectID = drow.Item("ProjectID")
      ms_ContactDesc = drow.Item("ContactDesc")
      ms_ImportanceID = drow.Item("ImportanceID")
      md_DateTransferred = drow.Item("DateTransferred")
      mb_Contact = drow.Item("ActualContact")
      ' The last three columns go through Fld with an empty-string default instead of direct
      ' assignment.
      ms_OutlookContactID = Fld(drow.Item("OutlookContactID"), "")
      ms_Company = Fld(drow.Item("Company"), "")
      ms_EmailAddress = Fld(drow.Item("EmailAddress"), "")
    Catch ex As Exception
      Dim strStackTrace As String = ""
      Try
        strStackTrace = ex.StackTrace
      Catch exInner As Exception
        strStackTrace = "Unable to get stack trace."
      End Try
      Err.Raise(55000, _
                          "SyreZaProjectCenter", _
                          "The following error occurred finding a new contact: " & ex.Message & vbCrLf & _
                          "Stack Trace:" & strStackTrace)

    End Try

  End Sub
  ''' <summary>
  ''' Inserts the current field values as a new tblContact row on the caller's connection. Unlike
  ''' the appointment insert, no identity is read back, so iContactID must be set separately before
  ''' Save, Exists or Delete can address the new row.
  ''' </summary>
  Public Sub AddNew(ByVal cn As VistaDBConnection)
    Dim ssql As String
    Dim cmd As VistaDBCommand

    Try
      ssql = "INSERT tblContact (FirstName, LastName, ProjectID, ContactDesc, ImportanceID, DateTransferred, ActualContact, OutlookContactID,"
      ssql = ssql & "Company, EmailAddress) "
      ssql = ssql & " VALUES (@FirstName, @LastName, @ProjectID, @ContactDesc, @ImportanceID, @DateTransferred, @ActualContact, @OutlookContactID,"
      ssql = ssql & " @Company, @EmailAddress) "

      cmd = New VistaDBCommand(ssql, cn)
      cmd.Parameters.AddWithValue("@FirstName", ms_FirstName)
      cmd.Parameters.AddWithValue("@LastName", ms_LastName)
      cmd.Parameters.AddWithValue("@ProjectID", mi_ProjectID)
      cmd.Parameters.AddWithValue("@ContactDesc", ms_ContactDesc)
      cmd.Parameters.AddWithValue("@ImportanceID", ms_ImportanceID)
      cmd.Parameters.AddWithValue("@DateTransferred", md_DateTransferred)
      ' The explicit Image type keeps the byte array bound as binary data rather than leaving the
      ' type to AddWithValue.
      cmd.Parameters.Add("@ActualContact", SqlDbType.Image).Value = bContact
      cmd.Parameters.AddWithValue("@OutlookContactID", ms_OutlookContactID)
      cmd.Parameters.AddWithValue("@Company", ms_Company)
      cmd.Parameters.AddWithValue("@EmailAddress", ms_EmailAddress)

      'SEND IT
      cmd.ExecuteNonQuery()


    Catch ex As Exception
      ' Failures are rethrown through Err.Raise as number 55000, with the original message and
      ' stack trace text in the description. The inner Try only guards the read of StackTrace.
      Dim strStackTrace As String = ""
      Try
        strStackTrace = ex.StackTrace
      Catch exInner As Exception
        strStackTrace = "Unable to get stack trace."
      End Try
      Err.Raise(55000, _
                          "SyreZaProjectCenter", _
                          "The following error occurred adding a new contact: " & ex.Message & vbCrLf & _
                          "Stack Trace:" & strStackTrace)

    End Try
  End Sub
  ''' <summary>
  ''' Overwrites every stored column of the row whose ContactID equals mi_ContactID with the current
  ''' field values. If no row matches, the UPDATE changes nothing and raises no error.
  ''' </summary>
  Public Sub Save(ByVal cn As VistaDBConnection)
    Dim ssql As String
    Dim cmd As VistaDBCommand

    Try
      ssql = "UPDATE tblContact Set FirstName = @FirstName, LastName = @LastName, ProjectID = @ProjectID, ContactDesc = @ContactDesc, "
      ssql = ssql & " ImportanceID = @ImportanceID, DateTransferred = @DateTransferred, ActualContact = @ActualContact, "
      ssql = ssql & " OutlookContactID = @OutlookContactID, Company = @Company, EmailAddress = @EmailAddress "
      ssql = ssql & " WHERE ContactID = @ContactID"

      cmd = New VistaDBCommand(ssql, cn)
      cmd.Parameters.AddWithValue("@ContactID", mi_ContactID)
      cmd.Parameters.AddWithValue("@FirstName", ms_FirstName)
      cmd.Parameters.AddWithValue("@LastName", ms_LastName)
      cmd.Parameters.AddWithValue("@ProjectID", mi_ProjectID)
      cmd.Parameters.AddWithValue("@ContactDesc", ms_ContactDesc)
      cmd.Parameters.AddWithValue("@ImportanceID", ms_ImportanceID)
      cmd.Parameters.AddWithValue("@DateTransferred", md_DateTransferred)
      cmd.Parameters.Add("@ActualContact", SqlDbType.Image).Value = bContact
      cmd.Parameters.AddWithValue("@OutlookContactID", ms_OutlookContactID)
      cmd.Parameters.AddWithValue("@Company", ms_Company)
      cmd.Parameters.AddWithValue("@EmailAddress", ms_EmailAddress)
      'SEND IT
      cmd.ExecuteNonQuery()


    Catch ex As Exception
      Dim strStackTrace As String = ""
      Try
        strStackTrace = ex.StackTrace
      Catch exInner As Exception
        strStackTrace = "Unable to get stack trace."
      End Try
      Err.Raise(55000, _
                          "SyreZaProjectCenter", _
                          "The following error occurred updating a contact: " & ex.Message & vbCrLf & _
                          "Stack Trace:" & strStackTrace)

    End Try

  End Sub
  ''' <summary>
  ''' Returns every contact of the given project as a DataTable, including ContactID, which Find
  ''' does not select. A project with no contacts yields an empty table.
  ''' </summary>
  Public Function GetAllByProject(ByVal piProjectID As Integer, ByVal cn As VistaDBConnection) As DataTable
    Dim ssql As String
    Dim cmd As VistaDBDataAdapter
    Dim cmdb As VistaDBCommandBuilder
    Dim dtbl As DataTable = Nothing

    Try
      ssql = "SELECT ContactID, FirstName, LastName, ProjectID, ContactDesc, ImportanceID, DateTransferred, ActualContact, OutlookContactID,"
      ssql = ssql & " Company, EmailAddress "
      ssql = ssql & " FROM tblContact WHERE ProjectID = " & piProjectID
      cmd = New VistaDBDataAdapter(ssql, cn)
      cmdb = New VistaDBCommandBuilder(cmd)
      dtbl = New DataTable
      cmd.Fill(dtbl)

      Return dtbl
    Catch ex As Exception
      Dim strStackTrace As String = ""
      Try
        strStackTrace = ex.StackTrace
      Catch exInner As Exception
        strStackTrace = "Unable to get stack trace."
      End Try
      Err.Raise(55000, _
                          "SyreZaProjectCenter", _
                          "The following error occurred loading all contacts: " & ex.Message & vbCrLf & _
                          "Stack Trace:" & strStackTrace)

    End Try
    Return dtbl
  End Function
  ''' <summary>
  ''' Opens its own connection from the default setting and counts rows whose ContactID equals
  ''' mi_ContactID, returning True for one or more. For a newly added contact whose ID was never
  ''' set, it checks key 0.
  ''' </summary>
  Public Function Exists() As Boolean
    Dim bExists As Boolean
    Dim iCnt As Integer
    Dim ssql As String
    Dim cmd As VistaDBCommand
    Dim cn As VistaDBConnection = Nothing
    Dim strStackTrace As String

    bExists = False

    Try
      cn = New VistaDBConnection(My.Settings.DefaultConnectionString)
      cn.Open()

      ssql = "SELECT COUNT(ContactID) as Cnt FROM tblContact WHERE ContactID = " & mi_ContactID
      cmd = New VistaDBCommand(ssql, cn)
      ' COUNT always yields one row, so ExecuteScalar returns a number even when nothing matches.
      ' That number is converted to Integer implicitly under Option Strict Off.
      iCnt = cmd.ExecuteScalar()

      If iCnt > 0 Then
        bExists = True
      End If

      cn.Close()


    Catch ex As Exception
      ' Errors are rethrown as number 50001, with the original message and stack trace text.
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
  ''' Checks tblContactTag for a DoNotDelete tag first, and any count of one or more refuses the
  ''' delete with a message and returns False. Otherwise it deletes the contact's tags and then the
  ''' contact in one transaction and returns True after Commit.
  ''' </summary>
  Public Function Delete() As Boolean
    Dim cn As VistaDBConnection = Nothing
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


      ssql = "SELECT COUNT(ContactID) as Cnt FROM tblContactTag "
      ssql = ssql & " WHERE ContactID = " & mi_ContactID
      ssql = ssql & "   AND TagID = 'DoNotDelete'"

      cmd = New VistaDBCommand(ssql, cn)
      iCnt = cmd.ExecuteScalar()
      If iCnt > 0 Then
        bSuccess = False
        MsgBox("You cannot delete this Contact because it has a 'DoNotDelete' tag.", vbInformation)
        ' Exits before BeginTransaction, so there is nothing to roll back and bSuccess stays
        ' False.
        Exit Try
      End If

      trx = cn.BeginTransaction()
      bTrx_Started = True

      ' Tag rows are removed before the contact row so that none is left referencing a deleted
      ' contact. Sharing trx makes both deletes commit or roll back together.
      ssql = "DELETE FROM tblContactTag WHERE ContactID = " & mi_ContactID
      cmd = New VistaDBCommand(ssql, cn)
      cmd.Transaction = trx
      cmd.ExecuteNonQuery()

      ssql = "DELETE FROM tblContact WHERE ContactID = " & mi_ContactID
      cmd = New VistaDBCommand(ssql, cn)
      cmd.Transaction = trx
      cmd.ExecuteNonQuery()

      trx.Commit()
      bTrx_Started = True
      bSuccess = True
    Catch ex As Exception
      ' Only a started transaction is rolled back. A failure while opening the connection or
      ' during the tag check goes straight to raising error 50001.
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
