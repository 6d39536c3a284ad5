''' <summary>
''' Turns the radio-button choice into a storage type. OK stores copy-to-database when radCopyFile
''' is checked, which is the default, and link otherwise, then returns DialogResult.OK. Callers
''' should read iFileStorageType only after OK, because Cancel leaves it unchanged.
''' </summary>
Public Class frmDragDropFile

  Private mi_FileStorageType As Integer
  Property iFileStorageType() As Integer
    Get
      Return mi_FileStorageType
    End Get
    Set(ByVal value As Integer)
      mi_FileStorageType = value
    End Set
  End Property


  Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
    If radCopyFile.Checked = True Then
      mi_FileStorageType = LocalData.FileSystem.FileStorageType.CopyFileToDb
    Else
      mi_FileStorageType = LocalData.FileSystem.FileStorageType.LinkFromDb
    End If
    ' ShowDialog returns this value to the caller.
    Me.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub

End Class
