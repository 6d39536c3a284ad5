Imports VistaDB.Provider

''' <summary>
''' Holds one email record's values in memory and moves them to and from the tblEmail table. AddNew
''' works on a connection the caller supplies, while Exists and Delete open their own connection
''' from the default connection string.
''' </summary>
Public Class CEmail
	''' <summary>
	''' Database key of the record. AddNew fills it from the new identity value, and Exists and
	''' Delete read it to pick the row.
	''' </summary>
	Private mi_EmailID As Integer
	Private mi_ProjectID As Integer
	Private md_EmailDate As DateTime
	Private ms_SentTo As String = ""
	Private ms_SentFrom As String = ""
	Private ms_Subject As String = ""
	Private ms_EmailBody As String = ""
	Private ms_ImportanceID As String = ""
	''' <summary>
	''' Stored content of the email, written to the ActualEmail column as binary image data.
	''' </summary>
	Private mb_ActualEmail() As Byte
	Private ms_EmailDesc As String = ""
	Private md_DateTransferred As DateTime
	Private ms_Connection As String
	Private ms_OutlookEmailID As String = ""

	Public Property iEmailID() As Integer
		Get
			Return mi_EmailID
		End Get
		Set(ByVal Value As Integer)
			mi_EmailID = Value
		End Set
	End Property

	Public Property iProjectID() As Integer
		Get
			Return mi_ProjectID
		End Get
		Set(ByVal Value As Integer)
			mi_ProjectID = Value
		End Set
	End Property

	Public Property dEmailDate() As DateTime
		Get
			Return md_EmailDate
		End Get
		Set(ByVal Value As DateTime)
			md_EmailDate = Value
		End Set
	End Property

	Public Property sSentTo() As String
		Get
			Return ms_SentTo
		End Get
		Set(ByVal Value As String)
			ms_SentTo = Value
		End Set
	End Property

	Public Property sSentFrom() As String
		Get
			Return ms_SentFrom
		End Get
		Set(ByVal Value As String)
			ms_SentFrom = Value
		End Set
	End Property

	Public Property sSubject() As String
		Get
			Return ms_Subject
		End Get
		Set(ByVal Value As String)
			ms_Subject = Value
		End Set
	End Property

	Public Property sEmailBody() As String
		Get
			Return ms_EmailBody
		End Get
		Set(ByVal Value As String)
			ms_EmailBody = Value
		End Set
	End Property

	Public Property sImportanceID() As String
		Get
			Return ms_ImportanceID
		End Get
		Set(ByVal Value As String)
			ms_ImportanceID = Value
		End Set
	End Property

	Public Property bActualEmail() As Byte()
		Get
			Return mb_ActualEmail
		End Get
		Set(ByVal Value() As Byte)
			mb_ActualEmail = Value
		End Set
	End Property

	Public Property sEmailDesc() As String
		Get
			Return ms_EmailDesc
		End Get
		Set(ByVal Value As String)
			ms_EmailDesc = Value
		End Set
	End Property

	Public Property dDateTransferred() As DateTime
		Get
			Return md_DateTransferred
		End Get
		Set(ByVal Value As DateTime)
			md_DateTransferred = Value
		End Set
	End Property

	Public Property sOutlookEmailID() As String
		Get
			Return ms_OutlookEmailID
		End Get
		Set(ByVal Value As String)
			ms_OutlookEmailID = Value
		End Set
	End Property

	''' <summary>
	''' Inserts the current field values as a new tblEmail row, then reads back the key the database
	''' generated. The caller owns cn: it must be open beforehand, and this method neither opens nor
	''' closes it.
	''' </summary>
	Public Sub AddNew(ByVal cn As VistaDBConnection)
		Dim qsql As String
		Dim cmd As VistaDBCommand

		Try
			'Add the record.
			qsql = "INSERT tblEmail (ProjectID, EmailDate, SentTo, SentFrom, Subject, EmailBody, ImportanceID, ActualEmail, "
			qsql += " EmailDesc, DateTransferred, OutlookEmailID) "
			qsql += " VALUES (@ProjectID, @EmailDate, @SentTo, @SentFrom, @Subject, @EmailBody, "
			qsql += " @ImportanceID, @ActualEmail, @EmailDesc, @DateTransferred, @OutlookEmailID) "

			' Every value goes through a named parameter, so quotes or other characters in the
			' subject, body or addresses reach the table as text rather than as part of the
			' statement.
			cmd = New VistaDBCommand(qsql, cn)
			cmd.Parameters.AddWithValue("@ProjectID", mi_ProjectID)
			cmd.Parameters.AddWithValue("@EmailDate", md_EmailDate)
			cmd.Parameters.AddWithValue("@SentTo", ms_SentTo)
			cmd.Parameters.AddWithValue("@SentFrom", ms_SentFrom)
			cmd.Parameters.AddWithValue("@Subject", ms_Subject)
			cmd.Parameters.AddWithValue("@EmailBody", ms_EmailBody)
			cmd.Parameters.AddWithValue("@ImportanceID", ms_ImportanceID)
			' The byte array is given the image type explicitly rather than left to type
			' inference, so it is stored as binary content.
			cmd.Parameters.Add("@ActualEmail", SqlDbType.Image).Value = Me.bActualEmail
			cmd.Parameters.AddWithValue("@EmailDesc", ms_EmailDesc)
			cmd.Parameters.AddWithValue("@DateTransferred", md_DateTransferred)
			cmd.Parameters.AddWithValue("@OutlookEmailID", ms_OutlookEmailID)
			cmd.ExecuteNonQuery()

			' @@IDENTITY reports the last identity value made on this connection, so this query
			' must run on the same cn right after the insert. For example, if the new row got key
			' 37, iEmailID becomes 37.
			qsql = "SELECT @@IDENTITY "
			cmd = New VistaDBCommand(qsql, cn)
			iEmailID = CInt(cmd.ExecuteScalar())

		Catch ex As Exception
			Dim st As String = ""
			Try
				st = ex.StackTrace
			Catch ex1 As Exception
				st = "Unable to get stack trace."
			End Try

			' Any failure in the insert or the identity read is rethrown as VB error 55000,
			' carrying the original message and stack trace, so the caller sees one error number.
			Err.Raise(55000, "MissingLinkProjectCenter", "The following error occurred adding a new email: " & ex.Message & vbCrLf & "Stack Trace:" & st)

		End Try

	End Sub

	''' <summary>
	''' Counts tblEmail rows whose key equals iEmailID and returns True when there is at least one.
	''' With the key left at its default of 0, it returns False unless a row with key 0 exists.
	''' </summary>
	Public Function Exists() As Boolean
		Dim blnExists As Boolean = False
		Dim iCount As Integer
		Dim qsql As String
		Dim cmd As VistaDBCommand
		Dim cn As VistaDBConnection = Nothing

		Try
			cn = New VistaDBConnection(My.Settings.DefaultConnectionString)
			cn.Open()

			qsql = "SELECT COUNT(EmailID) as Cnt FROM tblEmail WHERE EmailID = " & mi_EmailID
			cmd = New VistaDBCommand(qsql, cn)
			iCount = CInt(cmd.ExecuteScalar())

			If iCount > 0 Then
				blnExists = True
			End If

			cn.Close()

		Catch ex As Exception
			Dim st As String = ""
			Try
				st = ex.StackTrace
			Catch ex1 As Exception
				st = "Unable to get stack trace."
			End Try

			Err.Raise(50001, "MissingLink Project Center", "The following error has occurred: " & vbCrLf & ex.Message & vbCrLf & _
			"Stack Trace:" & st)

		Finally
			If cn IsNot Nothing Then
				cn.Close()
			End If
		End Try

		Exists = blnExists

	End Function

	''' <summary>
	''' Removes the record and its tags together, unless a DoNotDelete tag is attached. Returns True
	''' after a commit, and False when the tag blocks deletion.
	''' </summary>
	Public Function Delete() As Boolean
		Dim blnSuccessful As Boolean = False
		Dim sql As String
		Dim cmd As VistaDBCommand
		Dim cn As VistaDBConnection = Nothing
		Dim iCount As Integer
		Dim trans As VistaDBTransaction = Nothing	'Used for the transaction.
		Dim blnTransStarted As Boolean = False

		Try
			cn = New VistaDBConnection(My.Settings.DefaultConnectionString)
			cn.Open()

			'Make sure the record is not tagged with the DoNotDelete tag.
			sql = "SELECT COUNT(EmailID) as Cnt FROM tblEmailTag "
			sql += " WHERE EmailID = " & mi_EmailID
			sql += "   AND TagID = 'DoNotDelete'"
			cmd = New VistaDBCommand(sql, cn)
			iCount = CInt(cmd.ExecuteScalar())
			' For example, one matching tag row gives a count of 1, so the user is told why and
			' control jumps to Cleanup before any transaction starts, leaving nothing to roll
			' back.
			If iCount > 0 Then
				blnSuccessful = False
				MsgBox("You cannot delete this email because it has a 'DoNotDelete' tag.", MsgBoxStyle.Information)
				GoTo Cleanup
			End If

			' Both deletes run inside one transaction, so the tags and the email are either
			' removed together or both kept.
			trans = cn.BeginTransaction	'Open the transaction.
			blnTransStarted = True		'We did begin a transaction.

			'Delete the tags.
			sql = "DELETE FROM tblEmailTag WHERE EmailID = " & mi_EmailID
			cmd = New VistaDBCommand(sql, cn)
			cmd.Transaction = trans
			cmd.ExecuteNonQuery()

			'Delete the email.
			sql = "DELETE FROM tblEmail WHERE EmailID = " & mi_EmailID
			cmd = New VistaDBCommand(sql, cn)
			cmd.Transaction = trans
			cmd.ExecuteNonQuery()

			trans.Commit()
			blnTransStarted = True

			blnSuccessful = True

		Catch ex As Exception
			' Rollback is only attempted once a transaction exists; a failure while opening the
			' connection or during the tag check skips it.
			If blnTransStarted Then
				trans.Rollback()
			End If

			Dim st As String = ""
			Try
				st = ex.StackTrace
			Catch ex1 As Exception
				st = "Unable to get stack trace."
			End Try

			Err.Raise(50001, "MissingLink Project Center", "The following error has occurred: " & vbCrLf & ex.Message & vbCrLf & _
			"Stack Trace:" & st)

		Finally
			If cn IsNot Nothing Then
				cn.Close()
			End If
		End Try

Cleanup:
		Delete = blnSuccessful

	End Function

End Class
