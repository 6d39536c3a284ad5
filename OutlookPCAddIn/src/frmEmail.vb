Option Strict Off

Imports System.Data.SqlClient
Imports System.Environment
Imports System.IO
Imports System.Data.Common
Imports VistaDB.Provider
Imports System.Runtime.InteropServices
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class frmEmail

#Region "Class Level Declarations"
    Private ms_ProjectTreeDesc As String = ""
    Private my_Table As DataTable
    Private my_Adapter As VistaDBDataAdapter
    Private my_Row As DataRow
    Private my_BS As BindingSource
    Private mb_Datachanged As Boolean = False
    Private mi_EmailID As Integer
    Private ImportanceTable As DataTable
#End Region
#Region "Properties"
    Public Property sProjectTreeDesc() As String
        Get
            Return ms_ProjectTreeDesc
        End Get
        Set(ByVal Value As String)
            ms_ProjectTreeDesc = Value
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
#End Region
#Region "Form Methods"
    ''' <summary>
    ''' The table passed in is the caller's already-loaded email data, which OpenEmail searches for
    ''' the row to display. The adapter argument is only stored; saving in UpdateData opens its own
    ''' connection and adapters.
    ''' </summary>
    Public Sub New(ByVal table As DataTable, ByRef _adapterEmail As VistaDBDataAdapter)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        my_Table = table
        my_Adapter = _adapterEmail

    End Sub
    ''' <summary>
    ''' Save the data.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The order matters: UpdateData must succeed before mb_Datachanged is cleared. Clearing it
        ' before Close keeps FormClosing from asking a second time about changes that were just
        ' saved. If the save fails, the form stays open with the user's edits still in place.
        Try
            If UpdateData() = True Then
                mb_Datachanged = False
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
                ' Once the dialog has closed, the first instance of the first Outlook form
                ' registered with the add-in is read as a frmProjectOverview. If its
                ' uiPanel2Container hosts a control, that control is treated as a frmProject and
                ' told to reload its email list, so the saved notes and importance show there. Any
                ' failure in this lookup falls into the Catch below.
                Dim oAddin As AddinModule = CType(ObroVik.MSO.ADXAddinModule.CurrentInstance, AddinModule)
                If oAddin.AdxOlFormsManager1.Items(0).FormInstanceCount > 0 AndAlso TryCast(oAddin.AdxOlFormsManager1.Items(0).FormInstances(0), OutlookPCAddIn.frmProjectOverview).uiPanel2Container.Controls.Count > 0 Then
                    Dim oForm As frmProject = CType(TryCast(oAddin.AdxOlFormsManager1.Items(0).FormInstances(0), OutlookPCAddIn.frmProjectOverview).uiPanel2Container.Controls(0), OutlookPCAddIn.frmProject)
                    oForm.LoadEmailData()
                End If

            End If
        Catch ex As Exception
            Dim exstring As String = ""
            Try
                exstring = ex.StackTrace
            Catch tempException As Exception
                exstring = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred:" & ex.Message & " in Email.OKButton" & vbNewLine & "Stack Trace:" & exstring, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub
    ''' <summary>
    ''' Close the form.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Unlike OK, this leaves mb_Datachanged as it is, so FormClosing can still offer to save
        ' unsaved edits.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Remove this form from the collection of open email forms when it closes.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmEmail_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' The add-in keeps a shared collection of open email forms, and this form is matched in it
        ' by iEmailID rather than by reference.
        Dim oAddin As AddinModule = CType(ObroVik.MSO.ADXAddinModule.CurrentInstance, AddinModule)
        Dim i As Integer
        Try
            'Remove record from the collection
            For i = 1 To oAddin.EmailForms.Count
                If CType(oAddin.EmailForms.Item(i), frmEmail).iEmailID = Me.iEmailID Then
                    ' Exit For is required here. The For bound is evaluated once, so continuing
                    ' after a removal would index past the shortened collection. It also means
                    ' that if two entries share an EmailID, only the first is removed.
                    oAddin.EmailForms.Remove(i)
                    Exit For
                End If
            Next
        Catch ex As Exception
            Dim exstring As String = ""
            Try
                exstring = ex.StackTrace
            Catch tempException As Exception
                exstring = "Unable to get stack trace."
            End Try
            MsgBox("The following error occurred: " & ex.Message & " in frmEmail.FormClosed" & vbNewLine & "Stack Trace:" & exstring, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub
    ''' <summary>
    ''' Ask to save before closing.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmEmail_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The prompt only appears when a tracked edit happened. That means a change to the notes
        ' text or to the importance selection since the last load or save.
        If mb_Datachanged = True Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + _
                               MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, _
                               "MissingLink Project Center")
                Case MsgBoxResult.Yes 'The user has chosen to save their changes and close
                    ' A failed save cancels the close so the user's edits are not lost; UpdateData
                    ' has already shown the error by this point.
                    If UpdateData() = False Then
                        e.Cancel = True
                    End If

                Case MsgBoxResult.No 'The user does not want to save so close without saving
                    'Form will close automatically
                Case MsgBoxResult.Cancel 'The user has chosen to not close the form
                    e.Cancel = True
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Callers must set iEmailID and sProjectTreeDesc before calling this method. It loads the
    ''' importance lookup, finds the email row in the caller's table, fills every control and the
    ''' two tag lists from the database, and then shows the form. If no row matches, a message is
    ''' shown and the form is never displayed.
    ''' </summary>
    Public Sub OpenEmail()
        Dim my_Sql As String = ""
        Dim dr As DataRow

        Try


            Using Connection As New VistaDBConnection( _
                My.Settings.DefaultConnectionString)
                Connection.Open()
                ' Rows come back in ImportanceOrder, so the drop-down follows the table's
                ' configured order rather than ID order.
                my_Sql = "SELECT ImportanceID, Description FROM tblImportance ORDER BY ImportanceOrder"
                Using my_adapter_importance As New VistaDBDataAdapter(my_Sql, Connection)
                    ImportanceTable = New DataTable
                    my_adapter_importance.Fill(ImportanceTable)
                    Me.cmbImportance.DisplayMember = "ImportanceID"
                    Me.cmbImportance.ValueMember = "ImportanceID"
                    ' DataSource is assigned last, after DisplayMember and ValueMember, so the
                    ' combo binds once with both members already in place. Binding can raise
                    ' SelectedIndexChanged, which sets mb_Datachanged; this is undone at the end
                    ' of the method.
                    Me.cmbImportance.DataSource = ImportanceTable
                End Using

                Connection.Close()
            End Using
            Dim view As DataView = New DataView(my_Table)
            ' The filter works on the in-memory table. For example, an mi_EmailID of 42 gives
            ' "EmailID = 42", and only the first matching row is used.
            view.RowFilter = "EmailID = " + Me.mi_EmailID.ToString
            If view.Count > 0 Then
                Me.my_Row = view.Item(0).Row
            End If
            ' my_Row stays Nothing when no row matched. It is later read again by cmdViewEmail for
            ' the stored message bytes.
            If Me.my_Row IsNot Nothing Then
                Me.txtLongFileDesc.Text = Fld(Me.my_Row.Item("EmailDesc"), "")
                Me.txtDateCreated.Text = CStr(Me.my_Row.Item("DateTransferred"))
                Me.cmbImportance.SelectedValue = Me.my_Row.Item("ImportanceID")
                Me.txtFrom.Text = Fld(Me.my_Row.Item("SentFrom"), "")
                Me.txtTo.Text = Fld(Me.my_Row.Item("SentTo"), "")
                Me.txtSubject.Text = Fld(Me.my_Row.Item("Subject"), "")
                Me.rtbBody.Text = Fld(Me.my_Row.Item("EmailBody"), "")
                Me.txtDateSent.Text = Fld(Me.my_Row.Item("EmailDate"), "")
                Me.txtProject.Text = Me.ms_ProjectTreeDesc
                Me.Text = CStr(Me.Text & " - " & Me.my_Row.Item("Subject"))
                Using Connection1 As New VistaDBConnection( _
                    My.Settings.DefaultConnectionString)
                    Connection1.Open()
                    ' The Available list gets tags whose SystemID is SYSTEM or EMAIL and that are
                    ' not already linked to this email. The Selected list gets the linked tags.
                    ' Together the two lists split the tags so that none appears in both at load
                    ' time.
                    my_Sql = "SELECT TagID FROM tblTag WHERE (SystemID = 'SYSTEM' OR SystemID = 'EMAIL') "
                    my_Sql = my_Sql & " AND TagID NOT IN (SELECT TagID FROM tblEmailTag WHERE EmailID = " + Me.mi_EmailID.ToString + ")"
                    Using tag_adapter = New VistaDBDataAdapter(my_Sql, Connection1)
                        Using tagtable = New DataTable
                            tag_adapter.Fill(tagtable)
                            For Each dr In tagtable.Rows
                                Me.lstAvailableTags.Items.Add(dr.Item("TagID"))
                            Next
                        End Using
                    End Using
                    my_Sql = "SELECT TagID FROM tblEmailTag WHERE EmailID = " + Me.mi_EmailID.ToString
                    Using SelectedTagAdapter = New VistaDBDataAdapter(my_Sql, Connection1)
                        Using SelectedTagTable = New DataTable
                            SelectedTagAdapter.Fill(SelectedTagTable)
                            For Each dr In SelectedTagTable.Rows
                                Me.lstSelectedTags.Items.Add(dr.Item("TagID"))
                            Next
                        End Using
                    End Using

                    Connection1.Close()
                End Using
                ' Show is only reached once the controls are filled, so the user never sees a
                ' half-populated form.
                Me.Show()
            Else
                MsgBox("The Email Record has been deleted from MissingLink", MsgBoxStyle.Information, "MissingLink Project Center")
            End If
            ' Reset after all controls are filled, because setting Text and SelectedValue above
            ' fires the change handlers, which mark the form as dirty.
            Me.mb_Datachanged = False
        Catch ex As Exception
            Dim exstring As String = ""
            Try
                exstring = ex.StackTrace
            Catch tempException As Exception
                exstring = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in frmEmail_Load" & vbNewLine & "Stack Trace:" & exstring, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try

    End Sub


#End Region

#Region "Database Helpers"
    ''' <summary>
    ''' Update the email record.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function UpdateData() As Boolean
        ' The email row and its tag links are saved in one transaction, so either both change or
        ' neither does. It returns True only after a commit; every failure path shows a message
        ' and returns False.
        Dim trans As VistaDBTransaction
        Dim dr As DataRow
        Dim Sql As String
        Dim i As Integer
        Dim blnIsTrans As Boolean = False
        Dim blnReturn As Boolean = False
        Try
            Using Connection As New VistaDBConnection( _
              My.Settings.DefaultConnectionString)
                Connection.Open()
                trans = Connection.BeginTransaction()
                ' blnIsTrans records whether the transaction is still open, so the Catch only
                ' rolls back work that has not been committed.
                Using trans
                    blnIsTrans = True
                    Try
                        'Update the email record with the changes.
                        Sql = "SELECT EmailID, EmailDesc, ImportanceID FROM tblEmail WHERE EmailID = " + Me.mi_EmailID.ToString
                        ' The command builder generates the UPDATE from this SELECT. Only
                        ' EmailDesc and ImportanceID are selected, so those are the only columns
                        ' this save can change.
                        Using my_datadapter_email As New VistaDBDataAdapter(Sql, Connection)
                            my_datadapter_email.SelectCommand.Transaction = trans
                            Using mycommandbuilder_email As New VistaDBCommandBuilder(my_datadapter_email)
                                Using Dt_Email As New DataTable
                                    my_datadapter_email.Fill(Dt_Email)
                                    ' If the email row has been deleted from the database, Rows(0)
                                    ' throws. That error is caught below, the transaction is
                                    ' rolled back, and the method returns False.
                                    dr = Dt_Email.Rows(0)
                                    dr.Item("EmailDesc") = Me.txtLongFileDesc.Text
                                    dr.Item("ImportanceID") = Me.cmbImportance.SelectedValue
                                    my_datadapter_email.Update(Dt_Email)
                                End Using
                            End Using
                        End Using
                        'Update the tags associated with this email by deleting and then rewriting.
                        Sql = "DELETE FROM tblEmailTag WHERE EmailID = " + Me.mi_EmailID.ToString
                        'Delete the rows from the link table which are no longer applicable.

                        Using cm_delete As New VistaDBCommand(Sql, Connection)
                            cm_delete.Transaction = trans
                            cm_delete.ExecuteNonQuery()
                        End Using
                        ' Inside the transaction, after the delete, this SELECT returns an empty
                        ' table. It is filled only to get the column schema, which lets the
                        ' command builder generate the INSERT for the new rows.
                        Sql = "SELECT EmailID, TagID FROM tblEmailTag WHERE EmailID = " + Me.mi_EmailID.ToString
                        Using da_table As New VistaDBDataAdapter(Sql, Connection)
                            da_table.SelectCommand.Transaction = trans
                            Using mycommandbuilder_table As New VistaDBCommandBuilder(da_table)
                                Using link_dt = New DataTable
                                    da_table.Fill(link_dt)
                                    For i = 0 To (Me.lstSelectedTags.Items.Count - 1)

                                        dr = link_dt.NewRow
                                        dr.Item("EmailID") = Me.iEmailID
                                        dr.Item("TagID") = Me.lstSelectedTags.Items(i)
                                        link_dt.Rows.Add(dr)

                                    Next
                                    ' Every row added in the loop is in the Added state, so Update
                                    ' sends one INSERT per selected tag.
                                    da_table.Update(link_dt)
                                End Using
                            End Using
                        End Using
                        trans.Commit()
                        blnIsTrans = False
                        blnReturn = True
                    Catch ex As Exception
                        blnReturn = False
                        If blnIsTrans = True Then
                            trans.Rollback()
                        End If
                        Dim exstring As String = ""
                        Try
                            exstring = ex.StackTrace
                        Catch tempException As Exception
                            exstring = "Unable to get stack trace."
                        End Try
                        MsgBox("The following error occurred: " & ex.Message & " in UpdateData " & vbNewLine & "Stack Trace:" & exstring, MsgBoxStyle.Information, "MissingLink Project Center")
                    End Try
                End Using
                ' The outer Catch only sees errors raised outside the inner Try. That mainly means
                ' failures while opening the connection or starting the transaction.
                Connection.Close()
            End Using
        Catch ex As Exception
            Dim exstring As String = ""
            Try
                exstring = ex.StackTrace
            Catch tempException As Exception
                exstring = "Unable to get stack trace."
            End Try
            MsgBox("The following error occurred: " & ex.Message & " in AddNewRow " & vbNewLine & "Stack Trace:" & exstring, MsgBoxStyle.Information, "MissingLink Project Center")
            blnReturn = False
        End Try

        Return blnReturn
    End Function

#End Region

#Region "Control Changes"
    ''' <summary>
    '''Track data changes.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtLongFileDesc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLongFileDesc.TextChanged
        ' Only the notes text and the importance selection mark the form as changed.
        Me.mb_Datachanged = True
    End Sub
    Private Sub cmbImportance_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbImportance.SelectedIndexChanged
        Me.mb_Datachanged = True
    End Sub
    Public Sub OpenOutlookEmail()

    End Sub
#End Region

    Private Sub frmEmail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Set to access help file and display information to get help for this form
        Me.HelpProvider1.HelpNamespace = Application.StartupPath & "\" & "MissingLinkProjectCenter.chm"
        Me.HelpProvider1.SetHelpKeyword(Me, "3500")
        Me.HelpProvider1.SetHelpNavigator(Me, HelpNavigator.TopicId)
        Me.HelpProvider1.SetShowHelp(Me, True)

    End Sub

#Region "Activity Tags"
    ''' <summary>
    ''' Move tags from one list to the other list
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnAddItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddItem.Click
        ' SelectedItems is read before any removal, so every selected tag is copied to the
        ' Selected list first.
        Dim i As Integer = 0
        Try
            'Ensure that the user has selected an item to add.
            If Me.lstAvailableTags.SelectedItems.Count = 0 Then
                MsgBox("You must select from the available tag list before you press the Add button.", MsgBoxStyle.Information, "MissingLink Project Center")
                Exit Sub
            End If
            'Add the selected table to the list.
            For i = 0 To Me.lstAvailableTags.SelectedItems.Count - 1
                Me.lstSelectedTags.Items.Add(Me.lstAvailableTags.SelectedItems(i))
            Next
            ' Removal runs backwards because removing an item from Items also drops it from
            ' SelectedItems. Counting down keeps the remaining indexes valid. For example, with
            ' three items selected, indexes 2, 1 and 0 are removed in that order.
            For i = Me.lstAvailableTags.SelectedItems.Count - 1 To 0 Step -1
                Me.lstAvailableTags.Items.Remove(Me.lstAvailableTags.SelectedItems(i))
            Next
        Catch ex As Exception
            Dim exstring As String = ""
            Try
                exstring = ex.StackTrace
            Catch tempException As Exception
                exstring = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in ProjectDetails.AddButton" + vbNewLine + "Stack Trace:" + exstring, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub
    Private Sub btnRemoveitem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveitem.Click
        Dim i As Integer = 0

        Try
            'Ensure that the user has selected an item to remove.
            If Me.lstSelectedTags.SelectedItems.Count = 0 Then
                MsgBox("You must select from the selected tag list before you press the Remove button.", MsgBoxStyle.Information, "MissingLink Project Center")
                Exit Sub
            End If
            'Remove item from selected table to the list.
            For i = 0 To Me.lstSelectedTags.SelectedItems.Count - 1
                ' This mirrors btnAddItem_Click in the other direction. The selected tags are
                ' copied back to the Available list first and then removed from the Selected list
                ' in reverse order.
                Me.lstAvailableTags.Items.Add(Me.lstSelectedTags.SelectedItems(i))
            Next
            For i = Me.lstSelectedTags.SelectedItems.Count - 1 To 0 Step -1
                Me.lstSelectedTags.Items.Remove(Me.lstSelectedTags.SelectedItems(i))
            Next
        Catch ex As Exception
            Dim exstring As String = ""
            Try
                exstring = ex.StackTrace
            Catch tempException As Exception
                exstring = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in ProjectDetails.RemoveButton" + vbNewLine + "Stack Trace:" + exstring, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try

    End Sub
    Private Sub lstAvailableTags_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstAvailableTags.DoubleClick
        ' A double-click goes through the button's handler, so it gets the same empty-selection
        ' check and error handling.
        btnAddItem.PerformClick()
    End Sub
    Private Sub lstSelectedTags_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSelectedTags.DoubleClick
        btnRemoveitem.PerformClick()
    End Sub
#End Region
    ''' <summary>
    ''' Open Email in Outlook
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdViewEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdViewEmail.Click
        Try
            ' The stored message bytes are written to a single fixed file in the user's local
            ' application data folder. FileMode.Create overwrites that file each time. The
            ' MissingLinkProjectCenter folder must already exist, or the FileStream constructor
            ' throws into the Catch below.
            Dim msgFileName As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\MissingLinkProjectCenter\TmpFile.Out"
            Dim MyFileStream As New FileStream(msgFileName, FileMode.Create, FileAccess.ReadWrite)
            Dim wr As New BinaryWriter(MyFileStream)
            'Write the email data to the file
            wr.Write(my_Row.Item("ActualEmail"))
            'Close the binary file
            wr.Close()
            ' Outlook rebuilds a MailItem from the file written above and opens it in its own
            ' window. What is displayed is a new item built from the saved copy, not the original
            ' message in its store.
            Dim objOutlook As Outlook.Application = New Outlook.ApplicationClass
            Dim objEmail As Outlook.MailItem
            'Load the file into code.
            objEmail = CType(objOutlook.CreateItemFromTemplate(msgFileName), Outlook.MailItem)
            'Display it.
            objEmail.Display()

        Catch ex As Exception
            Dim exstring As String = ""
            Try
                exstring = ex.StackTrace
            Catch tempException As Exception
                exstring = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in OpenEmail" & vbNewLine & "Stack trace:" & exstring, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub
End Class
