Option Explicit On

Imports System.IO
Imports System.Data
Imports System.Windows.Forms
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports VB = Microsoft.VisualBasic
Imports VistaDB
Imports VistaDB.DDA
Imports VistaDB.Provider
Imports ObroVik.MSO

''' <summary>
''' Shows one contact row from the table given to the constructor and saves its notes, importance
''' and tags to the database. Callers set iContactID and sProjectTreeDesc, then call OpenContact,
''' which fills the controls and shows the form non-modally. Nothing is shown if the ID is not in
''' the table. OK saves through UpdateData, and closing with unsaved notes or importance edits
''' prompts first.
''' </summary>
Public Class frmContact
    ''' <summary>
    ''' Project path text that OpenContact copies into the read-only Project box, so it must be set
    ''' before that call.
    ''' </summary>
    Private ms_ProjectTreeDesc As String = ""
    ''' <summary>
    ''' The caller's contact table. OpenContact searches it by ContactID, so it must hold ContactID
    ''' and the other columns read there.
    ''' </summary>
    Dim my_Table As DataTable
    ''' <summary>
    ''' Row for mi_ContactID found in my_Table. It stays Nothing when the ID is absent, and
    ''' cmdViewContact_Click reads its ActualContact column.
    ''' </summary>
    Dim my_Row As DataRow
    ''' <summary>
    ''' Only notes and importance edits set this flag. Moving tags between the lists does not, so
    ''' the closing prompt ignores tag-only changes.
    ''' </summary>
    Dim mb_Datachanged As Boolean = False
    ''' <summary>
    ''' Key used in the row filter, in every SQL statement, and to find this form in the add-in's
    ''' ContactForms list.
    ''' </summary>
    Dim mi_ContactID As Integer
    Dim my_Project As frmProject
    ''' <summary>
    ''' Importance rows bound to the combo. It is kept for the form's lifetime because it is the
    ''' combo's DataSource.
    ''' </summary>
    Dim ImportanceTable As DataTable

#Region "Properties"

    Public Property sProjectTreeDesc() As String
        Get
            sProjectTreeDesc = ms_ProjectTreeDesc
        End Get
        Set(ByVal Value As String)
            ms_ProjectTreeDesc = Value
        End Set
    End Property

    Public Property ProjectForm() As frmProject
        Get
            Return my_Project
        End Get
        Set(ByVal value As frmProject)
            my_Project = value
        End Set
    End Property

    Public Property iContactID() As Integer
        Get
            iContactID = mi_ContactID
        End Get
        Set(ByVal Value As Integer)
            mi_ContactID = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Keeps a reference to the caller's table and loads nothing yet. The database is first used in
    ''' OpenContact.
    ''' </summary>
    Sub New(ByRef tableContact As DataTable)

        ' This call is required by Windows Forms designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        my_Table = tableContact

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try

            ' On failure UpdateData has already shown its own message and rolled back, so the form
            ' simply stays open with the edits intact.
            If UpdateData() Then
                ' Cleared before Close so FormClosing does not ask to save what was just saved.
                mb_Datachanged = False
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                ' Close does not end this method. The refresh below still runs after FormClosed
                ' has removed this form from ContactForms.
                Me.Close()

                Dim addin As AddinModule = CType(ADXAddinModule.CurrentInstance, AddinModule)
                ' Reloads contacts in the project details panel when the first forms-manager item
                ' has an open instance whose second panel holds a control, so the saved notes and
                ' tags show there.
                If addin.AdxOlFormsManager1.Items(0).FormInstanceCount > 0 Then
                    If TryCast(addin.AdxOlFormsManager1.Items(0).FormInstances(0), frmProjectOverview).uiPanel2Container.Controls.Count > 0 Then
                        Dim ProjectDetails As frmProject = CType(TryCast(addin.AdxOlFormsManager1.Items(0).FormInstances(0), frmProjectOverview).uiPanel2Container.Controls(0), frmProject)
                        ProjectDetails.LoadContactData()
                    End If
                End If
            End If

        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred:" & ex.Message & " in Contact.OKButton" & vbCrLf & "Stack Trace:" & stackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Closing still runs FormClosing, which prompts if notes or importance changed.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmContact_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Dim addin As AddinModule = CType(ADXAddinModule.CurrentInstance, AddinModule)

        Try
            Dim intI As Integer
            ' ContactForms is indexed from 1, which gives these loop bounds.
            For intI = 1 To addin.ContactForms.Count
                'To find proper contact close that one
                If CType(addin.ContactForms(intI), frmContact).iContactID = Me.iContactID Then
                    ' Exits right after removing, because removal shifts later indices while the
                    ' loop bound was fixed on entry. Only the first form with this ID is removed.
                    addin.ContactForms.Remove(intI)
                    Exit Sub
                End If
            Next
        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error occurred: " & ex.Message & " in frmContact_FormClosed" & vbCrLf & "Stack Trace:" & stackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try

    End Sub

    Private Sub frmContact_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Answers other than the two handled cases close the form without saving.
        If mb_Datachanged Then
            Select Case MsgBox("Do you want to save your changes?", MsgBoxStyle.Question + vbOKCancel + vbAbortRetryIgnore, "MissingLink Project Center")
                Case MsgBoxResult.Yes
                    ' A failed save keeps the form open so the edits are not lost.
                    If Not UpdateData() Then
                        e.Cancel = True
                    End If
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If

    End Sub

    Public Sub OpenContact()
        Dim sSQL As String = ""


        Try

            ' Importance choices are loaded before the contact lookup, so the combo has a data
            ' source when its value is set from the row.
            Using dataconn As New VistaDBConnection(My.Settings.DefaultConnectionString)
                dataconn.Open()

                sSQL = "SELECT ImportanceID, Description FROM tblImportance ORDER BY ImportanceOrder"
                Using dataadapter As New VistaDBDataAdapter(sSQL, dataconn)
                    ImportanceTable = New DataTable
                    dataadapter.Fill(ImportanceTable)
                    ' With both members set to ImportanceID, the list shows ImportanceID values
                    ' and SelectedValue returns them.
                    cmbImportance.DisplayMember = "ImportanceID"
                    cmbImportance.ValueMember = "ImportanceID"
                    ' Assigning DataSource can select the first row and raise
                    ' SelectedIndexChanged, setting mb_Datachanged. The reset at the end of this
                    ' method clears it.
                    cmbImportance.DataSource = ImportanceTable
                End Using
                dataconn.Close()
            End Using

            Dim dv As New DataView(my_Table)
            ' For ID 42 the filter is "ContactID = 42". Only the first matching row is used.
            dv.RowFilter = "ContactID = " + mi_ContactID.ToString
            If dv.Count > 0 Then
                my_Row = dv.Item(0).Row
            End If

            If Not (my_Row Is Nothing) Then
                'Populate screen
                txtLongFileDesc.Text = Fld(my_Row("ContactDesc"), "")
                txtDateCreated.Text = Fld(my_Row("DateTransferred"), "")
                txtFirstName.Text = Fld(my_Row("FirstName"), "")
                txtLastName.Text = Fld(my_Row("LastName"), "")

                ' Converted to String before assignment, and the combo then selects the item with
                ' the matching ImportanceID.
                cmbImportance.SelectedValue = CType(my_Row("ImportanceID"), String)

                txtProject.Text = ms_ProjectTreeDesc

                Using dataconn As New VistaDBConnection(My.Settings.DefaultConnectionString)
                    dataconn.Open()

                    ' Available tags are SYSTEM or CONTACT tags not already linked to this
                    ' contact, so each tag appears in only one of the two lists.
                    sSQL = "SELECT TagID FROM tblTag WHERE (SystemID = 'SYSTEM' OR SystemID = 'CONTACT') "
                    sSQL &= " AND TagID NOT IN (SELECT TagID FROM tblContactTag WHERE ContactID = " & mi_ContactID.ToString & ")"

                    Using dRef As New VistaDBDataAdapter(sSQL, dataconn)
                        Using dt As New DataTable
                            dRef.Fill(dt)

                            Dim dr As Object
                            For Each dr In dt.Rows
                                ' Items are the raw TagID values, which UpdateData writes back
                                ' unchanged.
                                lstAvailableTags.Items.Add(dr.item("TagID"))
                            Next
                        End Using
                    End Using

                    ' Tags already linked to the contact fill the selected list.
                    sSQL = "SELECT TagID FROM tblContactTag WHERE ContactID= " & mi_ContactID.ToString
                    Using dRef As New VistaDBDataAdapter(sSQL, dataconn)
                        Using dt As New DataTable
                            dRef.Fill(dt)

                            Dim dr As Object
                            For Each dr In dt.Rows
                                lstSelectedTags.Items.Add(dr.item("TagID"))
                            Next
                        End Using
                    End Using
                    dataconn.Close()
                End Using

                ' The form is shown only after every control is filled. The missing-row branch
                ' never shows it.
                Me.Show()
            Else

                MsgBox("The Contact record has been deleted from MissingLink", MsgBoxStyle.Information, "MissingLink Project Center")

            End If 'End were there rows returned

            ' Filling the text box and combo raises their change handlers, so the flag is reset
            ' here and a freshly opened form counts as unchanged. This also runs when the row was
            ' missing.
            mb_Datachanged = False

        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error occurred: " & ex.Message & " in OpenContact " & vbCrLf & "Stack trace:" & stackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Saves notes, importance and the full tag set in one transaction. It returns True only after
    ''' commit, and every failure shows a message box and returns False.
    ''' </summary>
    Private Function UpdateData() As Boolean
        Dim b_InTransaction As Boolean = False
        Dim bRetVal As Boolean = False
        Dim row As DataRow
        Dim sSQL As String

        Dim i As Integer

        Try
            Using connection As New VistaDBConnection(My.Settings.DefaultConnectionString)
                connection.Open()
                Using trans As VistaDBTransaction = connection.BeginTransaction()
                    Try
                        ' Limits rollback to the span before Commit. The flag is cleared once the
                        ' transaction is committed.
                        b_InTransaction = True

                        sSQL = "SELECT ContactDesc, ImportanceID, ContactID FROM tblContact WHERE ContactID = " & mi_ContactID.ToString

                        Using da As New VistaDBDataAdapter(sSQL, connection)
                            ' The command builder derives the UPDATE from this single-table
                            ' SELECT, which includes ContactID so the row can be identified.
                            Using cb As New VistaDBCommandBuilder(da)

                                da.SelectCommand.Transaction = trans

                                Using dt As New DataTable
                                    da.Fill(dt)
                                    ' Throws if the contact row no longer exists, which lands in
                                    ' the catch below and rolls back.
                                    row = dt.Rows(0)
                                    row("ContactDesc") = txtLongFileDesc.Text
                                    ' SelectedValue is the bound ImportanceID.
                                    row("ImportanceID") = cmbImportance.SelectedValue

                                    da.Update(dt)
                                End Using
                            End Using
                        End Using

                        ' Tags are replaced wholesale: every existing link is deleted, then one
                        ' row is inserted for each item in the selected list.
                        sSQL = "DELETE FROM tblContactTag WHERE ContactID = " & mi_ContactID.ToString
                        Using cmd As New VistaDBCommand(sSQL, connection)
                            cmd.Transaction = trans
                            cmd.ExecuteNonQuery()
                        End Using

                        ' Selecting again after the delete gives the table the tblContactTag
                        ' schema for new rows. With the links just deleted, it holds none.
                        sSQL = "SELECT ContactID, TagID FROM tblContactTag WHERE ContactID = " & mi_ContactID.ToString
                        Using da As New VistaDBDataAdapter(sSQL, connection)
                            Using cb As New VistaDBCommandBuilder(da)
                                da.SelectCommand.Transaction = trans
                                Using dt As New DataTable
                                    da.Fill(dt)

                                    ' Example: a selected list of "Client" and "Urgent" gives two
                                    ' new rows with this ContactID. An empty list leaves the
                                    ' contact with no tags.
                                    For i = 0 To lstSelectedTags.Items.Count - 1
                                        row = dt.NewRow
                                        row("ContactID") = Me.iContactID
                                        row("TagID") = lstSelectedTags.Items(i)
                                        dt.Rows.Add(row)
                                    Next
                                    ' Only added rows exist here, so the update issues inserts
                                    ' alone.
                                    da.Update(dt)
                                End Using
                            End Using
                        End Using


                        trans.Commit()

                        b_InTransaction = False
                        bRetVal = True

                    Catch ex As Exception
                        bRetVal = False
                        If b_InTransaction Then
                            ' Undoes the notes and importance update and the tag delete together,
                            ' so a partial save is not kept.
                            trans.Rollback()
                        End If
                        Dim stackTrace As String = ""
                        Try
                            stackTrace = ex.StackTrace
                        Catch ex1 As Exception
                            stackTrace = "Unable to get stack trace."
                        End Try
                        MsgBox("The following error occurred: " & ex.Message & " in UpdateData " & vbCrLf & "Stack Trace:" & stackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
                    End Try
                End Using ' end of transaction
                connection.Close()
            End Using
        Catch ex As Exception
            ' The outer handler covers failures in opening the connection or starting the
            ' transaction.
            Me.Cursor = Cursors.Default
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error occurred: " & ex.Message & " in UpdateData " & vbCrLf & " Stack Trace:" & stackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
            bRetVal = False
        End Try

        UpdateData = bRetVal
    End Function

    Private Sub txtLongFileDesc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLongFileDesc.TextChanged
        mb_Datachanged = True
    End Sub

    Private Sub cmbImportance_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbImportance.SelectedIndexChanged
        mb_Datachanged = True
    End Sub

    Private Sub cmdViewContact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdViewContact.Click
        Try
            ' The folder under local application data must already exist for the file to be
            ' created. FileMode.Create overwrites any earlier temp file.
            Dim sTempFile As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\MissingLinkProjectCenter\TmpFile.Out"

            Using fs As New FileStream(sTempFile, FileMode.Create, FileAccess.ReadWrite)
            Using binWriter As New BinaryWriter(fs)

            ' Writes the stored ActualContact value as the file's contents, which Outlook then
            ' loads as an item template. my_Row is set whenever the form is visible, since
            ' OpenContact shows the form only when the row exists.
            binWriter.Write(my_Row.Item("ActualContact"))
            binWriter.Close()
            End Using
            End Using


            Dim app As New Outlook.ApplicationClass
            Dim objContactTemplate As Outlook.ContactItem = Nothing
            ' Builds a contact item from the temp file's contents and opens it in its own Outlook
            ' window.
            objContactTemplate = app.CreateItemFromTemplate(sTempFile)
            objContactTemplate.Display()

            ' The file is deleted only after Display returns. If an earlier step throws, the file
            ' stays until the next click overwrites it.
            System.IO.File.Delete(sTempFile)

        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in OpenContact" & vbCrLf & "Stack Trace:" & stackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try

    End Sub

    ''' <summary>
    ''' Binds F1 help for the whole form to a topic in the help file in the application's startup
    ''' folder.
    ''' </summary>
    Private Sub frmContact_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Populate properties for help file
        Me.HelpProvider1.HelpNamespace = Application.StartupPath & "\MissingLinkProjectCenter.chm"

        ' Specify Help file display
        Me.HelpProvider1.SetHelpKeyword(Me, CStr(4500))
        ' The TopicId navigator makes the keyword above be read as a topic ID.
        Me.HelpProvider1.SetHelpNavigator(Me, HelpNavigator.TopicId)

        ' Show Help file in the form
        Me.HelpProvider1.SetShowHelp(Me, True)
    End Sub


    ''' <summary>
    ''' Moves every highlighted available tag to the selected list.
    ''' </summary>
    Private Sub btnAddItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddItem.Click
        Dim i As Integer = 0

        Try
            If lstAvailableTags.SelectedItems.Count = 0 Then
                MsgBox("You must select from the available tag list before you press the Add button.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "MissingLink Project Center")
            Else
                'add to selected tag list and remove from available list
                For i = 0 To lstAvailableTags.SelectedItems.Count - 1
                    ' All items are copied first, while SelectedItems still holds every
                    ' highlighted item.
                    lstSelectedTags.Items.Add(lstAvailableTags.SelectedItems.Item(i))
                Next

                ' Each removal shrinks SelectedItems, so the loop walks backward. With three
                ' selected, indices 2, 1, 0 stay valid, whereas a forward walk would skip items or
                ' run past the end.
                For i = lstAvailableTags.SelectedItems.Count - 1 To 0 Step -1
                    lstAvailableTags.Items.Remove(lstAvailableTags.SelectedItems.Item(i))
                Next
            End If
        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in ProjectDetails.AddButton" & vbCrLf & "Stack Trace:" & stackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of btnAddItem_Click: it moves highlighted selected tags back to the available list.
    ''' </summary>
    Private Sub btnRemoveitem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveitem.Click
        Dim i As Integer = 0

        Try
            If lstSelectedTags.SelectedItems.Count = 0 Then
                MsgBox("You must select from the selected tag list before you press the Remove button.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "MissingLink Project Center")
            Else
                'add to available tag list and remove from selected list
                For i = 0 To lstSelectedTags.SelectedItems.Count - 1
                    lstAvailableTags.Items.Add(lstSelectedTags.SelectedItems.Item(i))
                Next

                ' Walks backward for the same reason as in btnAddItem_Click.
                For i = lstSelectedTags.SelectedItems.Count - 1 To 0 Step -1
                    lstSelectedTags.Items.Remove(lstSelectedTags.SelectedItems.Item(i))
                Next
            End If
        Catch ex As Exception
            Dim stackTrace As String = ""
            Try
                stackTrace = ex.StackTrace
            Catch ex1 As Exception
                stackTrace = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occurred: " & ex.Message & " in ProjectDetails.RemoveButton" & vbCrLf & "Stack Trace:" & stackTrace, MsgBoxStyle.Information, "MissingLink Project Center")
        End Try
    End Sub

    Private Sub lstAvailableTags_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstAvailableTags.DoubleClick
        ' Reuses the button handler, including its message when nothing is selected.
        btnAddItem.PerformClick()
    End Sub

    Private Sub lstSelectedTags_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSelectedTags.DoubleClick
        btnRemoveitem.PerformClick()
    End Sub

End Class
