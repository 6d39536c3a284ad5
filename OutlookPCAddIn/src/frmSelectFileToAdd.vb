Imports VistaDB.Provider


Public Class frmSelectFileToAdd
    ''' <summary>
    ''' Cancel_Button_Click reads mb_InLoop to choose between flagging mb_Exit for the copy loop and
    ''' discarding the edit. The copy loop checks mb_Exit after each chunk and leaves without saving
    ''' the row.
    ''' </summary>
    Private mb_InLoop As Boolean = False
    Private mb_Exit As Boolean = False
    Dim mi_FileID As Integer
    Dim ms_FileName As String
    Private my_Table As DataTable
    Private my_Adapter As VistaDBDataAdapter
    Private my_BS As BindingSource

#Region "Public"

    ''' <summary>
    ''' Holds the bare file name, without its folder. If it is set before the dialog opens,
    ''' OK_Button_Click asks for confirmation when the chosen file's name differs. Afterwards it
    ''' holds the chosen name.
    ''' </summary>
    Public Property sFileName() As String
        Get
            sFileName = ms_FileName
        End Get
        Set(ByVal Value As String)
            ms_FileName = Value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before AddNew, which writes it into the new row's FileID column.
    ''' </summary>
    Public Property iFileID() As Integer
        Get
            iFileID = mi_FileID
        End Get
        Set(ByVal Value As Integer)
            mi_FileID = Value
        End Set
    End Property

    ''' <summary>
    ''' All edits go to the current row of bindingsource, so the caller must have positioned it
    ''' there, as AddNew does.
    ''' </summary>
    Public Sub New(ByVal table As DataTable, ByRef adapter As VistaDBDataAdapter, ByRef bindingsource As BindingSource)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        my_Table = table
        my_Adapter = adapter
        my_BS = bindingsource
    End Sub

#End Region


    ''' <summary>
    ''' If the user cancels the picker, OpenFileDialog1.FileName keeps whatever it already held, and
    ''' the text box is refilled with that value.
    ''' </summary>
    Private Sub cmdSelectFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectFile.Click
        Try
            Me.OpenFileDialog1.ShowDialog()
            Me.txtFileName.Text = Me.OpenFileDialog1.FileName

        Catch ex As Exception

        End Try
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim br As System.IO.BinaryReader
        Dim fs As System.IO.FileStream = Nothing
        Try
            Dim lcounter As Int64
            Dim lcounter2 As Int64
            Dim sFile As String
            Dim bArrayTot() As Byte
            Dim bArray() As Byte

            Try

                If txtFileName.Text = "" Then
                    MsgBox("You must enter a file to add", MsgBoxStyle.Information, "MissingLink Project Center")
                    Exit Sub
                End If
                sFile = txtFileName.Text
                ' Strips one leading folder per pass until no backslash remains, e.g.
                ' C:\Docs\a.txt becomes Docs\a.txt and then a.txt.
                lcounter = InStr(sFile, "\")
                Do Until lcounter = 0
                    sFile = Mid(sFile, lcounter + 1)
                    lcounter = InStr(sFile, "\")
                Loop
                ' Only Yes continues; No, Cancel and closing the box all leave the record
                ' untouched.
                If ms_FileName <> "" And ms_FileName <> sFile Then
                    Select Case MsgBox("You have selected a file name that is different than the original file, are you sure you want to continue?", MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, "MissingLink Project Center")
                        Case MsgBoxResult.Cancel, MsgBoxResult.No
                            Exit Sub
                    End Select
                End If
                ms_FileName = sFile
                ' Disabled so a second click cannot start another copy; the error handler enables
                ' it again.
                Me.OK_Button.Enabled = False

                If radCopyFile.Checked = True Then
                    fs = New System.IO.FileStream(Me.txtFileName.Text, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                    br = New System.IO.BinaryReader(fs)
                    ' Sized to the whole file up front. For an empty file this gives a zero-length
                    ' array, and the loop below still runs once, copying nothing.
                    ReDim bArrayTot(fs.Length - 1)

                    If fs.Length = 0 Then
                        MsgBox("The file you are adding is empty!", MsgBoxStyle.Information, "MissingLink Project Center")
                    End If

                    mb_Exit = False
                    mb_InLoop = True
                    ' Reads in 100000-byte chunks and copies each one to its offset in bArrayTot.
                    ' Because the upper bound is fs.Length, a file whose length is a multiple of
                    ' 100000 gets one extra pass in which ReadBytes returns an empty array.
                    ' Progress is the share read before each chunk, so a 250000-byte file shows 0,
                    ' 40, 80 and then 100.
                    For lcounter = 0 To fs.Length Step 100000
                        ReDim bArray(100000)
                        bArray = br.ReadBytes(100000)
                        For lcounter2 = 0 To bArray.Length - 1
                            bArrayTot(lcounter + lcounter2) = bArray(lcounter2)
                        Next

                        Application.DoEvents()
                        If mb_Exit = True Then
                            Exit Sub
                        End If

                        If fs.Length = 0 Then
                        Else
                            Me.prgStatus.Value = (lcounter / fs.Length) * 100
                        End If
                    Next
                    Me.prgStatus.Value = 100
                    ' The file's bytes go into the FileName column, and FileStorageType 0 marks a
                    ' copied file. The link branch sets 1 and stores the full path in
                    ' LinkedFileName instead.
                    my_BS.Current("FileName") = bArrayTot
                    my_BS.Current("ShortDesc") = Me.txtShortFileDesc.Text
                    my_BS.Current("FileStorageType") = 0
                    my_BS.EndEdit()
                Else
                    my_BS.Current("FileStorageType") = 1
                    my_BS.Current("ShortDesc") = Me.txtShortFileDesc.Text
                    my_BS.Current("LinkedFileName") = Me.txtFileName.Text
                    my_BS.EndEdit()
                End If

                MsgBox("The file has been successfully added", MsgBoxStyle.Information, "MissingLink Project Center")
                ' AddNew checks this DialogResult to decide whether to return True.
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()

            Catch ex As Exception
                ' Enabled again so the user can correct the path and retry; the row stays in edit.
                OK_Button.Enabled = True
                Dim err_string As String = ""
                Try
                    err_string = ex.StackTrace
                Catch e2 As Exception
                    err_string = "Unable to get stack trace."
                End Try
                MsgBox("The following error has occurred: " & ex.Message & " in OK_Button_Click" & vbCrLf & "Stack Trace:" & err_string, MsgBoxStyle.Information, "MissingLink Project Center")
            End Try
        Finally
            ' Runs on every exit, including the early Exit Sub paths, so an opened file is closed
            ' on all of them.
            mb_InLoop = False
            If (Not fs Is Nothing) Then
                If fs.CanRead Then
                    fs.Close()
                End If
            End If
        End Try
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' While the copy loop is running, Cancel only asks it to stop; otherwise the pending row
        ' is discarded with CancelEdit.
        If mb_InLoop = True Then
            mb_Exit = True
            Exit Sub
        End If
        my_BS.CancelEdit()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Adds a row, stamps it with mi_FileID and the current time, then shows this form modally. It
    ''' returns True when OK stored the file in the row and False when the dialog was cancelled.
    ''' </summary>
    Public Function AddNew() As Boolean
        Me.my_BS.Position = Me.my_BS.IndexOf(Me.my_BS.AddNew()) ' Mono's BindingSource.AddNew leaves Position on the old row
        my_BS.Current("FileID") = mi_FileID
        my_BS.Current("DateAdded") = Now
        Me.ShowDialog()
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            Return True
        End If

        Return False
    End Function
End Class
