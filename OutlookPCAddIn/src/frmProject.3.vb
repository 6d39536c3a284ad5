Imports VistaDB.Provider
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Partial Public Class frmProject
    Inherits System.Windows.Forms.Form

#Region "Public Properties..."
    ''' <summary>
    ''' Holds the overview form that owns this window; it is only stored here and not used by the
    ''' code below.
    ''' </summary>
    Public Property MyParentForm() As frmProjectOverview
        Get
            Return my_ParentForm
        End Get
        Set(ByVal value As frmProjectOverview)
            my_ParentForm = value
        End Set
    End Property

    ''' <summary>
    ''' Tab index to select when the form loads; set it before Load runs, because frmProject_Load
    ''' applies it once to TabControl1.SelectedIndex.
    ''' </summary>
    Public Property iCurrTab() As Integer
        Get
            Return mi_CurrTab
        End Get
        Set(ByVal value As Integer)
            mi_CurrTab = value
        End Set
    End Property

#Region "Email Things..."

    ''' <summary>
    ''' This and the other adapter and table properties below only read and write their backing
    ''' fields, with no loading or saving of their own.
    ''' </summary>
    Public Property adapterEmail() As VistaDBDataAdapter
        Get
            Return _adapterEmail
        End Get
        Set(ByVal value As VistaDBDataAdapter)
            _adapterEmail = value
        End Set
    End Property

    Public Property tableEmail() As DataTable
        Get

            Return _tableEmail
        End Get
        Set(ByVal value As DataTable)
            _tableEmail = value
        End Set
    End Property
#End Region
#Region "Contact Things..."
    Public Property adapterContact() As VistaDBDataAdapter
        Get
            Return _adapterContacts
        End Get
        Set(ByVal value As VistaDBDataAdapter)
            _adapterContacts = value
        End Set
    End Property

    Public Property tableContact() As DataTable
        Get

            Return _tableContacts
        End Get
        Set(ByVal value As DataTable)
            _tableContacts = value
        End Set
    End Property
#End Region
#Region "File Things..."
    Public Property adapterFile() As VistaDBDataAdapter
        Get
            Return _adapterFile
        End Get
        Set(ByVal value As VistaDBDataAdapter)
            _adapterFile = value
        End Set
    End Property
    Public Property tableFile() As DataTable
        Get
            Return _tableFile
        End Get
        Set(ByVal value As DataTable)
            _tableFile = value
        End Set
    End Property
#End Region

    Public Property adapterTask() As VistaDBDataAdapter
        Get
            Return _adapterTask
        End Get
        Set(ByVal value As VistaDBDataAdapter)
            _adapterTask = value
        End Set
    End Property

    Public Property tableTask() As DataTable
        Get

            Return _tableTask
        End Get
        Set(ByVal value As DataTable)
            _tableTask = value
        End Set
    End Property

#Region "Appointment Things"
    Public Property adapterAppointment() As VistaDBDataAdapter
        Get
            Return _adapterAppointment
        End Get
        Set(ByVal value As VistaDBDataAdapter)
            _adapterAppointment = value
        End Set
    End Property
    Public Property tableAppointment() As DataTable
        Get
            Return _tableAppointment
        End Get
        Set(ByVal value As DataTable)
            _tableAppointment = value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Only stores mb_Datachanged; nothing in the code below sets or reads the flag.
    ''' </summary>
    Public Property bDatachanged() As Boolean
        Get
            Return mb_Datachanged
        End Get
        Set(ByVal value As Boolean)
            mb_Datachanged = value
        End Set
    End Property

    ''' <summary>
    ''' Project the window shows; set it before the form loads. Zero skips LoadProjectData, and the
    ''' value is also stamped on every dropped file and used to load time entries and users.
    ''' </summary>
    Public Property iProjectID() As Integer
        Get
            Return mi_ProjectID
        End Get
        Set(ByVal value As Integer)
            mi_ProjectID = value
        End Set
    End Property
#End Region
#Region "Form Events..."

    Private Sub frmProject_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Try
        Catch ex As Exception
            MsgBox("The following error has occurred: " & ex.Message() & " in frmProject.Dispose", MsgBoxStyle.Information, "SyreZa Project Center")
        End Try

    End Sub

    ''' <summary>
    ''' Turns each dropped file into a CFile record with one detail row, asking per file whether to
    ''' embed or link it, then reloads the file grid once at the end.
    ''' </summary>
    Private Sub frmProject_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        Try
            Dim myFile As CFile
            Dim dr As DataRow
            Dim drop As frmDragDropFile
            Dim sName As String = ""
            ' "FileDrop" is the same format name as DataFormats.FileDrop, so the payload is a
            ' String array of full paths.
            If e.Data.GetDataPresent("FileDrop") Then
                If (e.AllowedEffect And DragDropEffects.Copy) = DragDropEffects.Copy Then
                    Dim FileList() As String = CType(e.Data.GetData("FileDrop"), String())
                    Dim iubound As Integer = FileList.GetUpperBound(0)
                    ' One connection serves every file in the drop, and AddNew commits each file
                    ' on its own, so files saved before a later failure stay saved.
                    Using vcon As New VistaDBConnection(My.Settings.DefaultConnectionString)
                        vcon.Open()
                        For i As Integer = 0 To iubound
                            Dim sFilePath As String = FileList(i)
                            myFile = New CFile
                            myFile.sImportanceID = "LOW"
                            myFile.iProjectID = mi_ProjectID
                            myFile.dDateCreated = Now()
                            sName = sFilePath
                            ' Cuts everything up to each backslash until none is left, keeping
                            ' only the file name: "C:\Docs\plan.docx" becomes "Docs\plan.docx" and
                            ' then "plan.docx". A path with no backslash is kept whole.
                            Do While InStr(sName, "\") > 0
                                sName = Mid(sName, InStr(sName, "\") + 1)
                            Loop
                            myFile.sFileName = sName
                            myFile.sLongDesc = "Created from a drag and drop function"
                            dr = myFile.Details.NewRow
                            drop = New frmDragDropFile
                            ' Any result other than OK skips only this file; the loop moves on to
                            ' the next dropped path.
                            If drop.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                ' Storage type 0 puts what ConvertItemToByte returns for the path
                                ' into the FileName column. Any other choice is stored as type 1
                                ' with only the path in LinkedFileName.
                                If drop.iFileStorageType = 0 Then
                                    dr("DateAdded") = Now()
                                    dr("ShortDesc") = "Initial creation from drag and drop"
                                    dr("FileName") = ConvertItemToByte(sFilePath, True)
                                    dr("FileStorageType") = 0
                                Else
                                    dr("DateAdded") = Now()
                                    dr("ShortDesc") = "Initial creation from drag and drop"
                                    dr("LinkedFileName") = sFilePath
                                    dr("FileStorageType") = 1
                                End If
                                ' The detail row has to be in Details before AddNew, which is
                                ' given the open connection to write the file.
                                myFile.Details.Rows.Add(dr)
                                myFile.AddNew(vcon)

                            End If
                            drop.Dispose()
                        Next
                    End Using
                    ' Runs only when every file got through, because an exception jumps straight
                    ' to the Catch and skips this reload.
                    Call LoadFileData()
                End If
            End If
        Catch ex As Exception
            Dim sStack As String = ""
            ' Reading the stack trace has its own guard so a failure there still leaves text for
            ' the message box.
            Try
                sStack = ex.StackTrace()
            Catch exx As Exception
                sStack = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occured:" & ex.Message() & " in frmProject_Load" & vbCrLf & "Stack Trace:" & sStack, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try
    End Sub

    ''' <summary>
    ''' Setting Effect to Copy is what lets Windows Forms raise DragDrop; without it the effect
    ''' stays None and the drop is refused. The same checks are repeated in the DragDrop handler.
    ''' </summary>
    Private Sub frmProject_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        If e.Data.GetDataPresent("FileDrop") Then
            If (e.AllowedEffect And DragDropEffects.Copy) = DragDropEffects.Copy Then
                e.Effect = DragDropEffects.Copy
            End If
        End If
    End Sub

    Private Sub frmProject_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

#End Region

    ''' <summary>
    ''' Loads lookup lists, the status choices, the saved panel sizes, time entries, users and, for
    ''' a nonzero project ID, the project's own data.
    ''' </summary>
    Private Sub frmProject_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Removes the page at index 3 before anything else, so every later tab index,
            ' including iCurrTab, counts the remaining pages.
            If gbIsProfessionalVersion = False Then
                TabControl1.TabPages.RemoveAt(3)
            End If

            mnuAssignTasks.Visible = gbIsProfessionalVersion
            ' Only active categories are offered, and CategoryID serves as both stored value and
            ' shown text in the time grid.
            Dim sSQL As String = "SELECT CategoryID FROM tblCategory WHERE IsActive = 1"

            Using vcon As New VistaDBConnection(My.Settings.DefaultConnectionString)
                vcon.Open()
                Using vAda As New VistaDBDataAdapter(sSQL, vcon)
                    Using tblCategory As New DataTable()
                        vAda.Fill(tblCategory)
                        grdTime.Tables(0).Columns("CategoryID").ValueList.PopulateValueList(tblCategory.DefaultView, "CategoryID", "CategoryID")
                    End Using
                    vAda.SelectCommand.Connection.Close()

                End Using
                vcon.Close()
            End Using

            sSQL = "SELECT UserID, UserName FROM tblUsers "
            Using vcon As New VistaDBConnection(My.Settings.DefaultConnectionString)
                vcon.Open()
                Using vAda As New VistaDBDataAdapter(sSQL, vcon)
                    Using tblUsers As New DataTable()
                        vAda.Fill(tblUsers)
                        ' Maps each stored UserID to its UserName, so the users grid shows names
                        ' while keeping IDs.
                        grdUsers.Tables(0).Columns("UserID").ValueList.PopulateValueList(tblUsers.DefaultView, "UserID", "UserName")
                    End Using
                    vAda.SelectCommand.Connection.Close()
                End Using

                ' The UNION puts a literal 'None' row in with the real statuses and drops
                ' duplicates, but without ORDER BY the order of the rows is not fixed, so 'None'
                ' is not certain to come first in the list.
                sSQL = "SELECT 'None' as ProjectStatusID UNION SELECT ProjectStatusID FROM tblProjectStatus"
                Using vAda As New VistaDBDataAdapter(sSQL, vcon)
                    Using tblStatus As New DataTable()
                        vAda.Fill(tblStatus)
                        For Each row As Object In tblStatus.Rows
                            cmbStatus.Items.Add(row("ProjectStatusID"))
                        Next
                    End Using
                    ' Starts the combo at "None"; setting Text does not check that the value is in
                    ' Items.
                    cmbStatus.Text = "None"
                End Using
                vcon.Close()
            End Using

            TabControl1.SelectedIndex = mi_CurrTab
            ' Hides and then shows the form before any panel is sized, so the sizing below reads
            ' the panel sizes after the form is shown.
            Me.Visible = False
            Me.Visible = True
            ' The settings are fractions of the main panel's height. For example, 0.4 × 600 gives
            ' 240 pixels, and VB rounds the Double to the Integer height. When the top fraction is
            ' larger, middle and email are set first; otherwise top goes first.
            If My.Settings.TopPanelHeight > My.Settings.MiddlePanelheight Then
                uiPanelMiddle.Height = (uiPanelMain.Height * My.Settings.MiddlePanelheight)
                uiPanelEmail.Height = (uiPanelMain.Height * My.Settings.EmailPanelHeight)
                uiPanelTop.Height = (uiPanelMain.Height * My.Settings.TopPanelHeight)
            Else
                uiPanelTop.Height = (uiPanelMain.Height * My.Settings.TopPanelHeight)
                uiPanelMiddle.Height = (uiPanelMain.Height * My.Settings.MiddlePanelheight)
                uiPanelEmail.Height = (uiPanelMain.Height * My.Settings.EmailPanelHeight)
            End If

            ' Task and appointment widths are fractions of the top panel's width, and file and
            ' contact widths are fractions of the middle panel's width, so those heights must be
            ' in place first.
            uiPanelTasks.Width = (uiPanelTop.Width * My.Settings.TaskPanelWidth)
            uiPanelAppointments.Width = (uiPanelTop.Width * My.Settings.ApptPanelWidth)
            uiPanelFiles.Width = (uiPanelMiddle.Width * My.Settings.FilePanelWidth)
            uiPanelContacts.Width = (uiPanelMiddle.Width * My.Settings.ContactPanelWidth)
            ' Time entries and users are loaded and bound even when the project ID is 0.
            m_Time = New CTime
            m_Time.GetByProject(My.Settings.DefaultConnectionString, mi_ProjectID)
            grdTime.DataSource = m_Time.table

            m_Users = New CUsers
            m_Users.GetByProject(My.Settings.DefaultConnectionString, mi_ProjectID)
            grdUsers.DataSource = m_Users.table

            If mi_ProjectID <> 0 Then
                Call LoadProjectData()
            End If
            grdEmail.SelectionMode = 1
            ' Cleared only after every step succeeds. If anything above throws, the Catch leaves
            ' mb_FormLoading as it was and only shows the error.
            mb_FormLoading = False
        Catch ex As Exception
            Dim sStack As String = ""
            Try
                sStack = ex.StackTrace()
            Catch exx As Exception
                sStack = "Unable to get stack trace."
            End Try
            MsgBox("The following error has occured:" & ex.Message() & " in frmProject_Load" & vbCrLf & "Stack Trace:" & sStack, MsgBoxStyle.Information, "SyreZa Project Center")
        End Try

    End Sub
End Class
