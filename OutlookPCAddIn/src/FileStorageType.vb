Namespace LocalData.FileSystem

  ''' <summary>
  ''' How a file filed with a project is kept, as stored in tblFileDetail.FileStorageType.
  ''' </summary>
  Public Enum FileStorageType
    ''' <summary>The file's bytes are copied into the database (tblFileDetail.FileName).</summary>
    CopyFileToDb = 0
    ''' <summary>Only the file's path is stored (tblFileDetail.LinkedFileName).</summary>
    LinkFromDb = 1
  End Enum

End Namespace
