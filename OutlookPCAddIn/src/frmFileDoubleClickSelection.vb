''' <summary>
''' Asked when a file in a project's file list is double-clicked: open the stored file itself, or
''' its information window. OK sets bOpenFile from the radio buttons (opening the file is the
''' default) and returns DialogResult.OK; callers read bOpenFile only after OK, because Cancel
''' leaves it unchanged.
''' </summary>
Public Class frmFileDoubleClickSelection

  Private mb_OpenFile As Boolean = True
  ''' <summary>
  ''' True to open the file itself, False to open its information window.
  ''' </summary>
  Property bOpenFile() As Boolean
    Get
      Return mb_OpenFile
    End Get
    Set(ByVal value As Boolean)
      mb_OpenFile = value
    End Set
  End Property

  Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
    mb_OpenFile = radOpenFile.Checked
    ' ShowDialog returns this value to the caller.
    Me.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub

End Class
