Partial Class AddinModule
  Inherits ObroVik.MSO.ADXAddinModule

#Region " Component Designer generated code "

  Private components As System.ComponentModel.IContainer

  Friend WithEvents MissingLinkProjectCenter As ObroVik.MSO.ADXOlExplorerCommandBar

  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    components = New System.ComponentModel.Container
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddinModule))
    Me.MissingLinkProjectCenter = New ObroVik.MSO.ADXOlExplorerCommandBar(Me.components)
    Me.adxOPCDashboard = New ObroVik.MSO.ADXCommandBarButton(Me.components)
    Me.adxHideDashboard = New ObroVik.MSO.ADXCommandBarButton(Me.components)
    Me.adxAddToProjectCenter = New ObroVik.MSO.ADXCommandBarButton(Me.components)
    Me.AdxCommandBarButton2 = New ObroVik.MSO.ADXCommandBarButton(Me.components)
    Me.AdxCommandBarButton4 = New ObroVik.MSO.ADXCommandBarButton(Me.components)
    Me.AdxCommandBarButton3 = New ObroVik.MSO.ADXCommandBarButton(Me.components)
    Me.AdxOlFormsManager1 = New ObroVik.OL.ADXOlFormsManager(Me.components)
    Me.AdxOlFormsCollectionItem1 = New ObroVik.OL.ADXOlFormsCollectionItem(Me.components)
    Me.AdxOlFormsCollectionItem2 = New ObroVik.OL.ADXOlFormsCollectionItem(Me.components)
    Me.AdxOlFormsCollectionItem3 = New ObroVik.OL.ADXOlFormsCollectionItem(Me.components)
    Me.adxOutlookEvents = New ObroVik.MSO.ADXOutlookAppEvents(Me.components)
    Me.adxolMissingLink = New ObroVik.MSO.ADXOlExplorerMainMenu(Me.components)
    Me.AdxCommandBarPopup1 = New ObroVik.MSO.ADXCommandBarPopup(Me.components)
    Me.adxOPCMainMenu_Help = New ObroVik.MSO.ADXCommandBarButton(Me.components)
    Me.adxOPCMainMenu_CheckUpdates = New ObroVik.MSO.ADXCommandBarButton(Me.components)
    Me.adxOPCMainMenu_ConfigureUpdates = New ObroVik.MSO.ADXCommandBarButton(Me.components)
    Me.adxOPCMainMenu_LicenseInformation = New ObroVik.MSO.ADXCommandBarButton(Me.components)
    Me.adxMissingLinkMenu_Tags = New ObroVik.MSO.ADXCommandBarButton(Me.components)
    Me.adxPredefinedTasks = New ObroVik.MSO.ADXCommandBarButton(Me.components)
    Me.AdxCommandBarButton1 = New ObroVik.MSO.ADXCommandBarButton(Me.components)
    Me.AdxCommandBarButton7 = New ObroVik.MSO.ADXCommandBarButton(Me.components)
    Me.AdxCommandBarButton5 = New ObroVik.MSO.ADXCommandBarButton(Me.components)
    Me.AdxCommandBarButton9 = New ObroVik.MSO.ADXCommandBarButton(Me.components)
    Me.AdxCommandBarButton8 = New ObroVik.MSO.ADXCommandBarButton(Me.components)
    Me.adxOPCMainMenu_About = New ObroVik.MSO.ADXCommandBarButton(Me.components)
    Me.AdxContextMenu1 = New ObroVik.MSO.ADXContextMenu(Me.components)
    Me.AdxCommandBarPopup2 = New ObroVik.MSO.ADXCommandBarPopup(Me.components)
    Me.AdxCommandBarButton6 = New ObroVik.MSO.ADXCommandBarButton(Me.components)
    Me.AdxRibbonTab1 = New ObroVik.MSO.ADXRibbonTab(Me.components)
    Me.AdxRibbonGroup1 = New ObroVik.MSO.ADXRibbonGroup(Me.components)
    Me.ribDashboard = New ObroVik.MSO.ADXRibbonButton(Me.components)
    Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
    Me.ribHideDashboard = New ObroVik.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonSeparator1 = New ObroVik.MSO.ADXRibbonSeparator(Me.components)
    Me.ribAddToMissingLink = New ObroVik.MSO.ADXRibbonButton(Me.components)
    Me.ribFindInMissingLink = New ObroVik.MSO.ADXRibbonButton(Me.components)
    Me.ribMissingLinkReports = New ObroVik.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonSeparator2 = New ObroVik.MSO.ADXRibbonSeparator(Me.components)
    Me.ribMissingLinkHelp = New ObroVik.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonSeparator3 = New ObroVik.MSO.ADXRibbonSeparator(Me.components)
    Me.AdxRibbonMenu1 = New ObroVik.MSO.ADXRibbonMenu(Me.components)
    Me.ribCheckForUpdates = New ObroVik.MSO.ADXRibbonButton(Me.components)
    Me.ribConfigureUpdates = New ObroVik.MSO.ADXRibbonButton(Me.components)
    Me.ribRegistrationDialog = New ObroVik.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonMenu2 = New ObroVik.MSO.ADXRibbonMenu(Me.components)
    Me.ribTags = New ObroVik.MSO.ADXRibbonButton(Me.components)
    Me.ribPredefinedTasks = New ObroVik.MSO.ADXRibbonButton(Me.components)
    Me.ribTimeCategories = New ObroVik.MSO.ADXRibbonButton(Me.components)
    Me.ribProjectStatus = New ObroVik.MSO.ADXRibbonButton(Me.components)
    Me.ribPackDatabase = New ObroVik.MSO.ADXRibbonButton(Me.components)
    Me.ribDatabaseUsers = New ObroVik.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonMenu3 = New ObroVik.MSO.ADXRibbonMenu(Me.components)
    Me.ribReleaseNotes = New ObroVik.MSO.ADXRibbonButton(Me.components)
    Me.ribHelpAbout = New ObroVik.MSO.ADXRibbonButton(Me.components)
    '
    'MissingLinkProjectCenter
    '
    Me.MissingLinkProjectCenter.CommandBarName = "MissingLinkProjectCenter"
    Me.MissingLinkProjectCenter.CommandBarTag = "9213dd42-dc7e-489c-ac9d-4cd6500eecc3"
    Me.MissingLinkProjectCenter.Controls.Add(Me.adxOPCDashboard)
    Me.MissingLinkProjectCenter.Controls.Add(Me.adxHideDashboard)
    Me.MissingLinkProjectCenter.Controls.Add(Me.adxAddToProjectCenter)
    Me.MissingLinkProjectCenter.Controls.Add(Me.AdxCommandBarButton2)
    Me.MissingLinkProjectCenter.Controls.Add(Me.AdxCommandBarButton4)
    Me.MissingLinkProjectCenter.Controls.Add(Me.AdxCommandBarButton3)
    Me.MissingLinkProjectCenter.ItemTypes = CType(15, ObroVik.MSO.ADXOlExplorerItemTypes)
    Me.MissingLinkProjectCenter.Temporary = True
    Me.MissingLinkProjectCenter.UpdateCounter = 10
    '
    'adxOPCDashboard
    '
    Me.adxOPCDashboard.Caption = "MissingLink Dashboard"
    Me.adxOPCDashboard.ControlTag = "0d2b85a9-2171-42a3-8775-c8619168904b"
    Me.adxOPCDashboard.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.adxOPCDashboard.Temporary = True
    Me.adxOPCDashboard.UpdateCounter = 6
    '
    'adxHideDashboard
    '
    Me.adxHideDashboard.Caption = "Hide Dashboard"
    Me.adxHideDashboard.ControlTag = "be3c52c5-2834-471a-9c59-f30ad30f6cc9"
    Me.adxHideDashboard.Enabled = False
    Me.adxHideDashboard.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.adxHideDashboard.Temporary = True
    Me.adxHideDashboard.UpdateCounter = 5
    '
    'adxAddToProjectCenter
    '
    Me.adxAddToProjectCenter.BeginGroup = True
    Me.adxAddToProjectCenter.Caption = "Add to MissingLink"
    Me.adxAddToProjectCenter.ControlTag = "efc7dbc9-94bf-4888-881f-b9923fa9defc"
    Me.adxAddToProjectCenter.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.adxAddToProjectCenter.Temporary = True
    Me.adxAddToProjectCenter.UpdateCounter = 19
    '
    'AdxCommandBarButton2
    '
    Me.AdxCommandBarButton2.Caption = "Find in MissingLink"
    Me.AdxCommandBarButton2.ControlTag = "2ad4a1f2-6a6c-47d2-8ee2-73ef4c81172c"
    Me.AdxCommandBarButton2.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBarButton2.Temporary = True
    Me.AdxCommandBarButton2.UpdateCounter = 10
    '
    'AdxCommandBarButton4
    '
    Me.AdxCommandBarButton4.Caption = "MissingLink Reports"
    Me.AdxCommandBarButton4.ControlTag = "8e9e043e-a9fa-4b8c-9576-7208040bd6fd"
    Me.AdxCommandBarButton4.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBarButton4.Temporary = True
    Me.AdxCommandBarButton4.UpdateCounter = 9
    '
    'AdxCommandBarButton3
    '
    Me.AdxCommandBarButton3.BeginGroup = True
    Me.AdxCommandBarButton3.Caption = "Help for MissingLink"
    Me.AdxCommandBarButton3.ControlTag = "d43c7149-4fde-4352-a156-5a4d61decb2c"
    Me.AdxCommandBarButton3.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBarButton3.Temporary = True
    Me.AdxCommandBarButton3.UpdateCounter = 3
    '
    'AdxOlFormsManager1
    '
    Me.AdxOlFormsManager1.Items.Add(Me.AdxOlFormsCollectionItem1)
    Me.AdxOlFormsManager1.Items.Add(Me.AdxOlFormsCollectionItem2)
    Me.AdxOlFormsManager1.Items.Add(Me.AdxOlFormsCollectionItem3)
    Me.AdxOlFormsManager1.SetOwner(Me)
    '
    'AdxOlFormsCollectionItem1
    '
    Me.AdxOlFormsCollectionItem1.Cached = CType(2, ObroVik.OL.ADXOlCachingStrategy)
    Me.AdxOlFormsCollectionItem1.ExplorerLayout = CType(5, ObroVik.OL.ADXOlExplorerLayout)
    Me.AdxOlFormsCollectionItem1.FormClassName = "OutlookPCAddIn.frmProjectOverview"
    '
    'AdxOlFormsCollectionItem2
    '
    Me.AdxOlFormsCollectionItem2.FormClassName = "OutlookPCAddIn.frmProjectDetail"
    Me.AdxOlFormsCollectionItem2.InspectorItemTypes = CType(2690, ObroVik.OL.ADXOlInspectorItemTypes)
    Me.AdxOlFormsCollectionItem2.InspectorLayout = CType(2, ObroVik.OL.ADXOlInspectorLayout)
    Me.AdxOlFormsCollectionItem2.Splitter = CType(0, ObroVik.OL.ADXOlSplitterBehavior)
    '
    'AdxOlFormsCollectionItem3
    '
    Me.AdxOlFormsCollectionItem3.Cached = CType(2, ObroVik.OL.ADXOlCachingStrategy)
    Me.AdxOlFormsCollectionItem3.ExplorerItemTypes = CType(1, ObroVik.OL.ADXOlExplorerItemTypes)
    Me.AdxOlFormsCollectionItem3.FormClassName = "OutlookPCAddIn.frmEmailProjectView"
    '
    'adxolMissingLink
    '
    Me.adxolMissingLink.CommandBarName = "Menu Bar"
    Me.adxolMissingLink.CommandBarTag = "110846c8-2b56-49ff-b0b2-e652de2d9cdc"
    Me.adxolMissingLink.Controls.Add(Me.AdxCommandBarPopup1)
    Me.adxolMissingLink.Temporary = True
    Me.adxolMissingLink.UpdateCounter = 3
    Me.adxolMissingLink.UseForRibbon = True
    '
    'AdxCommandBarPopup1
    '
    Me.AdxCommandBarPopup1.AfterID = 30131
    Me.AdxCommandBarPopup1.Caption = "MissingLink"
    Me.AdxCommandBarPopup1.Controls.Add(Me.adxOPCMainMenu_Help)
    Me.AdxCommandBarPopup1.Controls.Add(Me.adxOPCMainMenu_CheckUpdates)
    Me.AdxCommandBarPopup1.Controls.Add(Me.adxOPCMainMenu_ConfigureUpdates)
    Me.AdxCommandBarPopup1.Controls.Add(Me.adxOPCMainMenu_LicenseInformation)
    Me.AdxCommandBarPopup1.Controls.Add(Me.adxMissingLinkMenu_Tags)
    Me.AdxCommandBarPopup1.Controls.Add(Me.adxPredefinedTasks)
    Me.AdxCommandBarPopup1.Controls.Add(Me.AdxCommandBarButton1)
    Me.AdxCommandBarPopup1.Controls.Add(Me.AdxCommandBarButton7)
    Me.AdxCommandBarPopup1.Controls.Add(Me.AdxCommandBarButton5)
    Me.AdxCommandBarPopup1.Controls.Add(Me.AdxCommandBarButton9)
    Me.AdxCommandBarPopup1.Controls.Add(Me.AdxCommandBarButton8)
    Me.AdxCommandBarPopup1.Controls.Add(Me.adxOPCMainMenu_About)
    Me.AdxCommandBarPopup1.ControlTag = "9aa6d8ea-d899-4024-943c-68314319843e"
    Me.AdxCommandBarPopup1.Temporary = True
    Me.AdxCommandBarPopup1.UpdateCounter = 2
    '
    'adxOPCMainMenu_Help
    '
    Me.adxOPCMainMenu_Help.Caption = "&Help"
    Me.adxOPCMainMenu_Help.ControlTag = "8b6d5968-ffa2-46f9-8d2b-7e158c99a44f"
    Me.adxOPCMainMenu_Help.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.adxOPCMainMenu_Help.Temporary = True
    Me.adxOPCMainMenu_Help.UpdateCounter = 3
    '
    'adxOPCMainMenu_CheckUpdates
    '
    Me.adxOPCMainMenu_CheckUpdates.BeginGroup = True
    Me.adxOPCMainMenu_CheckUpdates.Caption = "&Check for Updates"
    Me.adxOPCMainMenu_CheckUpdates.ControlTag = "202067b0-8e51-413b-a6d4-2755ead33410"
    Me.adxOPCMainMenu_CheckUpdates.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.adxOPCMainMenu_CheckUpdates.Temporary = True
    Me.adxOPCMainMenu_CheckUpdates.UpdateCounter = 6
    '
    'adxOPCMainMenu_ConfigureUpdates
    '
    Me.adxOPCMainMenu_ConfigureUpdates.Caption = "Configure &Updates"
    Me.adxOPCMainMenu_ConfigureUpdates.ControlTag = "3c95ea51-26b8-4d4c-9bf1-4c417de8a822"
    Me.adxOPCMainMenu_ConfigureUpdates.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.adxOPCMainMenu_ConfigureUpdates.Temporary = True
    Me.adxOPCMainMenu_ConfigureUpdates.UpdateCounter = 6
    '
    'adxOPCMainMenu_LicenseInformation
    '
    Me.adxOPCMainMenu_LicenseInformation.BeginGroup = True
    Me.adxOPCMainMenu_LicenseInformation.Caption = "&Registration Dialog"
    Me.adxOPCMainMenu_LicenseInformation.ControlTag = "42071f20-0e87-4735-bb0f-6a0d5ba2e090"
    Me.adxOPCMainMenu_LicenseInformation.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.adxOPCMainMenu_LicenseInformation.Temporary = True
    Me.adxOPCMainMenu_LicenseInformation.UpdateCounter = 6
    '
    'adxMissingLinkMenu_Tags
    '
    Me.adxMissingLinkMenu_Tags.BeginGroup = True
    Me.adxMissingLinkMenu_Tags.Caption = "Tags"
    Me.adxMissingLinkMenu_Tags.ControlTag = "d07fb57e-6d0c-41b0-8d60-1b18dcac499d"
    Me.adxMissingLinkMenu_Tags.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.adxMissingLinkMenu_Tags.Temporary = True
    Me.adxMissingLinkMenu_Tags.UpdateCounter = 5
    '
    'adxPredefinedTasks
    '
    Me.adxPredefinedTasks.Caption = "&Predefined Tasks"
    Me.adxPredefinedTasks.ControlTag = "1d13f388-bc87-4b1f-8f61-3f7d2ca17bc4"
    Me.adxPredefinedTasks.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.adxPredefinedTasks.Temporary = True
    Me.adxPredefinedTasks.UpdateCounter = 5
    '
    'AdxCommandBarButton1
    '
    Me.AdxCommandBarButton1.Caption = "Time Entry Categories"
    Me.AdxCommandBarButton1.ControlTag = "83177cd2-283b-40c3-b323-b8fed1024b8c"
    Me.AdxCommandBarButton1.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBarButton1.Temporary = True
    Me.AdxCommandBarButton1.UpdateCounter = 3
    '
    'AdxCommandBarButton7
    '
    Me.AdxCommandBarButton7.Caption = "Project Status"
    Me.AdxCommandBarButton7.ControlTag = "eb6c71c1-0e33-4552-b5a8-b6b647df941c"
    Me.AdxCommandBarButton7.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBarButton7.Temporary = True
    Me.AdxCommandBarButton7.UpdateCounter = 1
    '
    'AdxCommandBarButton5
    '
    Me.AdxCommandBarButton5.Caption = "Pack Database"
    Me.AdxCommandBarButton5.ControlTag = "375f1578-84f8-4bfd-85b6-1eddf01c124b"
    Me.AdxCommandBarButton5.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBarButton5.Temporary = True
    Me.AdxCommandBarButton5.UpdateCounter = 1
    '
    'AdxCommandBarButton9
    '
    Me.AdxCommandBarButton9.Caption = "Database Users"
    Me.AdxCommandBarButton9.ControlTag = "b1550e99-26bf-48bf-81a6-38b505969cd2"
    Me.AdxCommandBarButton9.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBarButton9.Temporary = True
    Me.AdxCommandBarButton9.UpdateCounter = 1
    '
    'AdxCommandBarButton8
    '
    Me.AdxCommandBarButton8.BeginGroup = True
    Me.AdxCommandBarButton8.Caption = "&Release Notes"
    Me.AdxCommandBarButton8.ControlTag = "274435ed-cbd0-45d0-a9ff-ad208a1a8e01"
    Me.AdxCommandBarButton8.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBarButton8.Temporary = True
    Me.AdxCommandBarButton8.UpdateCounter = 3
    '
    'adxOPCMainMenu_About
    '
    Me.adxOPCMainMenu_About.Caption = "&About"
    Me.adxOPCMainMenu_About.ControlTag = "88d3d02a-0764-4329-b515-bb2a1a4ecbae"
    Me.adxOPCMainMenu_About.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.adxOPCMainMenu_About.Temporary = True
    Me.adxOPCMainMenu_About.UpdateCounter = 6
    '
    'AdxContextMenu1
    '
    Me.AdxContextMenu1.CommandBarName = "Context Menu"
    Me.AdxContextMenu1.CommandBarTag = "0d168230-ba1d-49c6-8dd4-fc58ccc5a0e4"
    Me.AdxContextMenu1.Controls.Add(Me.AdxCommandBarPopup2)
    Me.AdxContextMenu1.SupportedApp = ObroVik.MSO.ADXOfficeHostApp.ohaOutlook
    Me.AdxContextMenu1.SupportedApps = ObroVik.MSO.ADXOfficeHostApp.ohaOutlook
    Me.AdxContextMenu1.UpdateCounter = 4
    '
    'AdxCommandBarPopup2
    '
    Me.AdxCommandBarPopup2.Caption = "MissingLink"
    Me.AdxCommandBarPopup2.Controls.Add(Me.AdxCommandBarButton6)
    Me.AdxCommandBarPopup2.ControlTag = "a6ae4f2f-ed04-454d-a517-a2e7e3ab17f3"
    Me.AdxCommandBarPopup2.Temporary = True
    Me.AdxCommandBarPopup2.UpdateCounter = 1
    '
    'AdxCommandBarButton6
    '
    Me.AdxCommandBarButton6.Caption = "Add to MissingLink"
    Me.AdxCommandBarButton6.ControlTag = "c2e077c8-a8fc-45ab-af4a-15164bfc2802"
    Me.AdxCommandBarButton6.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBarButton6.Temporary = True
    Me.AdxCommandBarButton6.UpdateCounter = 1
    '
    'AdxRibbonTab1
    '
    Me.AdxRibbonTab1.Caption = "MissingLink Project Center"
    Me.AdxRibbonTab1.Controls.Add(Me.AdxRibbonGroup1)
    Me.AdxRibbonTab1.Id = "adxRibbonTab_2812b4dba65542b5a3e369151e33e11c"
    Me.AdxRibbonTab1.Ribbons = CType(16777216, ObroVik.MSO.ADXRibbons)
    '
    'AdxRibbonGroup1
    '
    Me.AdxRibbonGroup1.Caption = "MissingLink Project Center"
    Me.AdxRibbonGroup1.Controls.Add(Me.ribDashboard)
    Me.AdxRibbonGroup1.Controls.Add(Me.ribHideDashboard)
    Me.AdxRibbonGroup1.Controls.Add(Me.AdxRibbonSeparator1)
    Me.AdxRibbonGroup1.Controls.Add(Me.ribAddToMissingLink)
    Me.AdxRibbonGroup1.Controls.Add(Me.ribFindInMissingLink)
    Me.AdxRibbonGroup1.Controls.Add(Me.ribMissingLinkReports)
    Me.AdxRibbonGroup1.Controls.Add(Me.AdxRibbonSeparator2)
    Me.AdxRibbonGroup1.Controls.Add(Me.ribMissingLinkHelp)
    Me.AdxRibbonGroup1.Controls.Add(Me.AdxRibbonSeparator3)
    Me.AdxRibbonGroup1.Controls.Add(Me.AdxRibbonMenu1)
    Me.AdxRibbonGroup1.Controls.Add(Me.AdxRibbonMenu2)
    Me.AdxRibbonGroup1.Controls.Add(Me.AdxRibbonMenu3)
    Me.AdxRibbonGroup1.Id = "adxRibbonGroup_aec0217a9007498f9ab35115ada308c3"
    Me.AdxRibbonGroup1.ImageList = Me.ImageList1
    Me.AdxRibbonGroup1.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonGroup1.Ribbons = CType(16777216, ObroVik.MSO.ADXRibbons)
    '
    'ribDashboard
    '
    Me.ribDashboard.Caption = "MissingLink Dashboard"
    Me.ribDashboard.Id = "adxRibbonButton_48c014d823414ee58d335edc5900e3b3"
    Me.ribDashboard.Image = 4
    Me.ribDashboard.ImageList = Me.ImageList1
    Me.ribDashboard.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.ribDashboard.Ribbons = CType(16777216, ObroVik.MSO.ADXRibbons)
    Me.ribDashboard.Size = ObroVik.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
    '
    'ImageList1
    '
    Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
    Me.ImageList1.Images.SetKeyName(0, "48_search.png")
    Me.ImageList1.Images.SetKeyName(1, "48_add.png")
    Me.ImageList1.Images.SetKeyName(2, "48_help.png")
    Me.ImageList1.Images.SetKeyName(3, "48_print.png")
    Me.ImageList1.Images.SetKeyName(4, "MissingLink.png")
    '
    'ribHideDashboard
    '
    Me.ribHideDashboard.Caption = "Hide Dashboard"
    Me.ribHideDashboard.Enabled = False
    Me.ribHideDashboard.Id = "adxRibbonButton_22c622f315e44d48a9e0ad56efe6c7a2"
    Me.ribHideDashboard.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.ribHideDashboard.Ribbons = CType(16777216, ObroVik.MSO.ADXRibbons)
    '
    'AdxRibbonSeparator1
    '
    Me.AdxRibbonSeparator1.Id = "adxRibbonSeparator_aca18d400f06466eb43acaf27f9a8c18"
    Me.AdxRibbonSeparator1.Ribbons = CType(16777216, ObroVik.MSO.ADXRibbons)
    '
    'ribAddToMissingLink
    '
    Me.ribAddToMissingLink.Caption = "Add to MissingLink"
    Me.ribAddToMissingLink.Id = "adxRibbonButton_16c4ad10210145e4af4c529469f12ed7"
    Me.ribAddToMissingLink.Image = 1
    Me.ribAddToMissingLink.ImageList = Me.ImageList1
    Me.ribAddToMissingLink.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.ribAddToMissingLink.Ribbons = CType(16777216, ObroVik.MSO.ADXRibbons)
    Me.ribAddToMissingLink.Size = ObroVik.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
    '
    'ribFindInMissingLink
    '
    Me.ribFindInMissingLink.Caption = "Find in MissingLink"
    Me.ribFindInMissingLink.Id = "adxRibbonButton_2874409ed6194960b29b378cc636e39b"
    Me.ribFindInMissingLink.Image = 0
    Me.ribFindInMissingLink.ImageList = Me.ImageList1
    Me.ribFindInMissingLink.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.ribFindInMissingLink.Ribbons = CType(16777216, ObroVik.MSO.ADXRibbons)
    Me.ribFindInMissingLink.Size = ObroVik.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
    '
    'ribMissingLinkReports
    '
    Me.ribMissingLinkReports.Caption = "MissingLink Reports"
    Me.ribMissingLinkReports.Id = "adxRibbonButton_c11d0cd3f7c94107adc5466efa8fda45"
    Me.ribMissingLinkReports.Image = 3
    Me.ribMissingLinkReports.ImageList = Me.ImageList1
    Me.ribMissingLinkReports.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.ribMissingLinkReports.Ribbons = CType(16777216, ObroVik.MSO.ADXRibbons)
    Me.ribMissingLinkReports.Size = ObroVik.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
    '
    'AdxRibbonSeparator2
    '
    Me.AdxRibbonSeparator2.Id = "adxRibbonSeparator_d3c2eecf3e714545a20f84ca4250dd0a"
    Me.AdxRibbonSeparator2.Ribbons = CType(16777216, ObroVik.MSO.ADXRibbons)
    '
    'ribMissingLinkHelp
    '
    Me.ribMissingLinkHelp.Caption = "MissingLink Help"
    Me.ribMissingLinkHelp.Id = "adxRibbonButton_13bfbfc0aa0c447a87c8aef978a0bd3f"
    Me.ribMissingLinkHelp.Image = 2
    Me.ribMissingLinkHelp.ImageList = Me.ImageList1
    Me.ribMissingLinkHelp.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.ribMissingLinkHelp.Ribbons = CType(16777216, ObroVik.MSO.ADXRibbons)
    Me.ribMissingLinkHelp.Size = ObroVik.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
    '
    'AdxRibbonSeparator3
    '
    Me.AdxRibbonSeparator3.Id = "adxRibbonSeparator_6ed45c3336c04aebb3d91cb173464313"
    Me.AdxRibbonSeparator3.Ribbons = CType(16777216, ObroVik.MSO.ADXRibbons)
    '
    'AdxRibbonMenu1
    '
    Me.AdxRibbonMenu1.Caption = "MissingLink Configuration"
    Me.AdxRibbonMenu1.Controls.Add(Me.ribCheckForUpdates)
    Me.AdxRibbonMenu1.Controls.Add(Me.ribConfigureUpdates)
    Me.AdxRibbonMenu1.Controls.Add(Me.ribRegistrationDialog)
    Me.AdxRibbonMenu1.Id = "adxRibbonMenu_b00837f817854be7a4c4eb7b75c76bfc"
    Me.AdxRibbonMenu1.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonMenu1.Ribbons = CType(16777216, ObroVik.MSO.ADXRibbons)
    '
    'ribCheckForUpdates
    '
    Me.ribCheckForUpdates.Caption = "Check for Updates"
    Me.ribCheckForUpdates.Id = "adxRibbonButton_94e2d1fc5a3840c2b40b61acba43efea"
    Me.ribCheckForUpdates.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.ribCheckForUpdates.Ribbons = CType(16777216, ObroVik.MSO.ADXRibbons)
    '
    'ribConfigureUpdates
    '
    Me.ribConfigureUpdates.Caption = "Configure Updates"
    Me.ribConfigureUpdates.Id = "adxRibbonButton_563774226aef460c8df47e887ae467a3"
    Me.ribConfigureUpdates.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.ribConfigureUpdates.Ribbons = CType(16777216, ObroVik.MSO.ADXRibbons)
    '
    'ribRegistrationDialog
    '
    Me.ribRegistrationDialog.Caption = "Registration Dialog"
    Me.ribRegistrationDialog.Id = "adxRibbonButton_16b336b1ca244f61b79d8aead90314f5"
    Me.ribRegistrationDialog.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.ribRegistrationDialog.Ribbons = CType(16777216, ObroVik.MSO.ADXRibbons)
    '
    'AdxRibbonMenu2
    '
    Me.AdxRibbonMenu2.Caption = "MissingLink Setup"
    Me.AdxRibbonMenu2.Controls.Add(Me.ribTags)
    Me.AdxRibbonMenu2.Controls.Add(Me.ribPredefinedTasks)
    Me.AdxRibbonMenu2.Controls.Add(Me.ribTimeCategories)
    Me.AdxRibbonMenu2.Controls.Add(Me.ribProjectStatus)
    Me.AdxRibbonMenu2.Controls.Add(Me.ribPackDatabase)
    Me.AdxRibbonMenu2.Controls.Add(Me.ribDatabaseUsers)
    Me.AdxRibbonMenu2.Id = "adxRibbonMenu_b9ac606ede634488a1b2844ce9bf3d2f"
    Me.AdxRibbonMenu2.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonMenu2.Ribbons = CType(16777216, ObroVik.MSO.ADXRibbons)
    '
    'ribTags
    '
    Me.ribTags.Caption = "Tags"
    Me.ribTags.Id = "adxRibbonButton_67bb65b7540f42fc85b8ec4bb0d40cc3"
    Me.ribTags.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.ribTags.Ribbons = CType(16777216, ObroVik.MSO.ADXRibbons)
    '
    'ribPredefinedTasks
    '
    Me.ribPredefinedTasks.Caption = "Predefined Tasks"
    Me.ribPredefinedTasks.Id = "adxRibbonButton_cf21f4488b124a1caaf81cbd34596a20"
    Me.ribPredefinedTasks.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.ribPredefinedTasks.Ribbons = CType(16777216, ObroVik.MSO.ADXRibbons)
    '
    'ribTimeCategories
    '
    Me.ribTimeCategories.Caption = "Time Entry Categories"
    Me.ribTimeCategories.Id = "adxRibbonButton_091f6d2a330646c4b927e232e1ee3601"
    Me.ribTimeCategories.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.ribTimeCategories.Ribbons = CType(16777216, ObroVik.MSO.ADXRibbons)
    '
    'ribProjectStatus
    '
    Me.ribProjectStatus.Caption = "Project Status"
    Me.ribProjectStatus.Id = "adxRibbonButton_98e0756058044f4599be89f995d0559b"
    Me.ribProjectStatus.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.ribProjectStatus.Ribbons = CType(16777216, ObroVik.MSO.ADXRibbons)
    '
    'ribPackDatabase
    '
    Me.ribPackDatabase.Caption = "Pack Database"
    Me.ribPackDatabase.Id = "adxRibbonButton_72b1d74911c348d381524b337ae79c5e"
    Me.ribPackDatabase.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.ribPackDatabase.Ribbons = CType(16777216, ObroVik.MSO.ADXRibbons)
    '
    'ribDatabaseUsers
    '
    Me.ribDatabaseUsers.Caption = "Database Users"
    Me.ribDatabaseUsers.Id = "adxRibbonButton_cb3bf9164b934d44a21a1ed6e69ea2ff"
    Me.ribDatabaseUsers.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.ribDatabaseUsers.Ribbons = CType(16777216, ObroVik.MSO.ADXRibbons)
    '
    'AdxRibbonMenu3
    '
    Me.AdxRibbonMenu3.Caption = "About MissingLink"
    Me.AdxRibbonMenu3.Controls.Add(Me.ribReleaseNotes)
    Me.AdxRibbonMenu3.Controls.Add(Me.ribHelpAbout)
    Me.AdxRibbonMenu3.Id = "adxRibbonMenu_6d86404a17c34fac87f60375f68bac47"
    Me.AdxRibbonMenu3.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonMenu3.Ribbons = CType(16777216, ObroVik.MSO.ADXRibbons)
    '
    'ribReleaseNotes
    '
    Me.ribReleaseNotes.Caption = "Release Notes"
    Me.ribReleaseNotes.Id = "adxRibbonButton_f13c4c16caef4347a74a21d28b205f33"
    Me.ribReleaseNotes.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.ribReleaseNotes.Ribbons = CType(16777216, ObroVik.MSO.ADXRibbons)
    '
    'ribHelpAbout
    '
    Me.ribHelpAbout.Caption = "About"
    Me.ribHelpAbout.Id = "adxRibbonButton_476aa7ef9eb6420fb2d60b2d6701f8a6"
    Me.ribHelpAbout.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.ribHelpAbout.Ribbons = CType(16777216, ObroVik.MSO.ADXRibbons)
    '
    'AddinModule
    '
    Me.AddinName = "MissingLink Project Center"
    Me.HandleShortcuts = True
    Me.RegisterForAllUsers = True
    Me.SupportedApps = ObroVik.MSO.ADXOfficeHostApp.ohaOutlook

  End Sub
  Public Overrides Function GetContainer() As System.ComponentModel.IContainer
    If components Is Nothing Then
      components = New System.ComponentModel.Container
    End If
    Return components
  End Function

  <System.Runtime.InteropServices.ComRegisterFunctionAttribute()> _
  Public Shared Sub AddinRegister(ByVal t As Type)
    ADXRegister(t)
  End Sub

  <System.Runtime.InteropServices.ComUnregisterFunctionAttribute()> _
  Public Shared Sub AddinUnregister(ByVal t As Type)
    ADXUnregister(t)
  End Sub

  Public Overrides Sub UninstallControls()
    MyBase.UninstallControls()

  End Sub

#End Region


  Friend WithEvents AdxCommandBarButton1 As ObroVik.MSO.ADXCommandBarButton
  Friend WithEvents AdxOlFormsManager1 As ObroVik.OL.ADXOlFormsManager
  Friend WithEvents adxAddToProjectCenter As ObroVik.MSO.ADXCommandBarButton
  Friend WithEvents adxOPCDashboard As ObroVik.MSO.ADXCommandBarButton
  Friend WithEvents adxOutlookEvents As ObroVik.MSO.ADXOutlookAppEvents
  Friend WithEvents AdxCommandBarButton2 As ObroVik.MSO.ADXCommandBarButton
  Friend WithEvents AdxCommandBarButton3 As ObroVik.MSO.ADXCommandBarButton
  Friend WithEvents adxHideDashboard As ObroVik.MSO.ADXCommandBarButton
  Friend WithEvents adxolMissingLink As ObroVik.MSO.ADXOlExplorerMainMenu
  Friend WithEvents AdxCommandBarPopup1 As ObroVik.MSO.ADXCommandBarPopup
  Friend WithEvents adxOPCMainMenu_Help As ObroVik.MSO.ADXCommandBarButton
  Friend WithEvents adxOPCMainMenu_CheckUpdates As ObroVik.MSO.ADXCommandBarButton
  Friend WithEvents adxOPCMainMenu_ConfigureUpdates As ObroVik.MSO.ADXCommandBarButton
  Friend WithEvents adxOPCMainMenu_LicenseInformation As ObroVik.MSO.ADXCommandBarButton
  Friend WithEvents adxOPCMainMenu_About As ObroVik.MSO.ADXCommandBarButton
  Friend WithEvents adxMissingLinkMenu_Tags As ObroVik.MSO.ADXCommandBarButton
  Friend WithEvents AdxOlFormsCollectionItem1 As ObroVik.OL.ADXOlFormsCollectionItem
  Friend WithEvents AdxOlFormsCollectionItem2 As ObroVik.OL.ADXOlFormsCollectionItem
  Friend WithEvents AdxCommandBarButton4 As ObroVik.MSO.ADXCommandBarButton
  Friend WithEvents AdxCommandBarButton5 As ObroVik.MSO.ADXCommandBarButton
  Friend WithEvents AdxOlFormsCollectionItem3 As ObroVik.OL.ADXOlFormsCollectionItem
  Friend WithEvents AdxContextMenu1 As ObroVik.MSO.ADXContextMenu
  Friend WithEvents AdxCommandBarPopup2 As ObroVik.MSO.ADXCommandBarPopup
  Friend WithEvents AdxCommandBarButton6 As ObroVik.MSO.ADXCommandBarButton
  Friend WithEvents adxPredefinedTasks As ObroVik.MSO.ADXCommandBarButton
  Friend WithEvents AdxCommandBarButton7 As ObroVik.MSO.ADXCommandBarButton
  Friend WithEvents AdxCommandBarButton8 As ObroVik.MSO.ADXCommandBarButton
  Friend WithEvents AdxCommandBarButton9 As ObroVik.MSO.ADXCommandBarButton
  Friend WithEvents AdxRibbonTab1 As ObroVik.MSO.ADXRibbonTab
  Friend WithEvents AdxRibbonGroup1 As ObroVik.MSO.ADXRibbonGroup
  Friend WithEvents ribDashboard As ObroVik.MSO.ADXRibbonButton
  Friend WithEvents ribHideDashboard As ObroVik.MSO.ADXRibbonButton
  Friend WithEvents ribAddToMissingLink As ObroVik.MSO.ADXRibbonButton
  Friend WithEvents AdxRibbonSeparator1 As ObroVik.MSO.ADXRibbonSeparator
  Friend WithEvents ribFindInMissingLink As ObroVik.MSO.ADXRibbonButton
  Friend WithEvents ribMissingLinkReports As ObroVik.MSO.ADXRibbonButton
  Friend WithEvents AdxRibbonSeparator2 As ObroVik.MSO.ADXRibbonSeparator
  Friend WithEvents ribMissingLinkHelp As ObroVik.MSO.ADXRibbonButton
  Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
  Friend WithEvents AdxRibbonSeparator3 As ObroVik.MSO.ADXRibbonSeparator
  Friend WithEvents AdxRibbonMenu1 As ObroVik.MSO.ADXRibbonMenu
  Friend WithEvents AdxRibbonMenu2 As ObroVik.MSO.ADXRibbonMenu
  Friend WithEvents AdxRibbonMenu3 As ObroVik.MSO.ADXRibbonMenu
  Friend WithEvents ribCheckForUpdates As ObroVik.MSO.ADXRibbonButton
  Friend WithEvents ribConfigureUpdates As ObroVik.MSO.ADXRibbonButton
  Friend WithEvents ribRegistrationDialog As ObroVik.MSO.ADXRibbonButton
  Friend WithEvents ribTags As ObroVik.MSO.ADXRibbonButton
  Friend WithEvents ribPredefinedTasks As ObroVik.MSO.ADXRibbonButton
  Friend WithEvents ribTimeCategories As ObroVik.MSO.ADXRibbonButton
  Friend WithEvents ribProjectStatus As ObroVik.MSO.ADXRibbonButton
  Friend WithEvents ribPackDatabase As ObroVik.MSO.ADXRibbonButton
  Friend WithEvents ribDatabaseUsers As ObroVik.MSO.ADXRibbonButton
  Friend WithEvents ribReleaseNotes As ObroVik.MSO.ADXRibbonButton
  Friend WithEvents ribHelpAbout As ObroVik.MSO.ADXRibbonButton

End Class
