Imports System.IO
Imports VistaDB.Provider

''' <summary>
''' Shows one filed appointment, identified by iAppointmentID, and edits its notes, importance and
''' tags. The caller sets iAppointmentID, sProjectTreeDesc and, from a project window, ProjectForm,
''' then calls OpenAppointment, which fills the controls and shows the form. OK saves through
''' UpdateData and refreshes the project window's appointments; closing removes the form from
''' AddinModule.AppointmentForms so the appointment can be opened again.
''' </summary>
Public Class frmAppointment

#Region "Class Level Declarations"
    Private ms_ProjectTreeDesc As String = ""
    ''' <summary>
    ''' The caller's appointment table, searched first for the row to show.
    ''' </summary>
    Private my_Table As DataTable
    ''' <summary>
    ''' The appointment row shown. OpenAppointment takes it from my_Table, then replaces it with a
    ''' fresh tblAppointment row when one exists.
    ''' </summary>
    Private my_Row As DataRow
    Private my_Project As frmProject
    ''' <summary>
    ''' Dirty flag: set by the notes and importance change handlers and by moving tags, read by
    ''' FormClosing. Cleared after OpenAppointment fills the controls and after a save.
    ''' </summary>
    Private mb_Datachanged As Boolean = False
    Private mi_AppointmentID As Integer
    Private ImportanceTable As DataTable
#End Region

#Region "Properties"
    ''' <summary>
    ''' The project's tree path, shown in the read-only project box.
    ''' </summary>
    Public Property sProjectTreeDesc() As String
        Get
            Return ms_ProjectTreeDesc
        End Get
        Set(ByVal Value As String)
            ms_ProjectTreeDesc = Value
        End Set
    End Property

    ''' <summary>
    ''' Key of the appointment shown; also how AppointmentForms finds an open window.
    ''' </summary>
    Public Property iAppointmentID() As Integer
        Get
            Return mi_AppointmentID
        End Get
        Set(ByVal Value As Integer)
            mi_AppointmentID = Value
        End Set
    End Property

    ''' <summary>
    ''' The project window that opened this form, whose appointments are reloaded after a save.
    ''' Nothing when opened from Find; the dashboard's project window is refreshed then.
    ''' </summary>
    Public Property ProjectForm() As frmProject
        Get
            Return my_Project
        End Get
        Set(ByVal Value As frmProject)
            my_Project = Value
        End Set
    End Property
#End Region

#Region "Constructor"
    Public Sub New(ByVal table As DataTable, ByVal adapter As VistaDBDataAdapter, ByVal bindingSource As BindingSource)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        my_Table = table

    End Sub
#End Region

#Region "Buttons"
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            ' The form closes only when the save succeeds; the flag is cleared first so
            ' FormClosing does not ask again.
            If UpdateData() = True Then
                mb_Datachanged = False
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
                RefreshProjectForm()
            End If
        Catch ex As Exception
            Dim s_Err As String = ""
            Try
                s_Err = ex.StackTrace
            Catch e_Err As Exception
                s_Err = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in Appointment.OKButton" & vbCrLf & "Stack Trace:" & s_Err, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reloads the appointments of the project window: the one that opened this form when it is
    ''' still open, else the one shown in the dashboard.
    ''' </summary>
    Private Sub RefreshProjectForm()
        Dim oAddin As AddinModule

        If my_Project IsNot Nothing AndAlso Not my_Project.IsDisposed Then
            my_Project.LoadAppointmentData()
            Exit Sub
        End If

        oAddin = CType(ObroVik.MSO.ADXAddinModule.CurrentInstance, AddinModule)
        If oAddin.AdxOlFormsManager1.Items(0).FormInstanceCount > 0 Then
            If TryCast(oAddin.AdxOlFormsManager1.Items(0).FormInstances(0), frmProjectOverview).uiPanel2Container.Controls.Count > 0 Then
                Dim oForm As frmProject = CType(TryCast(oAddin.AdxOlFormsManager1.Items(0).FormInstances(0), frmProjectOverview).uiPanel2Container.Controls(0), frmProject)
                oForm.LoadAppointmentData()
            End If
        End If
    End Sub
#End Region

#Region "Closing"
    ''' <summary>
    ''' Removes this form from the add-in's AppointmentForms, matched by appointment ID, so the
    ''' appointment can be opened again.
    ''' </summary>
    Private Sub frmAppointment_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Dim oAddin As AddinModule = CType(ObroVik.MSO.ADXAddinModule.CurrentInstance, AddinModule)
        Dim i As Integer
        Try
            For i = 1 To oAddin.AppointmentForms.Count
                If CType(oAddin.AppointmentForms.Item(i), frmAppointment).iAppointmentID = Me.iAppointmentID Then
                    ' Removing shifts the later entries, so the loop stops at the first match.
                    oAddin.AppointmentForms.Remove(i)
                    Exit For
                End If
            Next
        Catch ex As Exception
            Dim s_Err As String = ""
            Try
                s_Err = ex.StackTrace
            Catch e_Err As Exception
                s_Err = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in frmAppointment.FormClosed" & vbCrLf & "Stack Trace:" & s_Err, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Asks to save unsaved changes: Yes saves (and stays open if that fails), No closes, Cancel
    ''' stays open.
    ''' </summary>
    Private Sub frmAppointment_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If mb_Datachanged = True Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "MissingLink Project Center")
                Case MsgBoxResult.Yes
                    If UpdateData() = False Then
                        e.Cancel = True
                    Else
                        mb_Datachanged = False
                        RefreshProjectForm()
                    End If
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub
#End Region

#Region "Open Appointment"
    ''' <summary>
    ''' Loads the importance list, the appointment row and the tag lists into the controls and
    ''' shows the form. When the appointment is no longer in MissingLink only a message is shown.
    ''' </summary>
    Public Sub OpenAppointment()
        Dim sSQL As String
        Dim oView As DataView
        Dim oTag As DataRow

        Try
            Using oConnection As New VistaDBConnection(My.Settings.DefaultConnectionString)
                oConnection.Open()

                sSQL = "SELECT ImportanceID, Description FROM tblImportance ORDER BY ImportanceOrder"
                Using oAdapter As New VistaDBDataAdapter(sSQL, oConnection)
                    ImportanceTable = New DataTable
                    oAdapter.Fill(ImportanceTable)
                    Me.cmbImportance.DisplayMember = "ImportanceID"
                    Me.cmbImportance.ValueMember = "ImportanceID"
                    Me.cmbImportance.DataSource = ImportanceTable
                End Using

                ' The caller's row is the fallback; a fresh row from tblAppointment wins.
                If my_Table IsNot Nothing Then
                    oView = New DataView(my_Table)
                    oView.RowFilter = "AppointmentID = " & mi_AppointmentID.ToString
                    If oView.Count > 0 Then
                        my_Row = oView(0).Row
                    End If
                End If

                sSQL = "SELECT AppointmentID, ProjectID, StartTime, EndTime, AppointmentSummary, AppointmentDesc, "
                sSQL &= " DateTransferred, ImportanceID, ActualAppointment, OutlookAppointmentID "
                sSQL &= " FROM tblAppointment WHERE AppointmentID = @AppointmentID"
                Using oAdapter As New VistaDBDataAdapter(sSQL, oConnection)
                    oAdapter.SelectCommand.Parameters.AddWithValue("@AppointmentID", mi_AppointmentID)
                    Dim oTable As New DataTable
                    oAdapter.Fill(oTable)
                    If oTable.Rows.Count > 0 Then
                        my_Row = oTable.Rows(0)
                    End If
                End Using

                If my_Row IsNot Nothing Then
                    Me.txtProject.Text = ms_ProjectTreeDesc
                    Me.txtSubject.Text = Fld(my_Row.Item("AppointmentSummary"), "")
                    Me.txtStartTime.Text = Fld(my_Row.Item("StartTime"), "")
                    Me.txtEndTime.Text = Fld(my_Row.Item("EndTime"), "")
                    Me.txtDateCreated.Text = Fld(my_Row.Item("DateTransferred"), "")
                    Me.txtLongFileDesc.Text = Fld(my_Row.Item("AppointmentDesc"), "")
                    Me.cmbImportance.SelectedValue = Fld(my_Row.Item("ImportanceID"), "")
                    Me.Text = "Appointment Information - " & Fld(my_Row.Item("AppointmentSummary"), "")

                    ' Available tags are the SYSTEM and APPOINTMENT tags not linked to this
                    ' appointment, selected tags the linked ones, so no tag is in both lists.
                    Me.lstAvailableTags.Items.Clear()
                    Me.lstSelectedTags.Items.Clear()
                    sSQL = "SELECT TagID FROM tblTag WHERE (SystemID = 'SYSTEM' OR SystemID = 'APPOINTMENT') "
                    sSQL &= " AND TagID NOT IN (SELECT TagID FROM tblAppointmentTag WHERE AppointmentID = @AppointmentID)"
                    Using oAdapter As New VistaDBDataAdapter(sSQL, oConnection)
                        oAdapter.SelectCommand.Parameters.AddWithValue("@AppointmentID", mi_AppointmentID)
                        Using oTable As New DataTable
                            oAdapter.Fill(oTable)
                            For Each oTag In oTable.Rows
                                Me.lstAvailableTags.Items.Add(oTag.Item("TagID"))
                            Next
                        End Using
                    End Using
                    sSQL = "SELECT TagID FROM tblAppointmentTag WHERE AppointmentID = @AppointmentID"
                    Using oAdapter As New VistaDBDataAdapter(sSQL, oConnection)
                        oAdapter.SelectCommand.Parameters.AddWithValue("@AppointmentID", mi_AppointmentID)
                        Using oTable As New DataTable
                            oAdapter.Fill(oTable)
                            For Each oTag In oTable.Rows
                                Me.lstSelectedTags.Items.Add(oTag.Item("TagID"))
                            Next
                        End Using
                    End Using

                    ' Shown only once every control is filled.
                    Me.Show()
                Else
                    MsgBox("The Appointment Record has been deleted from MissingLink", MsgBoxStyle.Information, "MissingLink Project Center")
                End If

                oConnection.Close()
            End Using

            ' Filling the controls fired the change handlers; opening alone is no change.
            mb_Datachanged = False
        Catch ex As Exception
            Dim s_Err As String = ""
            Try
                s_Err = ex.StackTrace
            Catch e_Err As Exception
                s_Err = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in OpenAppointment" & vbCrLf & "Stack Trace:" & s_Err, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub
#End Region

#Region "Save Data"
    ''' <summary>
    ''' Writes the notes and importance to tblAppointment and replaces the appointment's rows in
    ''' tblAppointmentTag with the selected tags, in one transaction. Returns True only after the
    ''' commit; any failure rolls back, is shown, and returns False.
    ''' </summary>
    Private Function UpdateData() As Boolean
        Dim oTransaction As VistaDBTransaction
        Dim bInTran As Boolean = False
        Dim bReturn As Boolean = False
        Dim sSQL As String
        Dim i As Integer

        Try
            Using oConnection As New VistaDBConnection(My.Settings.DefaultConnectionString)
                oConnection.Open()
                oTransaction = oConnection.BeginTransaction()
                Using oTransaction
                    bInTran = True
                    Try
                        sSQL = "UPDATE tblAppointment SET AppointmentDesc = @AppointmentDesc, ImportanceID = @ImportanceID "
                        sSQL &= " WHERE AppointmentID = @AppointmentID"
                        Using oCommand As New VistaDBCommand(sSQL, oConnection)
                            oCommand.Transaction = oTransaction
                            oCommand.Parameters.AddWithValue("@AppointmentDesc", Me.txtLongFileDesc.Text)
                            oCommand.Parameters.AddWithValue("@ImportanceID", IIf(Me.cmbImportance.SelectedValue Is Nothing, DBNull.Value, Me.cmbImportance.SelectedValue))
                            oCommand.Parameters.AddWithValue("@AppointmentID", mi_AppointmentID)
                            ' No row means the appointment was deleted meanwhile.
                            If oCommand.ExecuteNonQuery() = 0 Then
                                Throw New Exception("The Appointment Record has been deleted from MissingLink")
                            End If
                        End Using

                        'Delete all tags in database...add the selected ones again
                        sSQL = "DELETE FROM tblAppointmentTag WHERE AppointmentID = @AppointmentID"
                        Using oCommand As New VistaDBCommand(sSQL, oConnection)
                            oCommand.Transaction = oTransaction
                            oCommand.Parameters.AddWithValue("@AppointmentID", mi_AppointmentID)
                            oCommand.ExecuteNonQuery()
                        End Using

                        sSQL = "INSERT INTO tblAppointmentTag (AppointmentID, TagID) VALUES (@AppointmentID, @TagID)"
                        For i = 0 To Me.lstSelectedTags.Items.Count - 1
                            Using oCommand As New VistaDBCommand(sSQL, oConnection)
                                oCommand.Transaction = oTransaction
                                oCommand.Parameters.AddWithValue("@AppointmentID", mi_AppointmentID)
                                oCommand.Parameters.AddWithValue("@TagID", Me.lstSelectedTags.Items(i))
                                oCommand.ExecuteNonQuery()
                            End Using
                        Next

                        oTransaction.Commit()
                        bInTran = False
                        bReturn = True
                    Catch ex As Exception
                        bReturn = False
                        If bInTran = True Then
                            oTransaction.Rollback()
                        End If
                        Dim s_Err As String = ""
                        Try
                            s_Err = ex.StackTrace
                        Catch e_Err As Exception
                            s_Err = "Unable to get stack trace."
                        End Try
                        MsgBox("The following error has occurred: " & ex.Message & " in UpdateData" & vbCrLf & "Stack Trace:" & s_Err, MsgBoxStyle.Information, "MissingLink Project Center")
                    End Try
                End Using
                oConnection.Close()
            End Using
        Catch ex As Exception
            Dim s_Err As String = ""
            Try
                s_Err = ex.StackTrace
            Catch e_Err As Exception
                s_Err = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in UpdateData" & vbCrLf & "Stack Trace:" & s_Err, MsgBoxStyle.Information, "MissingLink Project Center")
            bReturn = False
        End Try

        Return bReturn
    End Function
#End Region

#Region "View in Outlook"
    ''' <summary>
    ''' Opens appointment iAppointmentID of the caller's table in Outlook without showing this form,
    ''' as frmTask.OpenOutlookTask does for a task.
    ''' </summary>
    Public Sub OpenOutlookAppointment()
        Dim oView As New DataView(my_Table)
        oView.RowFilter = "AppointmentID = " & mi_AppointmentID.ToString
        If oView.Count > 0 Then my_Row = oView(0).Row
        cmdViewAppointment_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Opens the appointment in Outlook: the item itself when Outlook still has it, else a copy
    ''' rebuilt from the stored one (ActualAppointment) through the temporary file TmpFile.Out.
    ''' </summary>
    Private Sub cmdViewAppointment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdViewAppointment.Click
        Dim oAppointment As Outlook.AppointmentItem = Nothing

        Try
            If my_Row Is Nothing Then
                Exit Sub
            End If

            Try
                If my_Row.Table.Columns.Contains("OutlookAppointmentID") AndAlso Fld(my_Row.Item("OutlookAppointmentID"), "") <> "" Then
                    Dim oAddin As AddinModule = CType(ObroVik.MSO.ADXAddinModule.CurrentInstance, AddinModule)
                    oAppointment = CType(oAddin.OutlookApp.GetNamespace("MAPI").GetItemFromID(my_Row.Item("OutlookAppointmentID")), Outlook.AppointmentItem)
                End If
            Catch ex As Exception
                ' Not on this machine any more; the stored copy is used below.
                oAppointment = Nothing
            End Try

            If oAppointment Is Nothing Then
                If IsDBNull(my_Row.Item("ActualAppointment")) Then
                    MsgBox("There is no copy of this appointment stored in MissingLink.", MsgBoxStyle.Information, "MissingLink Project Center")
                    Exit Sub
                End If
                Dim sTempFile As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\MissingLinkProjectCenter\TmpFile.Out"
                Using oStream As New FileStream(sTempFile, FileMode.Create, FileAccess.ReadWrite)
                    Using oWriter As New BinaryWriter(oStream)
                        oWriter.Write(CType(my_Row.Item("ActualAppointment"), Byte()))
                    End Using
                End Using
                Dim oOutlook As Outlook.Application = New Outlook.Application
                oAppointment = CType(oOutlook.CreateItemFromTemplate(sTempFile), Outlook.AppointmentItem)
                System.IO.File.Delete(sTempFile)
            End If

            oAppointment.Display()
        Catch ex As Exception
            Dim s_Err As String = ""
            Try
                s_Err = ex.StackTrace
            Catch e_Err As Exception
                s_Err = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in ViewAppointment" & vbCrLf & "Stack Trace:" & s_Err, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub
#End Region

#Region "Control Changes"
    Private Sub txtLongFileDesc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLongFileDesc.TextChanged
        Me.mb_Datachanged = True
    End Sub

    Private Sub cmbImportance_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbImportance.SelectedIndexChanged
        Me.mb_Datachanged = True
    End Sub
#End Region

#Region "Activity Tags"
    ''' <summary>
    ''' Moves the selected available tags to the selected list. They are copied first and then
    ''' removed from the last one down, because each removal shrinks SelectedItems.
    ''' </summary>
    Private Sub btnAddItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddItem.Click
        Dim i As Integer
        Try
            If Me.lstAvailableTags.SelectedItems.Count = 0 Then
                MsgBox("You must select from the available tag list before you press the Add button.", MsgBoxStyle.Information, "MissingLink Project Center")
                Exit Sub
            End If
            For i = 0 To Me.lstAvailableTags.SelectedItems.Count - 1
                Me.lstSelectedTags.Items.Add(Me.lstAvailableTags.SelectedItems(i))
            Next
            For i = Me.lstAvailableTags.SelectedItems.Count - 1 To 0 Step -1
                Me.lstAvailableTags.Items.Remove(Me.lstAvailableTags.SelectedItems(i))
            Next
            Me.mb_Datachanged = True
        Catch ex As Exception
            Dim s_Err As String = ""
            Try
                s_Err = ex.StackTrace
            Catch e_Err As Exception
                s_Err = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in Appointment.AddButton" & vbCrLf & "Stack Trace:" & s_Err, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    Private Sub btnRemoveitem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveitem.Click
        Dim i As Integer
        Try
            If Me.lstSelectedTags.SelectedItems.Count = 0 Then
                MsgBox("You must select from the selected tag list before you press the Remove button.", MsgBoxStyle.Information, "MissingLink Project Center")
                Exit Sub
            End If
            For i = 0 To Me.lstSelectedTags.SelectedItems.Count - 1
                Me.lstAvailableTags.Items.Add(Me.lstSelectedTags.SelectedItems(i))
            Next
            For i = Me.lstSelectedTags.SelectedItems.Count - 1 To 0 Step -1
                Me.lstSelectedTags.Items.Remove(Me.lstSelectedTags.SelectedItems(i))
            Next
            Me.mb_Datachanged = True
        Catch ex As Exception
            Dim s_Err As String = ""
            Try
                s_Err = ex.StackTrace
            Catch e_Err As Exception
                s_Err = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in Appointment.RemoveButton" & vbCrLf & "Stack Trace:" & s_Err, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    Private Sub lstAvailableTags_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstAvailableTags.DoubleClick
        btnAddItem.PerformClick()
    End Sub

    Private Sub lstSelectedTags_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSelectedTags.DoubleClick
        btnRemoveitem.PerformClick()
    End Sub
#End Region

End Class
