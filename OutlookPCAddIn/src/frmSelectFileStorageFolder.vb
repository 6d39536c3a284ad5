''' <summary>
''' Holds no logic; its label and layout come from InitializeComponent.
''' </summary>
Public Class frmSelectFileStorageFolder

End Class
