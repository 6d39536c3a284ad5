Imports VistaDB.Provider
Imports System.IO

''' <summary>
''' Helpers and globals shared by the whole add-in. The three globals hold the edition and the
''' logged-in user: CHelper.CheckToEnableProfessionalVersion sets gbIsProfessionalVersion, and
''' CHelper.GetUserLoginInformation sets gbIsDBOwner and gsUserName. Until those run they stay
''' False, False and "".
''' </summary>
Public Module ModHelper

#Region "Globals"
    ''' <summary>
    ''' True for the Professional (shared database, multi-user) edition, False for Personal.
    ''' </summary>
    Public gbIsProfessionalVersion As Boolean = False
    ''' <summary>
    ''' True when the logged-in user is marked IsDBOwner in tblUsers.
    ''' </summary>
    Public gbIsDBOwner As Boolean = False
    ''' <summary>
    ''' The logged-in user's UserName, or the UserID when the name is blank; shown as
    ''' "Connected as:".
    ''' </summary>
    Public gsUserName As String = ""
#End Region

#Region "Field Values"
    ''' <summary>
    ''' Returns a field's value, or pDefault when the field is DBNull or Nothing. When the fallback
    ''' is text the value comes back as text too, so callers can test it against "" or "0": a date
    ''' gives its date text, a number its digits, and a bit field "1" or "0" (the form the SQL
    ''' writes, e.g. IsDbOwner = 1). With any other fallback the value itself is returned, so
    ''' Fld(row("TaskOrder"), 0) + 1 and Fld(row("IsActive"), False) keep their own types.
    ''' </summary>
    Public Function Fld(ByVal pValue As Object, ByVal pDefault As Object) As Object
        If pValue Is Nothing OrElse IsDBNull(pValue) Then
            Return pDefault
        End If

        If TypeOf pDefault Is String Then
            If TypeOf pValue Is Boolean Then
                Return IIf(CBool(pValue), "1", "0")
            End If
            Return CStr(pValue)
        End If

        Return pValue
    End Function
#End Region

#Region "Project Tree"
    ''' <summary>
    ''' Builds the project's path in the project tree from tblProject, root first, e.g.
    ''' "Customers\Acme\Website" for the project Website under Acme under Customers. It walks up
    ''' through ParentProjectID until a top-level project (ParentProjectID 0 or empty) is reached.
    ''' A project that is not found gives "".
    ''' </summary>
    Public Function BuildTreeNodeList(ByVal piProjectID As Integer, ByVal psConnectionString As String) As String
        Dim sPath As String = ""
        Dim sSQL As String
        Dim iProjectID As Integer = piProjectID

        Try
            Using oConnection As New VistaDBConnection(psConnectionString)
                oConnection.Open()

                sSQL = "SELECT ProjectShortName, ParentProjectID FROM tblProject WHERE ProjectID = @ProjectID"

                Do While iProjectID <> 0
                    Using oAdapter As New VistaDBDataAdapter(sSQL, oConnection)
                        oAdapter.SelectCommand.Parameters.AddWithValue("@ProjectID", iProjectID)
                        Using oTable As New DataTable
                            oAdapter.Fill(oTable)
                            If oTable.Rows.Count = 0 Then
                                Exit Do
                            End If

                            ' Each parent goes in front, so the top-level project ends up first.
                            If sPath = "" Then
                                sPath = CStr(Fld(oTable.Rows(0).Item("ProjectShortName"), ""))
                            Else
                                sPath = CStr(Fld(oTable.Rows(0).Item("ProjectShortName"), "")) & "\" & sPath
                            End If
                            iProjectID = CInt(Fld(oTable.Rows(0).Item("ParentProjectID"), 0))
                        End Using
                    End Using
                Loop

                oConnection.Close()
            End Using
        Catch ex As Exception
            Dim sTrace As String = ""
            Try
                sTrace = ex.StackTrace
            Catch exTrace As Exception
                sTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in BuildTreeNodeList" & vbCrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try

        Return sPath
    End Function
#End Region

#Region "Files"
    ''' <summary>
    ''' Reads a whole file into a byte array for a blob column (ActualEmail, ActualTask,
    ''' tblFileDetail.FileName...). The file is only read, never changed or deleted: callers that
    ''' pass the temporary TmpFile.Out delete it themselves. pbSharedFile is True for a user's own
    ''' file (dragged onto a project), which another program may still have open, so it is opened
    ''' allowing others to read and write it; False means the add-in's own temporary copy, which
    ''' nobody may write while it is read.
    ''' </summary>
    Public Function ConvertItemToByte(ByVal psFileName As String, ByVal pbSharedFile As Boolean) As Byte()
        Dim eShare As FileShare = FileShare.Read

        If pbSharedFile Then
            eShare = FileShare.ReadWrite
        End If

        Using oStream As New FileStream(psFileName, FileMode.Open, FileAccess.Read, eShare)
            Using oReader As New BinaryReader(oStream)
                Return oReader.ReadBytes(CInt(oStream.Length))
            End Using
        End Using
    End Function
#End Region

#Region "Outlook"
    ''' <summary>
    ''' Adds psCategoryName to Outlook's category list. Returns True when the name is in the list
    ''' afterwards (also when it was there already), False when the name is blank or Outlook
    ''' refused it; each case is explained to the user.
    ''' </summary>
    Public Function AddToOutlookCategories(ByVal psCategoryName As String) As Boolean
        Dim oNameSpace As Outlook.NameSpace = Nothing
        Dim iCategory As Integer

        Try
            If Trim(psCategoryName & "") = "" Then
                MsgBox("You must enter a category name.", MsgBoxStyle.Information, "MissingLink Project Center")
                Return False
            End If

            Dim oAddinModule As AddinModule = CType(ObroVik.MSO.ADXAddinModule.CurrentInstance, AddinModule)
            oNameSpace = oAddinModule.OutlookApp.GetNamespace("MAPI")

            ' Outlook refuses a second category with the same name, ignoring case.
            For iCategory = 1 To oNameSpace.Categories.Count
                If String.Compare(oNameSpace.Categories.Item(iCategory).Name, psCategoryName, True) = 0 Then
                    MsgBox("The category '" & psCategoryName & "' already exists in Outlook.", MsgBoxStyle.Information, "MissingLink Project Center")
                    Return True
                End If
            Next

            oNameSpace.Categories.Add(psCategoryName)
            Return True
        Catch ex As Exception
            Dim sTrace As String = ""
            Try
                sTrace = ex.StackTrace
            Catch exTrace As Exception
                sTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in AddToOutlookCategories" & vbCrLf & "Stack Trace:" & sTrace, MsgBoxStyle.Information, "MissingLink Project Center")
            Return False
        End Try
    End Function
#End Region

#Region "Outlook Objects"
    ''' <summary>
    ''' Releases an Outlook object as Marshal.ReleaseComObject does. An object that is not a COM
    ''' object (the Outlook stand-in under Mono) holds no COM reference, so there is nothing to
    ''' release and 0 is returned instead of the ArgumentException Marshal would throw.
    ''' </summary>
    Public Function ReleaseComObject(ByVal pObject As Object) As Integer
        If Not System.Runtime.InteropServices.Marshal.IsComObject(pObject) Then Return 0
        Return System.Runtime.InteropServices.Marshal.ReleaseComObject(pObject)
    End Function
#End Region
End Module
