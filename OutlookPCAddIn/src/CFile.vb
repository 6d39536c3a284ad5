Imports VistaDB.Provider

''' <summary>
''' Holds one file record, plus a table of version rows for it, and writes them to tblFile and
''' tblFileDetail. AddNew writes the file row on the caller's connection, while the version rows go
''' through the adapter built in New.
''' </summary>
Public Class CFile
	Private mi_FileID As Integer
	Private ms_ShortDesc As String = ""
	Private ms_LongDesc As String = ""
	Private md_DateCreated As DateTime
	Private mi_ProjectID As Integer
	Private ms_FileName As String = ""
	Private ms_ImportanceID As String = ""
	''' <summary>
	''' Key of the email this file is linked to, written into the EmailID column on insert.
	''' </summary>
	Private mi_EmailID As Integer
	Private ms_Connection As String
	Private mds_FileDetails As DataSet
	''' <summary>
	''' Adapter and builder are created once in New. The builder derives the insert, update and
	''' delete statements from the adapter's select, so Update can write rows added to m_datatable.
	''' </summary>
	Private m_adapter As VistaDBDataAdapter
	Private m_builder As VistaDBCommandBuilder
	''' <summary>
	''' Empty table shaped like tblFileDetail. Callers add version rows here through Details before
	''' calling AddNew.
	''' </summary>
	Private m_datatable As DataTable

	Public Property iFileID() As Integer
		Get
			Return mi_FileID
		End Get
		Set(ByVal Value As Integer)
			mi_FileID = Value
		End Set
	End Property

	Public Property sShortDesc() As String
		Get
			Return ms_ShortDesc
		End Get
		Set(ByVal Value As String)
			ms_ShortDesc = Value
		End Set
	End Property

	Public Property sLongDesc() As String
		Get
			Return ms_LongDesc
		End Get
		Set(ByVal Value As String)
			ms_LongDesc = Value
		End Set
	End Property

	Public Property dDateCreated() As DateTime
		Get
			Return md_DateCreated
		End Get
		Set(ByVal Value As DateTime)
			md_DateCreated = Value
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

	Public Property sFileName() As String
		Get
			Return ms_FileName
		End Get
		Set(ByVal Value As String)
			ms_FileName = Value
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

	Public Property iEmailID() As Integer
		Get
			Return mi_EmailID
		End Get
		Set(ByVal Value As Integer)
			mi_EmailID = Value
		End Set
	End Property

	Public Property dsFileDetails() As DataSet
		Get
			Return mds_FileDetails
		End Get
		Set(ByVal value As DataSet)
			mds_FileDetails = value
		End Set
	End Property

	Public Property Details() As DataTable
		Get
			Return m_datatable
		End Get
		Set(ByVal value As DataTable)
			m_datatable = value
		End Set
	End Property

	''' <summary>
	''' Opens a connection and fills the table with the WHERE 1 = 0 query, which matches no rows, so
	''' the table gets the column layout of tblFileDetail without loading any data. This connection
	''' stays with the adapter, closed after the fill, and is the one Update later opens and uses.
	''' </summary>
	Public Sub New()
		Dim cn As VistaDBConnection

		cn = New VistaDBConnection(My.Settings.DefaultConnectionString)
		cn.Open()

		m_adapter = New VistaDBDataAdapter("SELECT FileDetailID, FileID, FileName, DateAdded, ShortDesc, FileStorageType, LinkedFileName FROM tblFileDetail WHERE 1 = 0", cn)
		m_builder = New VistaDBCommandBuilder(m_adapter)

		m_datatable = New DataTable
		m_adapter.Fill(m_datatable)
		cn.Close()

	End Sub

	''' <summary>
	''' Inserts the file row, reads its generated key, then saves the version rows held in Details
	''' with that key. cn must already be open and is left open. Rows must be added to Details
	''' before this call, since Update runs only here.
	''' </summary>
	Public Sub AddNew(ByVal cn As VistaDBConnection)
		Dim qsql As String
		Dim cmd As VistaDBCommand
		Dim r As DataRow

		Try

			'Add the record.
			qsql = "INSERT tblFile (ShortDesc, LongDesc, DateCreated, ProjectID, FileName, ImportanceID, EmailID) "
			qsql += " VALUES (@ShortDesc, @LongDesc, @DateCreated, @ProjectID, @FileName, @ImportanceID, @EmailID) "

			cmd = New VistaDBCommand(qsql, cn)
			cmd.Parameters.AddWithValue("@ShortDesc", ms_ShortDesc)
			cmd.Parameters.AddWithValue("@LongDesc", ms_LongDesc)
			cmd.Parameters.AddWithValue("@DateCreated", md_DateCreated)
			cmd.Parameters.AddWithValue("@ProjectID", mi_ProjectID)
			cmd.Parameters.AddWithValue("@FileName", ms_FileName)
			cmd.Parameters.AddWithValue("@ImportanceID", ms_ImportanceID)
			cmd.Parameters.AddWithValue("@EmailID", mi_EmailID)
			cmd.ExecuteNonQuery()

			qsql = "SELECT @@IDENTITY "
			cmd = New VistaDBCommand(qsql, cn)
			' @@IDENTITY reads the last identity made on this connection, so it has to follow the
			' insert on the same cn.
			mi_FileID = CInt(cmd.ExecuteScalar())

			' Only rows still lacking a FileID are stamped. For example, if the new key is 42 and
			' Details holds two new rows with a null FileID, both get 42, while a row that already
			' holds a FileID is left as it is.
			For Each r In m_datatable.Rows
				If IsDBNull(r("FileID")) Then
					r("FileID") = mi_FileID
				End If
			Next

			' Writes pending rows to tblFileDetail through the commands the builder generated, on
			' the adapter's own connection rather than cn.
			m_adapter.Update(m_datatable)

		Catch ex As Exception
			Dim st As String = ""
			Try
				st = ex.StackTrace
			Catch ex1 As Exception
				st = "Unable to get stack trace."
			End Try

			' Failures from the insert, the key read or the version save are all rethrown as VB
			' error 55000 with the original message and stack trace.
			Err.Raise(55000, "MissingLinkProjectCenter", "The following error occurred adding a new file: " & ex.Message & vbCrLf & "Stack Trace:" & st)

		End Try

	End Sub

	''' <summary>
	''' Returns True when at least one tblFile row has the key in iFileID. A key of 0, left from
	''' construction, matches nothing unless such a row exists.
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

			qsql = "SELECT COUNT(FileID) as Cnt FROM tblFile WHERE FileID = " & mi_FileID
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
	''' Removes the file, its tags and all its versions in one transaction, unless a DoNotDelete tag
	''' is attached. Returns True only after the commit.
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
			sql = "SELECT COUNT(FileID) as Cnt FROM tblFileTag "
			sql += " WHERE FileID = " & mi_FileID
			sql += "   AND TagID = 'DoNotDelete'"
			cmd = New VistaDBCommand(sql, cn)
			iCount = CInt(cmd.ExecuteScalar())
			' A count of 1 or more stops here with a message and a jump to Cleanup, so nothing is
			' deleted and no transaction exists to roll back.
			If iCount > 0 Then
				blnSuccessful = False
				MsgBox("You cannot delete this File because it has a 'DoNotDelete' tag.", MsgBoxStyle.Information)
				GoTo Cleanup
			End If

			trans = cn.BeginTransaction	'Open the transaction.
			blnTransStarted = True		'We did begin a transaction.

			'Delete the tags.
			sql = "DELETE FROM tblFileTag WHERE FileID = " & mi_FileID
			cmd = New VistaDBCommand(sql, cn)
			cmd.Transaction = trans
			cmd.ExecuteNonQuery()

			'Delete the File Versions.
			sql = "DELETE FROM tblFileDetail WHERE FileID = " & mi_FileID
			cmd = New VistaDBCommand(sql, cn)
			cmd.Transaction = trans
			cmd.ExecuteNonQuery()

			'Delete the File.
			sql = "DELETE FROM tblFile WHERE FileID = " & mi_FileID
			cmd = New VistaDBCommand(sql, cn)
			cmd.Transaction = trans
			cmd.ExecuteNonQuery()

			trans.Commit()
			blnTransStarted = True

			blnSuccessful = True

		Catch ex As Exception
			' The flag guards Rollback so it runs only once BeginTransaction has succeeded.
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
			"Stack trace:" & st)

		Finally
			If cn IsNot Nothing Then
				cn.Close()
			End If
		End Try

Cleanup:
		Delete = blnSuccessful

	End Function

End Class
