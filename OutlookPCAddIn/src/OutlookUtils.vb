Imports ObroVik.OL

Namespace Sample

    ''' <summary>
    ''' Folder helpers for showing the dashboard in place of a folder's view. The forms manager
    ''' embeds the overview form in the folder named by AdxOlFormsCollectionItem1.FolderName and
    ''' marks that folder's web view with an "adxwebview:" address; these helpers read the current
    ''' folder, make Outlook re-show it so the forms manager decides again, and undo the marking.
    ''' </summary>
    Public NotInheritable Class OutlookUtils

        Private Shared mb_RefreshCurrentFolderExecuting As Boolean = False

        Private Sub New()
        End Sub

        ''' <summary>
        ''' True only while RefreshCurrentFolder is re-selecting the folder. The folder-switch
        ''' events raised by that re-selection are not a user leaving the folder, so the add-in's
        ''' ADXBeforeFolderSwitchEx handler skips its tear-down while this is set.
        ''' </summary>
        Public Shared ReadOnly Property RefreshCurrentFolderExecuting() As Boolean
            Get
                Return mb_RefreshCurrentFolderExecuting
            End Get
        End Property

        ''' <summary>
        ''' The forms manager's OnInitialize calls it once at start-up; nothing here reads Outlook's
        ''' version, so there is nothing to set up.
        ''' </summary>
        Public Shared Sub InitOutlookVersion(ByVal app As Outlook._Application)
        End Sub

        ''' <summary>
        ''' The folder shown in the active explorer, or Nothing when no explorer is open.
        ''' </summary>
        Public Shared Function GetCurrentFolder(ByVal app As Outlook._Application) As Outlook.MAPIFolder
            Dim oExplorer As Outlook.Explorer = app.ActiveExplorer()
            If oExplorer Is Nothing Then
                Return Nothing
            End If
            Return oExplorer.CurrentFolder
        End Function

        ''' <summary>
        ''' The full path of the folder, e.g. "\\Mailbox\Inbox"; "" for Nothing or a non-folder.
        ''' </summary>
        Public Shared Function GetFullFolderName(ByVal folder As Object) As String
            Dim oFolder As Outlook.MAPIFolder = TryCast(folder, Outlook.MAPIFolder)
            If oFolder Is Nothing Then
                Return ""
            End If
            Return oFolder.FullFolderPath & ""
        End Function

        ''' <summary>
        ''' The full path of the active explorer's folder, the value the add-in puts into
        ''' FolderName to show the dashboard there; "" when no folder is shown.
        ''' </summary>
        Public Shared Function GetFullNameOfCurrentFolder(ByVal app As Outlook._Application) As String
            Return GetFullFolderName(GetCurrentFolder(app))
        End Function

        ''' <summary>
        ''' Selects the active explorer's current folder again. Outlook then raises its folder
        ''' switch events for that folder, and the forms manager embeds or removes the dashboard
        ''' according to the FolderName it now holds. Returns False when there is no explorer or
        ''' folder, or when Outlook refuses the switch.
        ''' </summary>
        Public Shared Function RefreshCurrentFolder(ByVal app As Outlook._Application) As Boolean
            Dim oExplorer As Outlook.Explorer
            Dim oFolder As Outlook.MAPIFolder

            mb_RefreshCurrentFolderExecuting = True
            Try
                oExplorer = app.ActiveExplorer()
                If oExplorer Is Nothing Then
                    Return False
                End If
                oFolder = oExplorer.CurrentFolder
                If oFolder Is Nothing Then
                    Return False
                End If
                oExplorer.CurrentFolder = oFolder
                Return True
            Catch ex As Exception
                Return False
            Finally
                mb_RefreshCurrentFolderExecuting = False
            End Try
        End Function

        ''' <summary>
        ''' Removes the web-view marking the forms manager put on the folder, so it shows its
        ''' normal item list again. Anything that is not a folder is ignored.
        ''' </summary>
        Public Shared Sub ClearFolderWebViewProperties(ByVal folder As Object)
            Dim oFolder As Outlook.MAPIFolder = TryCast(folder, Outlook.MAPIFolder)
            If oFolder Is Nothing Then
                Exit Sub
            End If
            oFolder.WebViewURL = ""
            oFolder.WebViewOn = False
        End Sub

    End Class

    ''' <summary>
    ''' Checks on the forms manager's embedded forms.
    ''' </summary>
    Public NotInheritable Class ADXUtils

        ''' <summary>
        ''' The address prefix the forms manager gives a folder whose view it replaces with a form.
        ''' </summary>
        Private Const ADXWebViewUrlPrefix As String = "adxwebview:"

        Private Sub New()
        End Sub

        ''' <summary>
        ''' True when the forms-collection item has a form instance that is not disposed and is
        ''' visible, i.e. its form is being shown now.
        ''' </summary>
        Public Shared Function ExistsVisibleForm(ByVal item As ADXOlFormsCollectionItem) As Boolean
            Dim iForm As Integer
            Dim oForm As Form

            If item Is Nothing Then
                Return False
            End If
            For iForm = 0 To item.FormInstanceCount - 1
                oForm = TryCast(item.FormInstances(iForm), Form)
                If oForm IsNot Nothing AndAlso Not oForm.IsDisposed AndAlso oForm.Visible Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' True when the folder's web-view address points at a form of the forms manager, i.e. it
        ''' starts with "adxwebview:".
        ''' </summary>
        Public Shared Function IsADXWebViewUrl(ByVal folder As Object) As Boolean
            Dim oFolder As Outlook.MAPIFolder = TryCast(folder, Outlook.MAPIFolder)
            If oFolder Is Nothing Then
                Return False
            End If
            Return Common.IndexOfString(oFolder.WebViewURL & "", ADXWebViewUrlPrefix) = 0
        End Function

    End Class

    ''' <summary>
    ''' String helper used to match Outlook folder paths, which ignore letter case.
    ''' </summary>
    Public NotInheritable Class Common

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Position of psValue in psText ignoring case, -1 when it does not occur; 0 means psText
        ''' starts with psValue. For example "\\Mailbox\Inbox\Sub" and "\\mailbox\inbox" give 0.
        ''' </summary>
        Public Shared Function IndexOfString(ByVal psText As String, ByVal psValue As String) As Integer
            If psText Is Nothing Or psValue Is Nothing Then
                Return -1
            End If
            Return psText.IndexOf(psValue, StringComparison.OrdinalIgnoreCase)
        End Function

    End Class

End Namespace
