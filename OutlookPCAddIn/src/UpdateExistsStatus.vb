''' <summary>
''' Result of AddinModule.UpdateExists, which compares this assembly's four-part version with the
''' version text of the update file on the server. UpToDate is the zero value on purpose:
''' UpdateExists returns the zero value without assigning one when the update file is empty, and
''' that must not announce an update.
''' </summary>
Public Enum UpdateExistsStatus
    ''' <summary>The server's version is not higher than this one (or the server gave none).</summary>
    UpToDate = 0
    ''' <summary>The server's version is higher than this one.</summary>
    UpdateExists = 1
    ''' <summary>The check failed; UpdateExists has already shown the error.</summary>
    UpdateError = 2
End Enum
