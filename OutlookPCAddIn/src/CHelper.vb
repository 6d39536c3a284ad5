' Manages licensing, the signed-in user and the per-user VistaDB database for an Outlook add-in.
' License keys exactly 23 characters long go through classLicense, and every other key goes
' through the CryptoLicensing types. Both paths get their key material by decrypting application
' settings with DoSwitch. InitializeUserDB finds or creates the user's database, converting a .sdf
' file or copying a default one, and then lets BringToCurrent replay pending SQL scripts and
' per-version code. The shared flags gsUserName, gbIsDBOwner and gbIsProfessionalVersion are set
' by the login and licensing methods, and their values when InitializeUserDB runs decide whether
' migration happens.
Imports VistaDB.Provider
Imports System.Security
Imports System.Security.Cryptography
Imports System.Text
Imports System.IO

Imports PG.SerialKeyMaker.Utility.API


Public Class CHelper

#Region "Global variables"
    ''' <summary>
    ''' Passphrase fed to PasswordDeriveBytes in DoSwitch. It must match the value used when the
    ''' encrypted settings were produced, or every decryption fails and DoSwitch returns Nothing.
    ''' </summary>
    Private m_strPassPhrase As String = "YOUR_PASSPHRASE"        ' can be any string
    ''' <summary>
    ''' Hash algorithm name passed as a string to PasswordDeriveBytes. It is part of the key
    ''' derivation, so changing it changes the derived key just as changing the passphrase would.
    ''' </summary>
    Private m_strHashAlgorithm As String = "MD5"                        ' can be "MD5"
    ''' <summary>
    ''' Although the prefix suggests a string, this is the Integer iteration count handed to
    ''' PasswordDeriveBytes. The derived key depends on it.
    ''' </summary>
    Private m_strPasswordIterations As Integer = 2                      ' can be any number
    ''' <summary>
    ''' ASCII-encoded, so its character count is the IV byte count. RijndaelManaged uses a 128-bit
    ''' block by default and needs an IV of exactly 16 bytes, so any other length makes
    ''' CreateDecryptor throw and DoSwitch return Nothing.
    ''' </summary>
    Private m_strInitVector As String = "YOUR_16_BYTE_IV!"      ' must be 16 bytes
    ''' <summary>
    ''' Key size in bits. DoSwitch divides it by 8, so 256 asks PasswordDeriveBytes for 32 bytes and
    ''' Rijndael runs with a 256-bit key. 192 gives 24 bytes and 128 gives 16.
    ''' </summary>
    Private m_intKeySize As Integer = 256               ' can be 192 or 128
    ''' <summary>
    ''' Replaced by a new classLicense in each 23-character branch before it is used, so no state
    ''' carries from one license call to the next.
    ''' </summary>
    Private mobj_License As classLicense
#End Region

    ' Decrypt the text 
    Private Function DoSwitch(ByVal cipherText As String) As String
        ' Reverses a Base64 Rijndael/CBC ciphertext into a UTF-8 string. Any failure (bad Base64,
        ' wrong key or IV, bad padding, a missing setting) is caught and turns into Nothing, so
        ' callers receive Nothing instead of an exception whenever a setting cannot be decrypted.
        Dim plainText As String = String.Empty
        Dim strKey As String = ""

        Try
            ' The salt is the ASCII bytes of the ID_Test setting, so every value decrypted here
            ' depends on that setting as well as on the fields above.
            strKey = My.Settings.ID_Test
            ' Convert strings defining encryption key characteristics into byte arrays. 
            Dim initVectorBytes As Byte() = Encoding.ASCII.GetBytes(m_strInitVector)
            Dim saltValueBytes As Byte() = Encoding.ASCII.GetBytes(strKey)

            ' Convert our ciphertext into a byte array.
            Dim cipherTextBytes As Byte() = Convert.FromBase64String(cipherText)

            ' First, we must create a password, from which the key will be generated.
            ' This password will be generated from the specified passphrase and 
            ' salt value. The password will be created using the specified hash 
            ' algorithm. Password creation can be done in several iterations.
            Dim password As New PasswordDeriveBytes(m_strPassPhrase, _
                                                saltValueBytes, _
                                                m_strHashAlgorithm, _
                                                m_strPasswordIterations)

            ' Use the password to generate pseudo-random bytes for the encryption
            ' key. Specify the size of the key in bytes (instead of bits).
            Dim keyBytes As Byte() = password.GetBytes(m_intKeySize / 8)

            ' Create uninitialized Rijndael encryption object.
            Dim symmetricKey As New RijndaelManaged
            ' Padding is left at the RijndaelManaged default (PKCS7), so the CryptoStream strips
            ' the padding while reading. The byte count returned by Read is the plaintext length,
            ' not the ciphertext length.
            symmetricKey.Mode = CipherMode.CBC

            ' Generate decryptor from the existing key bytes and initialization 
            ' vector. Key size will be defined based on the number of the key 
            ' bytes.
            Dim decryptor As ICryptoTransform = _
                    symmetricKey.CreateDecryptor(keyBytes, initVectorBytes)

            ' Define memory stream which will be used to hold encrypted data.
            Dim memoryStream As New MemoryStream(cipherTextBytes)

            ' Define memory stream which will be used to hold encrypted data.
            Dim cryptoStream As New CryptoStream(memoryStream, _
                                                    decryptor, _
                                                    CryptoStreamMode.Read)

            ' Since at this point we don't know what the size of decrypted data
            ' will be, allocate the buffer long enough to hold ciphertext;
            ' plaintext is never longer than ciphertext.
            Dim plainTextBytes As Byte() = New Byte(cipherTextBytes.Length) {}

            ' Start decrypting.
            Dim decryptedByteCount As Integer = cryptoStream.Read(plainTextBytes, _
                                                                0, _
                                                                plainTextBytes.Length)

            ' Close both streams.
            memoryStream.Close()
            ' Only the bytes from the single Read above are used. The buffer is one element longer
            ' than the ciphertext because VB array bounds are upper bounds, and decryptedByteCount
            ' limits the UTF-8 conversion so that slack is ignored.
            cryptoStream.Close()

            ' Convert decrypted data into a string. 
            ' Let us assume that the original plaintext string was UTF8-encoded.
            Dim plainText0 As String = Encoding.UTF8.GetString(plainTextBytes, _
                                                                0, _
                                                                decryptedByteCount)

            ' Return decrypted string.
            plainText = plainText0

        Catch ex As Exception
            ' Collapses every failure to Nothing. Callers pass the result straight into license
            ' constructors, so a failure here reaches them as a Nothing argument.
            plainText = Nothing
        End Try
        Return plainText
    End Function

#Region "License code"

    ' #========================================================================#
    ' # Function: Get30DayLicenseKey()                                             #
    ' #========================================================================#
    ' # Description                                                            #
    ' # is called when the user selects a 30 day license                       #
    ' # Arguments                                                              #
    ' # none                                                          #
    ' # Returns:                                                               #
    ' #========================================================================#
    Public Function Get30DayLicenseKey() As String
        ' Shows a modal chooser and builds a 30-day key of the selected kind. On success it
        ' returns the key text. On any exception it shows the message and stack trace and returns
        ' an empty string, so callers should treat an empty result as failure.
        Dim ofrmChooseLicense As frmChooseLicense
        Dim l30DayLicense As String = ""

        Try
            ofrmChooseLicense = New frmChooseLicense
            ofrmChooseLicense.ShowDialog()
            ' A choice of 0 produces a classLicense demo key. Any other value produces a
            ' CryptoLicensing key from the saved project file.
            If ofrmChooseLicense.iLicense = 0 Then
                ' The decrypted ID_Value setting is used twice: to construct the license object
                ' and again as the argument to MakeDemoKey, together with the day count 30.
                mobj_License = New classLicense(DoSwitch(My.Settings.ID_Value))
                l30DayLicense = mobj_License.MakeDemoKey(DoSwitch(My.Settings.ID_Value), 30)
            Else
                Dim l30DayLicenseOutlook As New LogicNP.CryptoLicensing.CryptoLicenseGenerator
                ' The generator project is read from CommonApplicationData, which all Windows
                ' users share. If the file is missing, LoadProject throws and the method returns
                ' an empty string.
                l30DayLicenseOutlook.LoadProject(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\OutlookProjectCenter\SyreZa.netlicproj")
                l30DayLicenseOutlook.SetLicenseCode(DoSwitch(My.Settings.ID_Value_Str))
                ' Expiry is 30 days after the current local time, taken when the key is generated.
                l30DayLicenseOutlook.DateExpires = DateTime.Now().AddDays(30)
                ' The same number 2 that CheckToEnableProfessionalVersion later tests with
                ' IsFeaturePresent. Keys from this branch are therefore the ones that path can
                ' recognise.
                l30DayLicenseOutlook.Features = 2
                l30DayLicenseOutlook.Generate()
                ' Generate may produce several codes. Only the first one is returned.
                l30DayLicense = l30DayLicenseOutlook.LicenseCodes(0)
            End If
            Return l30DayLicense
        Catch ex As Exception
            Dim lError As String = "The following error has occured: " & vbCrLf & ex.Message & " in Get30DayLicenseKey"

            Dim strTrace As String = ""
            ' StackTrace is read inside its own Try so that building the message cannot throw out
            ' of the Catch block. Every later handler in this class repeats the same pattern.
            Try
                strTrace = ex.StackTrace

            Catch ex2 As Exception
                strTrace = "Unable to get stack trace."
            End Try

            lError &= vbCrLf & "Stack Trace:" & strTrace
            MsgBox(lError, MsgBoxStyle.Information, "SyreZa Project Center")
            Return ""


        End Try
    End Function


    ' #========================================================================#
    ' # Function:  MakesureSingleLicenseExists                                                    #
    ' #========================================================================#
    ' # Description                                                            #
    ' # this checks to ensure that there is a user stored in the database      #
    ' #                                                                        #
    ' # Arguments                                                              #
    ' # none                                                                    #
    ' # Returns:                                                               #
    ' #========================================================================#
    Public Sub MakeSureSingleLicenseExists()
        'declarations

        Try
            ' The login details are saved through a separate CHelper instance. Its effects land in
            ' My.Settings and the global fields, so they are still visible to this instance
            ' afterward.
            Dim oHelper As New CHelper
            Dim sSQL As String

            Using conn As New VistaDBConnection(My.Settings.DefaultConnectionString)
                conn.Open()
                '
                ' Fill a DataTable through VistaDBAdapter
                '

                sSQL = "SELECT UserID FROM tblUsers"
                ' Only checks whether tblUsers has any row at all. If at least one user exists, no
                ' dialog appears.
                Using a As New VistaDBDataAdapter(sSQL, conn)
                    Using dt As New DataTable
                        a.Fill(dt)
                        If dt.Rows.Count = 0 Then
                            'we have no users, so let's create one.
                            Dim oCreateUser As New frmCreateUser
                            ' OK saves the ID and password entered in the form, and any other
                            ' dialog result saves an empty ID and an empty password. Either way
                            ' the settings are written whenever the table was empty.
                            If oCreateUser.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                oHelper.SetUserLoginInformation(oCreateUser.sUserID, oCreateUser.sPwd)

                            Else
                                oHelper.SetUserLoginInformation("", "")


                            End If

                        End If
                    End Using
                End Using
                ' Runs on every path, including when users already existed, so the global user
                ' name and owner flag are refreshed from the stored ProUserID.
                GetUserLoginInformation()
            End Using
            Exit Sub

        Catch ex As Exception
            Dim lError As String = "The following error has occured: " & vbCrLf & ex.Message & " in MakeSureSingleLicenseExists"

            Dim strTrace As String = ""
            Try
                strTrace = ex.StackTrace

            Catch ex2 As Exception
                strTrace = "Unable to get stack trace."
            End Try

            lError &= vbCrLf & "Stack Trace:" & strTrace
            MsgBox(lError, MsgBoxStyle.Information, "SyreZa Project Center")

            Exit Sub
        End Try

    End Sub


    ' #========================================================================#
    ' # Function:  GetLicenseKey                                                    #
    ' #========================================================================#
    ' # Description                                                            #
    ' # this retrieves the license key                                 #
    ' #                                                              #
    ' # Arguments                                                              #
    ' # None                                                                    #
    ' # Returns:                                                               #
    ' # Returns license key
    ' #========================================================================#
    Public Function GetLicenseKey() As String
        ' Reads the stored key from a fixed single-row table in a database under
        ' CommonApplicationData, so every Windows user on the machine sees the same key.
        Dim sSQL As String = ""
        Dim sLicense As String = ""

        Try


            sSQL = "Data Source=" & Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & _
                                       "\OutlookProjectCenter\" & "LicenseInfo.vdb4;"
            Dim conn As New VistaDBConnection(sSQL)
            conn.Open()

            ' The table is kept to one row, with ID 1. WriteLicenseKey writes only that row, and
            ' this reads only that row.
            sSQL = "SELECT License FROM License WHERE ID = 1 "
            Dim a As New VistaDBDataAdapter(sSQL, conn)
            Dim dt As New DataTable
            a.Fill(dt)
            ' With no row the result is an empty string, the same value returned after an error,
            ' so callers cannot tell the two apart.
            If dt.Rows.Count > 0 Then
                ' The column value is converted to String implicitly, through late binding.
                sLicense = dt.Rows(0)("License")
            End If

            Return sLicense
        Catch ex As Exception
            Dim lError As String = "The following error has occured: " & vbCrLf & ex.Message & " in GetLicenseKey"

            Dim strTrace As String = ""
            Try
                strTrace = ex.StackTrace

            Catch ex2 As Exception
                strTrace = "Unable to get stack trace."
            End Try

            lError &= vbCrLf & "Stack Trace:" & strTrace
            MsgBox(lError, MsgBoxStyle.Information, "SyreZa Project Center")
            Return ""

        End Try
    End Function

    ' #========================================================================#
    ' # Function:  WriteLicenseKey                                                   #
    ' #========================================================================#
    ' # Description                                                            #
    ' # this writes the new license key to the database                                 #
    ' #                                                              #
    ' # Arguments                                                              #
    ' # psKey - license key                                                    #
    ' #========================================================================#
    Public Sub WriteLicenseKey(ByVal psKey As String)
        ' Upserts the single license row: updates row ID 1 if it exists, otherwise inserts it,
        ' then sends the change back in one Update call.
        Dim sSQL As String = ""
        Dim oDataRow As DataRow


        Try
            sSQL = "Data Source=" & Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & _
                                           "\OutlookProjectCenter\" & "LicenseInfo.vdb4;"
            Dim conn As New VistaDBConnection(sSQL)
            conn.Open()

            ' ID is selected as well as License. The new row needs it, and VistaDBCommandBuilder
            ' needs the key column to generate UPDATE and INSERT statements.
            sSQL = "SELECT ID, License FROM License WHERE ID = 1 "

            Dim da As New VistaDBDataAdapter(sSQL, conn)
            ' The builder only has to exist and be attached to the adapter. da.Update then uses
            ' the commands it generates from the SELECT above.
            Dim cb As New VistaDBCommandBuilder(da)

            Dim dt As New DataTable
            da.Fill(dt)
            ' An existing row is changed in place, so Update issues an UPDATE. Otherwise a new row
            ' is added in the Added state, so Update issues an INSERT.
            If dt.Rows.Count > 0 Then
                dt.Rows(0)("License") = psKey
            Else
                oDataRow = dt.NewRow
                oDataRow("ID") = 1
                oDataRow("License") = psKey
                dt.Rows.Add(oDataRow)

            End If
            ' Sends only the rows whose state changed, which here is always exactly one.
            da.Update(dt)

            Exit Sub
        Catch ex As Exception
            Dim lError As String = "The following error has occured: " & vbCrLf & ex.Message & " in WriteLicenseKey"

            Dim strTrace As String = ""
            Try
                strTrace = ex.StackTrace

            Catch ex2 As Exception
                strTrace = "Unable to get stack trace."
            End Try

            lError &= vbCrLf & "Stack Trace:" & strTrace
            MsgBox(lError, MsgBoxStyle.Information, "SyreZa Project Center")

            Exit Sub
        End Try
    End Sub
    ' #========================================================================#
    ' # Function: DoesLicenseExpire                                              #
    ' #========================================================================#
    ' # Description                                                            #
    ' # this checks to see if the license expires                               #
    ' #                                                                        #
    ' # Arguments                                                              #
    ' # LicenseKey as string                                                #
    ' # Returns:                                                               #
    ' # returns true if the license key expires                                 #
    ' #========================================================================#
    Public Function DoesLicenseExpire(ByVal psKey As String) As Boolean
        ' Returns whether the key carries an expiry date. If an exception is caught, the function
        ' ends without a Return, and VB then yields the Boolean default False after the message
        ' box.
        Try

            ' The length test picks the license format and is the same in every key method here.
            ' For example, a 23-character key goes to classLicense, while a 24-character or empty
            ' key goes to CryptoLicense.
            If Len(psKey) = 23 Then
                mobj_License = New classLicense(DoSwitch(My.Settings.ID_Value))
                ' Validation happens on a fresh classLicense built from the decrypted ID_Value
                ' setting. Only the Expires flag of the result is returned.
                Return mobj_License.ValidateKey(psKey).Expires
            Else
                ' The CryptoLicense is built from the key plus a validation value decrypted from
                ' ID_Value_Crypto. If that decryption fails, DoSwitch passes Nothing here.
                Dim oCryptoLicense As New LogicNP.CryptoLicensing.CryptoLicense(psKey, DoSwitch(My.Settings.ID_Value_Crypto))
                Return oCryptoLicense.HasDateExpires
            End If
        Catch ex As Exception
            Dim lError As String = "The following error has occured: " & vbCrLf & ex.Message & " in DoesLicenseExpire"

            Dim strTrace As String = ""
            Try
                strTrace = ex.StackTrace

            Catch ex2 As Exception
                strTrace = "Unable to get stack trace."
            End Try

            lError &= vbCrLf & "Stack Trace:" & strTrace
            MsgBox(lError, MsgBoxStyle.Information, "SyreZa Project Center")

        End Try
    End Function

    ' #========================================================================#
    ' # Function: WhenDoesLicenseExpire                                              #
    ' #========================================================================#
    ' # Description                                                            #
    ' # this returns the date that the license expires                               #
    ' #                                                              #
    ' # Arguments                                                              #
    ' # LicenseKey as string                                                #
    ' # Returns:                                                               #
    ' # TRUE - returns date that license expires                               #
    ' #========================================================================#
    Public Function WhenDoesLicenseExpire(ByVal psKey As String) As String
        ' Returns the expiry as text. The date from either license type is converted to String
        ' implicitly, so its format follows the current culture. Errors return an empty string.
        Try
            If Len(psKey) = 23 Then
                mobj_License = New classLicense(DoSwitch(My.Settings.ID_Value))
                Return mobj_License.ValidateKey(psKey).DateValidThrough
            Else
                Dim oCryptoLicense As New LogicNP.CryptoLicensing.CryptoLicense(psKey, DoSwitch(My.Settings.ID_Value_Crypto))
                Return oCryptoLicense.DateExpires
            End If
        Catch ex As Exception
            Dim lError As String = "The following error has occured: " & vbCrLf & ex.Message & " in WhenDoesLicenseExpire "

            Dim strTrace As String = ""
            Try
                strTrace = ex.StackTrace

            Catch ex2 As Exception
                strTrace = "Unable to get stack trace."
            End Try

            lError &= vbCrLf & "Stack Trace:" & strTrace
            MsgBox(lError, MsgBoxStyle.Information, "SyreZa Project Center")
            Return ""

        End Try
    End Function
    ' #========================================================================#
    ' # Function:  GetUserLoginInformation                                                    #
    ' #========================================================================#
    ' # Description                                                            #
    ' # retrieves logged username from settings
    ' # checks to see if logged user has admin access to database
    ' #                                                              #
    ' # Arguments                                                              #
    ' # none                                                          #
    ' # Returns:                                                               #
    ' #========================================================================#
    Public Sub GetUserLoginInformation()
        'declarations
        Dim lVersionID As Integer = 0
        ' Loads the current user's display name and owner flag from the default database into the
        ' global fields, but only for databases whose tblVersion value is above 91.
        Dim sSQL As String

        Try

            Using conn As New VistaDBConnection(My.Settings.DefaultConnectionString)
                conn.Open()
                sSQL = "SELECT VersionID FROM tblVersion "
                Using a As New VistaDBDataAdapter(sSQL, conn)
                    Using dt As New DataTable
                        a.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            ' Stays 0 when tblVersion is empty. In that case the user lookup below
                            ' is skipped.
                            lVersionID = ModHelper.Fld(dt.Rows(0)("VersionID"), "")
                        End If
                    End Using
                End Using
                ' At version 91 or below, or when no version row exists, gsUserName and
                ' gbIsDBOwner keep whatever values they had before this call.
                If lVersionID > 91 Then


                    sSQL = "SELECT UserID, UserName, IsDBOwner FROM tblUsers WHERE UserID = @UserID "
                    Using a As New VistaDBDataAdapter(sSQL, conn)
                        ' The stored user ID is passed as a parameter rather than concatenated
                        ' into the SQL.
                        a.SelectCommand.Parameters.AddWithValue("@UserID", My.Settings.ProUserID)
                        Using dt As New DataTable
                            a.Fill(dt)
                            ' The flags are reset before the lookup, so an ID with no matching row
                            ' ends with an empty name and no owner rights.
                            gsUserName = ""
                            gbIsDBOwner = False
                            If dt.Rows.Count > 0 Then
                                ' Prefers UserName and falls back to UserID. For example, a row
                                ' with an empty UserName and UserID "u1" gives "u1". IIf evaluates
                                ' both branches, so both columns are read every time.
                                gsUserName = IIf(Fld(dt.Rows(0)("UserName"), "") <> "", Fld(dt.Rows(0)("UserName"), ""), Fld(dt.Rows(0)("UserID"), ""))
                                ' Only the text "1" makes the user an owner. "0", an empty value
                                ' or any other value leaves the flag False.
                                gbIsDBOwner = IIf(Fld(dt.Rows(0)("IsDbOwner"), "0") = "1", True, False)
                            End If
                        End Using
                    End Using
                End If
            End Using
            ' A VistaDBException is caught by the empty handler below and produces no message.
            ' Other exceptions show a message box.
            Exit Sub
        Catch sqlerror As VistaDB.Diagnostic.VistaDBException
        Catch ex As Exception
            Dim lError As String = "The following error has occurred: " & ex.Message & " in SetUserLoginInformation "

            Dim strTrace As String = ""
            Try
                strTrace = ex.StackTrace

            Catch ex2 As Exception
                strTrace = "Unable to get stack trace."
            End Try

            lError &= vbCrLf & "Stack Trace:" & strTrace
            MsgBox(lError, MsgBoxStyle.Information, "SyreZa Project Center")

            Exit Sub

        End Try

    End Sub

    ' #========================================================================#
    ' # Function:  SetUserLoginInformation                                                    #
    ' #========================================================================#
    ' # Description                                                            #
    ' # sets logged username and pwd to settings                                #
    ' # Arguments                                                              #
    ' # UserID                                               #
    ' #  pwd
    ' # Returns:                                                               #
    ' #========================================================================#
    Public Sub SetUserLoginInformation(ByVal psUserID As String, ByVal psPWD As String)
        'declare local variables
        Try
            ' The ID is stored as given, and an empty string is stored as it is. The password,
            ' even when empty, is protected and Base64-encoded before it is stored.
            My.Settings.ProUserID = psUserID
            ' The password is kept encrypted for this Windows user (DPAPI), never as plain text.
            My.Settings.ProUserPwd = Convert.ToBase64String(System.Security.Cryptography.ProtectedData.Protect(System.Text.Encoding.UTF8.GetBytes(psPWD), Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser))
            ' Settings are saved before the reload, so GetUserLoginInformation queries with the
            ' new ProUserID.
            My.Settings.Save()
            'make sure that you pick up the values
            GetUserLoginInformation()
            Exit Sub

        Catch ex As Exception
            Dim lError As String = "The following error has occurred: " & ex.Message & " in SetUserLoginInformation "

            Dim strTrace As String = ""
            Try
                strTrace = ex.StackTrace

            Catch ex2 As Exception
                strTrace = "Unable to get stack trace."
            End Try

            lError &= vbCrLf & "Stack Trace:" & strTrace
            MsgBox(lError, MsgBoxStyle.Information, "SyreZa Project Center")

            Exit Sub

        End Try
    End Sub
    ' #========================================================================#
    ' #  CheckToEnableProfessionalVersion                                                #
    ' #========================================================================#
    ' # Description                                                            #
    ' # this checks the iLicenseType                #
    ' # Arguments                                                              #
    ' # none                                #
    ' # Returns:                                                               #
    ' #========================================================================#
    Public Sub CheckToEnableProfessionalVersion(ByVal psKey As String)
        ' Has no Try block, so exceptions from constructing CryptoLicense go to the caller. A
        ' 23-character key always clears the professional flag.
        If Len(psKey) = 23 Then
            gbIsProfessionalVersion = False
        Else
            Dim oCryptoLicense As New LogicNP.CryptoLicensing.CryptoLicense(psKey, DoSwitch(My.Settings.ID_Value_Crypto))
            ' The second argument of IsFeaturePresent is passed as True. The flag becomes True
            ' only when the key reports feature 2, the same number Get30DayLicenseKey assigns.
            gbIsProfessionalVersion = oCryptoLicense.IsFeaturePresent(2, True)
        End If
    End Sub

    ' #========================================================================#
    ' # Function: IsKeyValid                                              #
    ' #========================================================================#
    ' # Description                                                            #
    ' # this checks to see if the license is valid.                              #
    ' #                                                              #
    ' # Arguments                                                              #
    ' #        psKey - license key                                        #
    ' # Returns:                                                               #
    ' #   True - license is valid                               #
    ' #========================================================================#
    Public Function IsKeyValid(ByVal psKey As String) As Boolean
        ' Returns True only when the key validates now. If an exception is caught, the function
        ' falls through without a Return and yields False after the message box.
        Try
            If Len(psKey) = 23 Then
                mobj_License = New classLicense(DoSwitch(My.Settings.ID_Value))
                Return mobj_License.ValidateKey(psKey).IsCurrentlyValid
            Else
                Dim oCryptoLicense As New LogicNP.CryptoLicensing.CryptoLicense(psKey, DoSwitch(My.Settings.ID_Value_Crypto))
                ' Any status other than Valid counts as invalid.
                Return oCryptoLicense.Status = LogicNP.CryptoLicensing.LicenseStatus.Valid
            End If
        Catch ex As Exception
            Dim lError As String = "The following error has occured: " & vbCrLf & ex.Message & " in IsKeyValid"

            Dim strTrace As String = ""
            Try
                strTrace = ex.StackTrace

            Catch ex2 As Exception
                strTrace = "Unable to get stack trace."
            End Try

            lError &= vbCrLf & "Stack Trace:" & strTrace
            MsgBox(lError, MsgBoxStyle.Information, "SyreZa Project Center")

        End Try
    End Function

#End Region

#Region "Conversion Code"
    ''' <summary>
    ''' Migrates a .sdf database to a .vdb4 file beside it, showing progress in a frmShowUpdates
    ''' window. The path argument must still start with "Data Source=" and contain ".sdf".
    ''' </summary>
    Private Sub ConvertUserDB(ByVal psFileName As String)
        Dim sDest As String = ""
        Try

            Dim ofrmShowUpdates As New frmShowUpdates
            ' The form is shown and refreshed so it paints before the migration, which runs on
            ' this same thread and blocks it.
            ofrmShowUpdates.Show()
            ofrmShowUpdates.Refresh()

            psFileName = Mid(psFileName, 13)
            sDest = psFileName
            sDest = Mid(sDest, 1, InStr(sDest, ".sdf") - 1) & ".vdb4"

            Dim OMig As DataMigrationWizard.DataMigrationEngine = Nothing

            OMig = New DataMigrationWizard.DataMigrationEngine(psFileName, Nothing, sDest, Nothing, 0, False, True)
            OMig.LoadDatabaseStructure(Nothing)
            ' The three form methods are passed as callbacks for the message list, the progress
            ' bar and the status message while the destination database is generated.
            OMig.GenerateDestinationDatabase(AddressOf ofrmShowUpdates.UpdateListOfMessages, _
                                                AddressOf ofrmShowUpdates.UpdateProgressBar, AddressOf ofrmShowUpdates.UpdateMessage)
            ' Releases the engine reference and hides the form. The form is hidden and its
            ' reference dropped, but it is not closed here.
            OMig = Nothing
            ofrmShowUpdates.Hide()
            ofrmShowUpdates = Nothing

        Catch ex As Exception
            Dim lError As String = "The following error has occurred: " & ex.Message & " in ConvertUserDB"

            Dim strTrace As String = ""
            Try
                strTrace = ex.StackTrace

            Catch ex2 As Exception
                strTrace = "Unable to get stack trace."
            End Try

            lError &= vbCrLf & "Stack Trace:" & strTrace
            MsgBox(lError, MsgBoxStyle.Information, "SyreZa Project Center")

        End Try

    End Sub
#End Region

    ' #========================================================================#
    ' # Function:  InitializeUserDB                                                    #
    ' #========================================================================#
    ' # Description                                                            #
    ' #  this checks to ensure that database is on the latest version                                                              #
    ' #                                                                        #
    ' # Arguments                                                              #
    ' # none                                                                    #
    ' # Returns:                                                               #
    ' # returns connection to database
    ' #========================================================================#
    Public Function InitializeUserDB() As String
        ' Resolves the connection string used for the rest of the session and runs pending
        ' database updates on it. The returned string has any "Pooling=True;" and the text after
        ' it removed.
        Dim sConn As String
        Dim bIsDBOwner As Boolean = True

        If My.Settings.DefaultConnectionString = "" Then
            ' With no saved connection string, the per-user database is located or created. The
            ' string it returns is used for this call but is not written back to settings here.
            sConn = ConfirmUserDB()
        Else
            sConn = My.Settings.DefaultConnectionString
            ' A saved .sdf connection is converted once. The setting is then rewritten to the
            ' .vdb4 name, so later runs skip this branch.
            If InStr(sConn, ".sdf") > 0 Then
                ConvertUserDB(sConn)
                sConn = Mid(sConn, 1, InStr(sConn, ".sdf") - 1) & ".vdb4"
                My.Settings.DefaultConnectionString = sConn
                My.Settings.Save()

            End If

        End If
        ' An empty string means ConfirmUserDB failed. Updates are skipped, and the empty string is
        ' returned.
        If sConn <> "" Then
            ' bIsDBOwner starts True, so non-professional installs always run updates.
            ' Professional installs run them only when gbIsDBOwner was set by an earlier login
            ' lookup.
            If gbIsProfessionalVersion Then bIsDBOwner = gbIsDBOwner
            If bIsDBOwner Then BringToCurrent(sConn)
        End If
        ' Cuts at the pooling clause. For example, "Data Source=x.vdb4;Pooling=True;" becomes
        ' "Data Source=x.vdb4;". BringToCurrent already received the uncut string.
        If InStr(sConn, "Pooling=True;") > 0 Then
            sConn = Mid(sConn, 1, InStr(sConn, "Pooling=True;") - 1)
        End If

        Return sConn
    End Function

    ' #========================================================================#
    ' # Function: BringToCurrent (sConn)                                                    #
    ' #========================================================================#
    ' # Description                                                            #
    ' # this updates any databases that are out of date                              #
    ' #                                                              #
    ' # Arguments                                                              #
    ' #                                                                        #
    ' #           psConn - connection to db                                                           #
    ' #                                                              #
    ' # Returns:                                                               #
    ' #          when db is out of date then update it                                                      #
    ' #========================================================================#
    Private Sub BringToCurrent(ByVal psConn As String)
        ' Compares the database's version with the scripts in a shared updates database. If any
        ' are newer, it backs up the file, runs each newer script, records its version and calls
        ' any matching code hook, updating a progress form along the way.
        Dim sSQL As String
        Dim LVersion As Integer
        Dim LNewVersion As Integer
        Dim LDBVersion As Integer
        Dim oDataRow As DataRow
        Dim dt As DataTable
        Dim oProgressData As frmShowUpdates = Nothing

        Try
            ' The update scripts live in DBUpdates.vdb4 under CommonApplicationData, separate from
            ' the user's database at psConn.
            sSQL = "Data Source=" & Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & _
                                       "\OutlookProjectCenter\" & "DBUpdates.vdb4;"
            Using conn As New VistaDBConnection(sSQL)
                conn.Open()
                Using conn_db As New VistaDBConnection(psConn)
                    conn_db.Open()
                    'this is to get the current revision level of the db
                    sSQL = "SELECT VersionID FROM tblVersion "
                    Using a As New VistaDBDataAdapter(sSQL, conn_db)
                        dt = New DataTable
                        a.Fill(dt)
                        ' Takes the first version row. If tblVersion is empty, this throws before
                        ' anything changes, and the general handler reports it.
                        oDataRow = dt.Rows(0)
                        LVersion = oDataRow("VersionID")
                    End Using

                    'this is to get the # of updates to be executed
                    sSQL = "SELECT COUNT(*) as TotalUpdates FROM tblDBUpdates WHERE VersionID > " & LVersion.ToString
                    Using a As New VistaDBDataAdapter(sSQL, conn)
                        ' The same DataTable is reused. Clear removes rows but keeps columns, and
                        ' Fill adds any column the new query needs.
                        dt.Clear()
                        a.Fill(dt)
                    End Using
                    LNewVersion = dt.Rows(0)("TotalUpdates")

                    If LNewVersion > 0 Then
                        'create backup
                        Dim sFile As String = psConn
                        Dim sBackup As String = ""

                        ' Strips "Data Source=" (12 characters) to get a file path.
                        sFile = Mid(sFile, 13)

                        If InStr(sFile, ";") > 0 Then sFile = Mid(sFile, 1, InStr(sFile, ";") - 1)

                        ' The backup name appends the current two-digit year, month, day, 12-hour
                        ' hour and minute to the full file name.
                        sBackup = sFile & "." & Format(Now, "yyMMddhhmm")

                        ' The copy is made before any script runs. CopyFile without overwrite
                        ' throws if a file with that name exists, which ends the method before any
                        ' update.
                        My.Computer.FileSystem.CopyFile(sFile, sBackup)

                        oProgressData = New frmShowUpdates
                        oProgressData.Show() : oProgressData.Refresh()
                        'that there are updates to be executed
                        ' Fill a DataTable through VistaDBAdapter
                        '
                        sSQL = "SELECT VersionID, SQLUpdate FROM tblDBUpdates WHERE VersionID > " & LVersion.ToString
                        Using a As New VistaDBDataAdapter(sSQL, conn)
                            dt.Clear()
                            a.Fill(dt)
                        End Using
                        Dim iCount As Integer = 0
                        ' For each row: run its script, then record that row's VersionID in
                        ' tblVersion, then run that version's code hook. The database therefore
                        ' records the last row that completed.
                        For Each oDataRow In dt.Rows
                            Try
                                ' The script text comes from the SQLUpdate column and runs against
                                ' the user database connection, not the updates database.
                                sSQL = Fld(oDataRow("SQLUpdate"), "")
                                Using cmd As New VistaDBCommand(sSQL, conn_db)
                                    LDBVersion = cmd.ExecuteNonQuery()

                                End Using
                                ' The version is stamped after each script, not once at the end,
                                ' so a failure part way through leaves the database at the last
                                ' version that finished.
                                sSQL = "UPDATE tblVersion SET VersionID = " & oDataRow("VersionID")
                                Using cmd As New VistaDBCommand(sSQL, conn_db)
                                    LDBVersion = cmd.ExecuteNonQuery()
                                End Using
                                ' The hooks run after the stamp and open their own connections
                                ' from My.Settings.DefaultConnectionString, not from psConn.
                                Select Case oDataRow("VersionID")
                                    Case 103
                                        UpdateVersion103()
                                    Case 110
                                        UpdateVersion110()
                                    Case 111
                                        UpdateVersion111()
                                    Case 118
                                        UpdateVersion118()
                                End Select
                                iCount += 1
                                ' The percentage is completed rows over the count found earlier.
                                ' With 3 updates, the bar goes 33, 67, 100 (one third times 100 is
                                ' 33.3, which rounds to 33).
                                oProgressData.prgUpdates.Value = CInt(iCount / LNewVersion * 100)
                                ' Adds a quarter-second pause per update, so 8 updates add 2
                                ' seconds.
                                System.Threading.Thread.Sleep(250)
                            Catch x1 As VistaDB.Diagnostic.VistaDBSQLException
                                ' Every failure is re-raised as error 2000 with the original
                                ' message. That is not a VistaDB exception, so it stops the loop
                                ' and reaches the general handler, labelled "in BringToCurrent".
                                Err.Raise(2000, "BringToCurrent", x1.Message)
                            Catch x2 As VistaDB.Diagnostic.VistaDBDataTableException
                                Err.Raise(2000, "BringToCurrent", x2.Message)
                            Catch x3 As VistaDB.Diagnostic.VistaDBException
                                Err.Raise(2000, "BringToCurrent", x3.Message)
                            Catch x As Exception
                                Err.Raise(2000, "BringToCurrent", x.Message)
                            End Try
                        Next
                        ' Closed only after all updates succeed. The handlers below close it on
                        ' failure.
                        oProgressData.Close()
                    End If
                    conn_db.Close()
                End Using

                conn.Close()
            End Using


            Exit Sub
        Catch ex As VistaDB.Diagnostic.VistaDBException
            ' The progress form exists only if updates had started, so it is closed only when it
            ' was created.
            If Not oProgressData Is Nothing Then oProgressData.Close()
            Dim lError As String = "The following error has occurred: " & ex.Message & " in BringToCurrent.SQL"

            Dim strTrace As String = ""
            Try
                strTrace = ex.StackTrace

            Catch ex2 As Exception
                strTrace = "Unable to get stack trace."
            End Try

            lError &= vbCrLf & "Stack Trace:" & strTrace
            MsgBox(lError, MsgBoxStyle.Information, "SyreZa Project Center")

        Catch ex As Exception
            If Not oProgressData Is Nothing Then oProgressData.Close()
            Dim lError As String = "The following error has occurred: " & ex.Message & " in BringToCurrent"

            Dim strTrace As String = ""
            Try
                strTrace = ex.StackTrace

            Catch ex2 As Exception
                strTrace = "Unable to get stack trace."
            End Try

            lError &= vbCrLf & "Stack Trace:" & strTrace
            MsgBox(lError, MsgBoxStyle.Information, "SyreZa Project Center")

        End Try
    End Sub

    ' #========================================================================#
    ' # Function: UpdateVersion103                                              #
    ' #========================================================================#
    ' # Description                                                            #
    ' # this updates contact company after moving to veser                              #
    ' #                                                              #
    ' # Arguments                                                              #
    ' #                                                                        #
    ' #  
    ' #                                                              #
    ' #                                                              #
    ' #========================================================================#
    Private Sub UpdateVersion103()
        ' Fills tblContact.Company by writing each stored contact blob to a temp file, opening it
        ' as an Outlook ContactItem and copying its CompanyName back. All rows are written in one
        ' Update after the loop.
        Dim sSQL As String = ""
        Dim oDataRow As DataRow
        Dim sFileName As String
        Dim oNI As Outlook.ContactItem = Nothing

        Try

            ' The connection is never opened explicitly. The adapter opens and closes it itself
            ' for Fill and again for Update.
            Using conn_db As New VistaDBConnection(My.Settings.DefaultConnectionString)
                sSQL = "SELECT ContactID, Company, ActualContact FROM tblContact "
                Using a As New VistaDBDataAdapter(sSQL, conn_db)
                    Using b As New VistaDBCommandBuilder(a)
                        Using dt As New DataTable
                            a.Fill(dt)
                            For Each oDataRow In dt.Rows
                                ' The same file path is reused for every row. FileMode.Create
                                ' truncates it each time, and the file is deleted at the end of
                                ' each iteration.
                                sFileName = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\SyreZaProjectCenter\TmpFile.Out"
                                'create a tmp file
                                Dim oFS As New System.IO.FileStream(sFileName, IO.FileMode.Create, IO.FileAccess.ReadWrite)
                                Dim oBW As New BinaryWriter(oFS)
                                ' The late-bound Write picks its overload from the runtime type of
                                ' the column value, so the bytes written depend on what the column
                                ' holds.
                                oBW.Write(oDataRow("ActualContact"))
                                ' Closing the writer also closes the FileStream, which flushes the
                                ' data and frees the file so Outlook can open it next.
                                oBW.Close()
                                'create the note and get the info from the properties
                                Dim oOLApp As New Outlook.Application
                                ' CreateItemFromTemplate parses the temp file into a ContactItem,
                                ' from which the company is read.
                                oNI = oOLApp.CreateItemFromTemplate(sFileName)
                                'this retrieves parsed info
                                oDataRow("Company") = oNI.CompanyName
                                ' The item and a new Outlook.Application object are released on
                                ' every row, and oNI is cleared so the Finally block does not
                                ' release the item twice.
                                ReleaseComObject(oNI) : oNI = Nothing
                                ReleaseComObject(oOLApp)

                                'Kill the tmp file
                                System.IO.File.Delete(sFileName)
                            Next
                            ' If any row throws, control jumps to the Catch block and this Update
                            ' never runs, so none of the changed rows are saved.
                            a.Update(dt)

                        End Using
                    End Using
                End Using
            End Using

        Catch ex As Exception
            Dim lError As String = "The following error has occurred: " & ex.Message & " in UpdateContactsCompany"

            Dim strTrace As String = ""
            Try
                strTrace = ex.StackTrace

            Catch ex2 As Exception
                strTrace = "Unable to get stack trace."
            End Try

            lError &= vbCrLf & "Stack Trace:" & strTrace
            MsgBox(lError, MsgBoxStyle.Information, "SyreZa Project Center")

            Exit Sub
        Finally
            ' Releases the item only when the loop was left while oNI still held one.
            If Not oNI Is Nothing Then ReleaseComObject(oNI)
        End Try
    End Sub

    ' #========================================================================#
    ' # Function: UpdateVersion110                                              #
    ' #========================================================================#
    ' # Description                                                            #
    ' # this updates tasks after moving to veser                              #
    ' #                                                              #
    ' # Arguments                                                              #
    ' #                                                                        #
    ' #  
    ' #                                                              #
    ' #                                                              #
    ' #========================================================================#
    Private Sub UpdateVersion110()
        ' Fills tblTask start and due dates by opening each stored task blob as an Outlook
        ' TaskItem. It uses the same temp-file round trip as UpdateVersion103, and all rows are
        ' saved with one Update at the end.
        Dim sSQL As String = ""
        Dim oDataRow As DataRow
        Dim sFileName As String
        Dim oNI As Outlook.TaskItem = Nothing

        Try

            Using conn_db As New VistaDBConnection(My.Settings.DefaultConnectionString)
                sSQL = "SELECT TaskID, TaskStartDate, TaskDueDate, ActualTask FROM tblTask "
                Using a As New VistaDBDataAdapter(sSQL, conn_db)
                    Using b As New VistaDBCommandBuilder(a)
                        Using dt As New DataTable
                            a.Fill(dt)
                            For Each oDataRow In dt.Rows
                                sFileName = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\SyreZaProjectCenter\TmpFile.Out"
                                'create a tmp file
                                Dim oFS As New System.IO.FileStream(sFileName, IO.FileMode.Create, IO.FileAccess.ReadWrite)
                                Dim oBW As New BinaryWriter(oFS)
                                oBW.Write(oDataRow("ActualTask"))
                                oBW.Close()
                                'create the note and get the info from the properties
                                Dim oOLApp As New Outlook.Application
                                ' The TaskItem is created by a new Outlook.Application object made
                                ' for this row.
                                oNI = oOLApp.CreateItemFromTemplate(sFileName)
                                'this retrieves parsed info
                                oDataRow("TaskStartDate") = IIf(oNI.StartDate = #1/1/4501#, DBNull.Value, oNI.StartDate)
                                ' Both dates follow the same rule. The date literal compared here
                                ' is how Outlook reports an unset task date, so that value is
                                ' stored as DBNull and any other date is stored as it is. IIf
                                ' evaluates both branches, so the date property is read either
                                ' way.
                                oDataRow("TaskDueDate") = IIf(oNI.DueDate = #1/1/4501#, DBNull.Value, oNI.DueDate)
                                ReleaseComObject(oNI) : oNI = Nothing
                                ReleaseComObject(oOLApp)
                                'Kill the tmp file
                                System.IO.File.Delete(sFileName)
                            Next
                            ' Runs only if every row converted. An exception skips it, and no row
                            ' is saved.
                            a.Update(dt)

                        End Using
                    End Using
                End Using
            End Using

        Catch ex As Exception
            Dim lError As String = "The following error has occurred: " & ex.Message & " in UpdateTasks "

            Dim strTrace As String = ""
            Try
                strTrace = ex.StackTrace

            Catch ex2 As Exception
                strTrace = "Unable to get stack trace."
            End Try

            lError &= vbCrLf & "Stack Trace:" & strTrace
            MsgBox(lError, MsgBoxStyle.Information, "SyreZa Project Center")

            Exit Sub
        Finally
            If Not oNI Is Nothing Then ReleaseComObject(oNI)
        End Try
    End Sub

    ' #========================================================================#
    ' # Function: UpdateVersion111                                              #
    ' #========================================================================#
    ' # Description                                                            #
    ' # this updates tblProjectTrack label                                 #
    ' #                                                              #
    ' # Arguments                                                              #
    ' #                                                                        #
    ' #  
    ' #                                                              #
    ' #                                                              #
    ' #========================================================================#
    Private Sub UpdateVersion111()
    End Sub

    ' #========================================================================#
    ' # Function: UpdateVersion118                                             #
    ' #========================================================================#
    ' # Description                                                            #
    ' # this updates tasks after moving to veser                              #
    ' #                                                              #
    ' # Arguments                                                              #
    ' #                                                                        #
    ' #            
    ' #                                                              #
    ' #                                                              #
    ' #========================================================================#
    Private Sub UpdateVersion118()
        ' Fills tblTask.TaskDetails with the body text of each stored task blob. It uses the same
        ' temp-file round trip, with the Outlook application of the running add-in instead of a
        ' new one.
        Dim sSQL As String = ""
        Dim oDataRow As DataRow
        Dim sFileName As String
        Dim oNI As Outlook.TaskItem = Nothing

        Try

            Using conn_db As New VistaDBConnection(My.Settings.DefaultConnectionString)
                sSQL = "SELECT TaskID, TaskDetails, ActualTask FROM tblTask "
                Using a As New VistaDBDataAdapter(sSQL, conn_db)
                    Using b As New VistaDBCommandBuilder(a)
                        Using dt As New DataTable
                            a.Fill(dt)
                            For Each oDataRow In dt.Rows
                                sFileName = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\SyreZaProjectCenter\TmpFile.Out"
                                'create a tmp file
                                Dim oFS As New System.IO.FileStream(sFileName, IO.FileMode.Create, IO.FileAccess.ReadWrite)
                                Dim oBW As New BinaryWriter(oFS)
                                oBW.Write(oDataRow("ActualTask"))
                                oBW.Close()
                                'create the note and get the info from the properties
                                Dim ADXAddinModule As AddinModule = AddinModule.CurrentInstance

                                ' The application comes from AddinModule.CurrentInstance, so no
                                ' Application object is created or released per row. The body is
                                ' then cut with Left to at most 1000 characters, and Left turns a
                                ' Nothing body into an empty string.
                                oNI = ADXAddinModule.OutlookApp.CreateItemFromTemplate(sFileName)
                                'this retrieves parsed info
                                oDataRow("TaskDetails") = Left(oNI.Body, 1000)

                                'Kill the tmp file
                                System.IO.File.Delete(sFileName)
                            Next
                            ' One Update writes every changed row. It is skipped if any row
                            ' throws.
                            a.Update(dt)

                        End Using
                    End Using
                End Using
            End Using

        Catch ex As Exception
            Dim lError As String = "The following error has occurred: " & ex.Message & " in UpdateTasks "

            Dim strTrace As String = ""
            Try
                strTrace = ex.StackTrace

            Catch ex2 As Exception
                strTrace = "Unable to get stack trace."
            End Try

            lError &= vbCrLf & "Stack Trace:" & strTrace
            MsgBox(lError, MsgBoxStyle.Information, "SyreZa Project Center")

            Exit Sub
        Finally
            ' Releases whichever item oNI holds last. The loop itself does not release or clear
            ' items.
            If Not oNI Is Nothing Then ReleaseComObject(oNI)
        End Try
    End Sub

    ' #========================================================================#
    ' # Function:  ConfirmUserDB                                                   #
    ' #========================================================================#
    ' # Description                                                            #
    ' # this copies the default database to the user directory on first load                             #
    ' # Arguments                                                              #
    ' # none                                                #
    ' # Returns:                                                               #
    ' # connection to database
    ' #========================================================================#
    Public Function ConfirmUserDB() As String
        ' Builds the per-user database path from the Windows account name. If no openable database
        ' is there, it copies the default database into place, then returns the connection string,
        ' or an empty string if the copy fails.
        Dim bIsFound As Boolean
        Dim sConnection As String
        Dim sWK As String
        Dim i As Integer
        sConnection = ""
        sWK = ""

        Try
            ' A failure here leaves sWK empty, and the database name then becomes just ".vdb4".
            sWK = System.Security.Principal.WindowsIdentity.GetCurrent().Name

            i = InStr(sWK, "\")
            Do While i <> 0
                Mid(sWK, i, 1) = "-"
                i = InStr(sWK, "\")
            Loop

        Catch ex As Exception
            MsgBox("The following error has occurred: " & ex.Message & " in ConnectToDB-First", MsgBoxStyle.Information, "SyreZa Project Center")
        End Try

        Try
            ' The database lives under LocalApplicationData, so each Windows account gets its own
            ' file.
            sConnection = "Data Source=" & Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
            sConnection &= "\OutlookProjectCenter\" & sWK & ".vdb4"
            Dim conn As New VistaDBConnection(sConnection)
            bIsFound = False
            ' bIsFound becomes True only when Open succeeds. The empty Catch treats any open
            ' failure, such as a missing file, as "not found".
            conn.Open() : bIsFound = True : conn.Close()
        Catch ex As Exception
        End Try

        Try
            If Not bIsFound Then
                ' Copies the shared default database to the per-user path. File.Copy does not
                ' overwrite, so if a file exists there but could not be opened, the copy throws
                ' and an empty string is returned.
                System.IO.File.Copy(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\OutlookProjectCenter\Default.vdb4", _
                                                   Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\OutlookProjectCenter\" & sWK & ".vdb4")

            End If
            ' Returns the connection string for both the found and the freshly copied cases.
            Return sConnection

        Catch ex As Exception
            Dim lError As String = "The following error has occured: " & ex.Message & " in ConnectToDB.CopyDB"

            Dim strTrace As String = ""
            Try
                strTrace = ex.StackTrace

            Catch ex2 As Exception
                strTrace = "Unable to get stack trace."
            End Try

            lError &= vbCrLf & "Stack Trace:" & strTrace
            MsgBox(lError, MsgBoxStyle.Information, "SyreZa Project Center")
            Return ""

        End Try
    End Function


    ''' <summary>
    ''' Serializes any object with BinaryFormatter and returns the exact bytes written. The object
    ''' graph must be serializable, or Serialize throws to the caller, since there is no Try here.
    ''' </summary>
    Public Function SerializeToBytes(ByVal x As Object) As Byte()
        '#########################################################################
        '#  Function Name : SerializeToBytes                                      #
        '#  Description              : Serilaizes the input into a byte array               #
        '#                                                                        #
        '#  Input Parameters  :  Object                                           # 
        '#  Output Parameters :  Byte arrayh                                      #
        '#########################################################################
        Dim ms As MemoryStream, bf As Runtime.Serialization.Formatters.Binary.BinaryFormatter

        ' *** First we serialize to bytes. When serializing, we need a 
        '     stream and a formatter to use. The formatter will generate
        '     binary data and so the stream can just be a memory stream.
        bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        ms = New MemoryStream

        ' *** Serialize x to the stream.
        bf.Serialize(ms, x)

        ' *** Now capture the stream bytes in the array
        ReDim SerializeToBytes(CInt(ms.Length) - 1)
        ' Serialize leaves the position at the end, so the stream is rewound before reading. For a
        ' 40-byte result, the ReDim above sets the upper bound to 39, giving 40 elements.
        ms.Position = 0
        ' A MemoryStream read returns all requested bytes in one call, so the array is filled
        ' completely.
        ms.Read(SerializeToBytes, 0, SerializeToBytes.Length)
    End Function

    ''' <summary>
    ''' The parameter is untyped, so Length and the Write overload are resolved by late binding. A
    ''' byte array from SerializeToBytes is the expected input.
    ''' </summary>
    Public Function DeserializeFromBytes(ByVal input) As Object
        '#########################################################################
        '#  Function Name : DeserializeFromBytes                                  #
        '#  Description   : de-serilaizes the input byte array into Object        #
        '#                                                                        #
        '#  Object parameters:                                                    # 
        '#########################################################################
        Dim bf As Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Dim ms As New MemoryStream

        ms.Write(input, 0, input.Length)
        ' Write leaves the position at the end, so the stream is rewound or Deserialize would find
        ' no data.
        ms.Position = 0

        bf = New Runtime.Serialization.Formatters.Binary.BinaryFormatter
        ' Returns the rebuilt object graph. Malformed input makes Deserialize throw to the caller.
        DeserializeFromBytes = bf.Deserialize(ms)
    End Function


End Class
