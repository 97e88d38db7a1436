Partial Class AddinModule
  Inherits AddinExpress.MSO.ADXAddinModule

  'NOTE: The following procedure is required by the component designer
  'It can be modified using the component designer.
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddinModule))
    Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
    Me.AdxOutlookAppEvents = New AddinExpress.MSO.ADXOutlookAppEvents(Me.components)
    Me.AdxCommandBar1 = New AddinExpress.MSO.ADXCommandBar(Me.components)
    Me.AdxCommandBarButton2 = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.AdxCommandBarButton1 = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.AdxCommandBarButton4 = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.AdxCommandBarButton5 = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.adxPhishWhitelist = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.AdxWhitelistSendFolder = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.AdxCommandBarButton8 = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.AdxCommandBarButton6 = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.AdxCommandBarButton7 = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.AdxCommandBarButton3 = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.AdxRibbonTab1 = New AddinExpress.MSO.ADXRibbonTab(Me.components)
    Me.AdxRibbonGroup1 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
    Me.AdxRibbonButton1 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButton2 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonReCheckSingleItem = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonForwardEmailForInspection = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButtonWhiteList = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButton5 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.Rbnt_WhitelistSendFolder = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButtonShowHowItWorks = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButton4 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonButton3 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRibbonSeparator1 = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
    Me.AdxCB_Language = New AddinExpress.MSO.ADXRibbonComboBox(Me.components)
    Me.AdxEng = New AddinExpress.MSO.ADXRibbonItem(Me.components)
    Me.AdxCh = New AddinExpress.MSO.ADXRibbonItem(Me.components)
    Me.AdxFr = New AddinExpress.MSO.ADXRibbonItem(Me.components)
    Me.AdxDe = New AddinExpress.MSO.ADXRibbonItem(Me.components)
    Me.AdxIt = New AddinExpress.MSO.ADXRibbonItem(Me.components)
    Me.AdxPo = New AddinExpress.MSO.ADXRibbonItem(Me.components)
    Me.AdxSp = New AddinExpress.MSO.ADXRibbonItem(Me.components)
    Me.AdxCommandBar2 = New AddinExpress.MSO.ADXCommandBar(Me.components)
    Me.AdxMainMenu1 = New AddinExpress.MSO.ADXMainMenu(Me.components)
    Me.AdxContextMenu1 = New AddinExpress.MSO.ADXContextMenu(Me.components)
    Me.AdxCommandBarPopup1 = New AddinExpress.MSO.ADXCommandBarPopup(Me.components)
    Me.AdxCommandBarButton9 = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.AdxCommandBarButton10 = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.AdxShowHideLinks = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
    Me.AdxOlExplorerCommandBar1 = New AddinExpress.MSO.ADXOlExplorerCommandBar(Me.components)
    Me.AdxOlExplorerMainMenu1 = New AddinExpress.MSO.ADXOlExplorerMainMenu(Me.components)
    Me.AdxRibbonContextMenu2 = New AddinExpress.MSO.ADXRibbonContextMenu(Me.components)
    Me.ransomSaverMenu = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
    Me.adx_rbtn_AddToWhiteList = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.adx_rbtn_AddToPhishSaverWhiteList = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxRShowHideLinks = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.AdxCommandBar3 = New AddinExpress.MSO.ADXCommandBar(Me.components)
    Me.AdxMainMenu2 = New AddinExpress.MSO.ADXMainMenu(Me.components)
    Me.AdxContextMenu2 = New AddinExpress.MSO.ADXContextMenu(Me.components)
    Me.AdxOlExplorerCommandBar2 = New AddinExpress.MSO.ADXOlExplorerCommandBar(Me.components)
    Me.AdxOlExplorerMainMenu2 = New AddinExpress.MSO.ADXOlExplorerMainMenu(Me.components)
    Me.AdxOlInspectorCommandBar1 = New AddinExpress.MSO.ADXOlInspectorCommandBar(Me.components)
    Me.AdxOlInspectorMainMenu1 = New AddinExpress.MSO.ADXOlInspectorMainMenu(Me.components)
    '
    'ImageList1
    '
    Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
    Me.ImageList1.Images.SetKeyName(0, "Scan.jpg")
    Me.ImageList1.Images.SetKeyName(1, "ShowLog.jpg")
    Me.ImageList1.Images.SetKeyName(2, "ICON1.jpg")
    Me.ImageList1.Images.SetKeyName(3, "ICON2.jpg")
    Me.ImageList1.Images.SetKeyName(4, "ICON3.jpg")
    Me.ImageList1.Images.SetKeyName(5, "ICON4.jpg")
    Me.ImageList1.Images.SetKeyName(6, "ICON5.jpg")
    Me.ImageList1.Images.SetKeyName(7, "ICON6.jpg")
    Me.ImageList1.Images.SetKeyName(8, "if_support-px-png_63475.png")
    Me.ImageList1.Images.SetKeyName(9, "check folder.png")
    Me.ImageList1.Images.SetKeyName(10, "Forward.png")
    Me.ImageList1.Images.SetKeyName(11, "how it works.png")
    Me.ImageList1.Images.SetKeyName(12, "Log.png")
    Me.ImageList1.Images.SetKeyName(13, "options.png")
    Me.ImageList1.Images.SetKeyName(14, "recheck.png")
    Me.ImageList1.Images.SetKeyName(15, "support.png")
    Me.ImageList1.Images.SetKeyName(16, "whitelist.png")
    Me.ImageList1.Images.SetKeyName(17, "whitelist2.png")
    Me.ImageList1.Images.SetKeyName(18, "check folder2.png")
    Me.ImageList1.Images.SetKeyName(19, "13.png")
    '
    'AdxCommandBar1
    '
    Me.AdxCommandBar1.CommandBarName = "RansomSaver"
    Me.AdxCommandBar1.CommandBarTag = "f82b4097-2883-45ea-a7e4-fa122dbfac13"
    Me.AdxCommandBar1.Controls.Add(Me.AdxCommandBarButton2)
    Me.AdxCommandBar1.Controls.Add(Me.AdxCommandBarButton1)
    Me.AdxCommandBar1.Controls.Add(Me.AdxCommandBarButton4)
    Me.AdxCommandBar1.Controls.Add(Me.AdxCommandBarButton5)
    Me.AdxCommandBar1.Controls.Add(Me.adxPhishWhitelist)
    Me.AdxCommandBar1.Controls.Add(Me.AdxWhitelistSendFolder)
    Me.AdxCommandBar1.Controls.Add(Me.AdxCommandBarButton8)
    Me.AdxCommandBar1.Controls.Add(Me.AdxCommandBarButton6)
    Me.AdxCommandBar1.Controls.Add(Me.AdxCommandBarButton7)
    Me.AdxCommandBar1.Controls.Add(Me.AdxCommandBarButton3)
    Me.AdxCommandBar1.Protection = AddinExpress.MSO.ADXMsoBarProtection.msoBarNoCustomize
    Me.AdxCommandBar1.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook
    Me.AdxCommandBar1.UpdateCounter = 40
    Me.AdxCommandBar1.UseForRibbon = True
    '
    'AdxCommandBarButton2
    '
    Me.AdxCommandBarButton2.Caption = "Check Folder"
    Me.AdxCommandBarButton2.ControlTag = "c5596083-141c-48e5-b5fd-97818452c02a"
    Me.AdxCommandBarButton2.Image = 18
    Me.AdxCommandBarButton2.ImageList = Me.ImageList1
    Me.AdxCommandBarButton2.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBarButton2.Style = AddinExpress.MSO.ADXMsoButtonStyle.msoButtonIconAndCaption
    Me.AdxCommandBarButton2.UpdateCounter = 18
    '
    'AdxCommandBarButton1
    '
    Me.AdxCommandBarButton1.BeginGroup = True
    Me.AdxCommandBarButton1.Caption = "Show Log"
    Me.AdxCommandBarButton1.ControlTag = "3743eca9-4bf7-4842-9e40-d2f7021918d0"
    Me.AdxCommandBarButton1.Image = 12
    Me.AdxCommandBarButton1.ImageList = Me.ImageList1
    Me.AdxCommandBarButton1.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBarButton1.Style = AddinExpress.MSO.ADXMsoButtonStyle.msoButtonIconAndCaption
    Me.AdxCommandBarButton1.TooltipText = "Show a history of items removed by RansomSaver"
    Me.AdxCommandBarButton1.UpdateCounter = 16
    '
    'AdxCommandBarButton4
    '
    Me.AdxCommandBarButton4.BeginGroup = True
    Me.AdxCommandBarButton4.Caption = "Forward for Inspection"
    Me.AdxCommandBarButton4.ControlTag = "1ae5f525-8f61-4cf2-b7d3-0aa0da5e4298"
    Me.AdxCommandBarButton4.Image = 10
    Me.AdxCommandBarButton4.ImageList = Me.ImageList1
    Me.AdxCommandBarButton4.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBarButton4.Style = AddinExpress.MSO.ADXMsoButtonStyle.msoButtonIconAndCaption
    Me.AdxCommandBarButton4.UpdateCounter = 15
    '
    'AdxCommandBarButton5
    '
    Me.AdxCommandBarButton5.BeginGroup = True
    Me.AdxCommandBarButton5.Caption = "Whitelist"
    Me.AdxCommandBarButton5.ControlTag = "3ea59ed8-67c7-440d-a529-18d4ff3ad758"
    Me.AdxCommandBarButton5.Image = 17
    Me.AdxCommandBarButton5.ImageList = Me.ImageList1
    Me.AdxCommandBarButton5.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBarButton5.Style = AddinExpress.MSO.ADXMsoButtonStyle.msoButtonIconAndCaption
    Me.AdxCommandBarButton5.UpdateCounter = 7
    '
    'adxPhishWhitelist
    '
    Me.adxPhishWhitelist.BeginGroup = True
    Me.adxPhishWhitelist.Caption = "PhishSaver whitelist"
    Me.adxPhishWhitelist.ControlTag = "fd5e1607-9838-4d74-a993-c6f2e4c98103"
    Me.adxPhishWhitelist.Image = 17
    Me.adxPhishWhitelist.ImageList = Me.ImageList1
    Me.adxPhishWhitelist.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.adxPhishWhitelist.Style = AddinExpress.MSO.ADXMsoButtonStyle.msoButtonIconAndCaption
    Me.adxPhishWhitelist.UpdateCounter = 8
    '
    'AdxWhitelistSendFolder
    '
    Me.AdxWhitelistSendFolder.BeginGroup = True
    Me.AdxWhitelistSendFolder.Caption = "Whitelist send folder"
    Me.AdxWhitelistSendFolder.ControlTag = "86ffc86b-be22-48ed-8878-0b07277b1475"
    Me.AdxWhitelistSendFolder.Image = 19
    Me.AdxWhitelistSendFolder.ImageList = Me.ImageList1
    Me.AdxWhitelistSendFolder.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxWhitelistSendFolder.Style = AddinExpress.MSO.ADXMsoButtonStyle.msoButtonIconAndCaption
    Me.AdxWhitelistSendFolder.UpdateCounter = 9
    '
    'AdxCommandBarButton8
    '
    Me.AdxCommandBarButton8.BeginGroup = True
    Me.AdxCommandBarButton8.Caption = "Re-Check"
    Me.AdxCommandBarButton8.ControlTag = "219c72eb-329f-4853-a9da-8ae49a6bb925"
    Me.AdxCommandBarButton8.Image = 14
    Me.AdxCommandBarButton8.ImageList = Me.ImageList1
    Me.AdxCommandBarButton8.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBarButton8.Style = AddinExpress.MSO.ADXMsoButtonStyle.msoButtonIconAndCaption
    Me.AdxCommandBarButton8.UpdateCounter = 7
    '
    'AdxCommandBarButton6
    '
    Me.AdxCommandBarButton6.BeginGroup = True
    Me.AdxCommandBarButton6.Caption = "Quick Start"
    Me.AdxCommandBarButton6.ControlTag = "4bfd1092-cd60-41b8-b241-9d8df77e6dce"
    Me.AdxCommandBarButton6.Image = 11
    Me.AdxCommandBarButton6.ImageList = Me.ImageList1
    Me.AdxCommandBarButton6.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBarButton6.Style = AddinExpress.MSO.ADXMsoButtonStyle.msoButtonIconAndCaption
    Me.AdxCommandBarButton6.UpdateCounter = 7
    '
    'AdxCommandBarButton7
    '
    Me.AdxCommandBarButton7.BeginGroup = True
    Me.AdxCommandBarButton7.Caption = "Support"
    Me.AdxCommandBarButton7.ControlTag = "15b2a422-ed75-4da7-b091-a09c6977febf"
    Me.AdxCommandBarButton7.Image = 15
    Me.AdxCommandBarButton7.ImageList = Me.ImageList1
    Me.AdxCommandBarButton7.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBarButton7.Style = AddinExpress.MSO.ADXMsoButtonStyle.msoButtonIconAndCaption
    Me.AdxCommandBarButton7.UpdateCounter = 7
    '
    'AdxCommandBarButton3
    '
    Me.AdxCommandBarButton3.BeginGroup = True
    Me.AdxCommandBarButton3.Caption = "Options..."
    Me.AdxCommandBarButton3.ControlTag = "b90b75fd-0f33-481c-8dd5-f13d55e2b881"
    Me.AdxCommandBarButton3.Image = 13
    Me.AdxCommandBarButton3.ImageList = Me.ImageList1
    Me.AdxCommandBarButton3.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBarButton3.Style = AddinExpress.MSO.ADXMsoButtonStyle.msoButtonIconAndCaption
    Me.AdxCommandBarButton3.TooltipText = "Open Options form to customize RansonSaver application."
    Me.AdxCommandBarButton3.UpdateCounter = 15
    '
    'AdxRibbonTab1
    '
    Me.AdxRibbonTab1.Caption = "RansomSaver"
    Me.AdxRibbonTab1.Controls.Add(Me.AdxRibbonGroup1)
    Me.AdxRibbonTab1.Id = "adxRibbonTab_c50bfc29410444a7956ca50d1a7c88a1"
    Me.AdxRibbonTab1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonGroup1
    '
    Me.AdxRibbonGroup1.Caption = "RansomSaver"
    Me.AdxRibbonGroup1.Controls.Add(Me.AdxRibbonButton1)
    Me.AdxRibbonGroup1.Controls.Add(Me.AdxRibbonButton2)
    Me.AdxRibbonGroup1.Controls.Add(Me.AdxRibbonReCheckSingleItem)
    Me.AdxRibbonGroup1.Controls.Add(Me.AdxRibbonForwardEmailForInspection)
    Me.AdxRibbonGroup1.Controls.Add(Me.AdxRibbonButtonWhiteList)
    Me.AdxRibbonGroup1.Controls.Add(Me.AdxRibbonButton5)
    Me.AdxRibbonGroup1.Controls.Add(Me.Rbnt_WhitelistSendFolder)
    Me.AdxRibbonGroup1.Controls.Add(Me.AdxRibbonButtonShowHowItWorks)
    Me.AdxRibbonGroup1.Controls.Add(Me.AdxRibbonButton4)
    Me.AdxRibbonGroup1.Controls.Add(Me.AdxRibbonButton3)
    Me.AdxRibbonGroup1.Controls.Add(Me.AdxRibbonSeparator1)
    Me.AdxRibbonGroup1.Controls.Add(Me.AdxCB_Language)
    Me.AdxRibbonGroup1.Id = "adxRibbonGroup_d5a45e7800e744a3a8288a7ddf963705"
    Me.AdxRibbonGroup1.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonGroup1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonButton1
    '
    Me.AdxRibbonButton1.Caption = "Check Current Folder"
    Me.AdxRibbonButton1.Id = "adxRibbonButton_9ad9d5f120fe481d9fb1e2b0ca097e26"
    Me.AdxRibbonButton1.Image = 18
    Me.AdxRibbonButton1.ImageList = Me.ImageList1
    Me.AdxRibbonButton1.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton1.ScreenTip = "Check all emails of selected folder."
    Me.AdxRibbonButton1.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
    '
    'AdxRibbonButton2
    '
    Me.AdxRibbonButton2.Caption = "Show Incidents Log"
    Me.AdxRibbonButton2.Id = "adxRibbonButton_6f0485a2a4704f48a5088b7a95d9ed9f"
    Me.AdxRibbonButton2.Image = 12
    Me.AdxRibbonButton2.ImageList = Me.ImageList1
    Me.AdxRibbonButton2.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton2.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton2.ScreenTip = "Show a history of items removed by RansomSaver"
    Me.AdxRibbonButton2.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
    '
    'AdxRibbonReCheckSingleItem
    '
    Me.AdxRibbonReCheckSingleItem.Caption = "Re-Check Email"
    Me.AdxRibbonReCheckSingleItem.Id = "adxRibbonButton_f6b82e9f1ed84ab1b4d917242c437d6f"
    Me.AdxRibbonReCheckSingleItem.Image = 14
    Me.AdxRibbonReCheckSingleItem.ImageList = Me.ImageList1
    Me.AdxRibbonReCheckSingleItem.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonReCheckSingleItem.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonReCheckSingleItem.ScreenTip = "Recheck if an email contains RansomWare."
    Me.AdxRibbonReCheckSingleItem.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
    '
    'AdxRibbonForwardEmailForInspection
    '
    Me.AdxRibbonForwardEmailForInspection.Caption = "Forward for Inspection"
    Me.AdxRibbonForwardEmailForInspection.Id = "adxRibbonButton_27ae88830abf4316b9b2a2e0fe78e5f5"
    Me.AdxRibbonForwardEmailForInspection.Image = 10
    Me.AdxRibbonForwardEmailForInspection.ImageList = Me.ImageList1
    Me.AdxRibbonForwardEmailForInspection.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonForwardEmailForInspection.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonForwardEmailForInspection.ScreenTip = "Forward selected email to our support for inspection."
    Me.AdxRibbonForwardEmailForInspection.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
    '
    'AdxRibbonButtonWhiteList
    '
    Me.AdxRibbonButtonWhiteList.Caption = "Whitelist"
    Me.AdxRibbonButtonWhiteList.Id = "adxRibbonButton_1c332314d69647e09bfa0bfc4a1d6cbc"
    Me.AdxRibbonButtonWhiteList.Image = 17
    Me.AdxRibbonButtonWhiteList.ImageList = Me.ImageList1
    Me.AdxRibbonButtonWhiteList.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButtonWhiteList.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButtonWhiteList.ScreenTip = "Edit your WhiteList"
    Me.AdxRibbonButtonWhiteList.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
    '
    'AdxRibbonButton5
    '
    Me.AdxRibbonButton5.Caption = "PhishSaver Whitelist"
    Me.AdxRibbonButton5.Enabled = False
    Me.AdxRibbonButton5.Id = "adxRibbonButton_f713b109ea514da9b14f1761c60700b8"
    Me.AdxRibbonButton5.Image = 17
    Me.AdxRibbonButton5.ImageList = Me.ImageList1
    Me.AdxRibbonButton5.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton5.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton5.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
    '
    'Rbnt_WhitelistSendFolder
    '
    Me.Rbnt_WhitelistSendFolder.Caption = "Whitelist sent folder"
    Me.Rbnt_WhitelistSendFolder.Id = "adxRibbonButton_a2e3931bee604a41a7a5cf7bc00bf26f"
    Me.Rbnt_WhitelistSendFolder.Image = 19
    Me.Rbnt_WhitelistSendFolder.ImageList = Me.ImageList1
    Me.Rbnt_WhitelistSendFolder.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.Rbnt_WhitelistSendFolder.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
    Me.Rbnt_WhitelistSendFolder.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
    '
    'AdxRibbonButtonShowHowItWorks
    '
    Me.AdxRibbonButtonShowHowItWorks.Caption = "Show me How it Works"
    Me.AdxRibbonButtonShowHowItWorks.Id = "adxRibbonButton_e9a6a2ee66a14c74973d768031642397"
    Me.AdxRibbonButtonShowHowItWorks.Image = 11
    Me.AdxRibbonButtonShowHowItWorks.ImageList = Me.ImageList1
    Me.AdxRibbonButtonShowHowItWorks.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButtonShowHowItWorks.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButtonShowHowItWorks.ScreenTip = "Open our QuickStart web page"
    Me.AdxRibbonButtonShowHowItWorks.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
    '
    'AdxRibbonButton4
    '
    Me.AdxRibbonButton4.Caption = "Request Support"
    Me.AdxRibbonButton4.Id = "adxRibbonButton_c794937d849748d0a12d58d7621b0965"
    Me.AdxRibbonButton4.Image = 15
    Me.AdxRibbonButton4.ImageList = Me.ImageList1
    Me.AdxRibbonButton4.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton4.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton4.ScreenTip = "Let us help you. Fill in the support form."
    Me.AdxRibbonButton4.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
    '
    'AdxRibbonButton3
    '
    Me.AdxRibbonButton3.Caption = "Options..."
    Me.AdxRibbonButton3.Id = "adxRibbonButton_f8af7612c6d945c4acf7826312deaf0b"
    Me.AdxRibbonButton3.Image = 13
    Me.AdxRibbonButton3.ImageList = Me.ImageList1
    Me.AdxRibbonButton3.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonButton3.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
    Me.AdxRibbonButton3.ScreenTip = "RansonSaver application options"
    Me.AdxRibbonButton3.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
    '
    'AdxRibbonSeparator1
    '
    Me.AdxRibbonSeparator1.Id = "adxRibbonSeparator_496b97fd20624a988d5cd60bf6ce43df"
    Me.AdxRibbonSeparator1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
    '
    'AdxCB_Language
    '
    Me.AdxCB_Language.Caption = "Language"
    Me.AdxCB_Language.Id = "adxRibbonComboBox_d53f17ba44f64ed383f1388a88cedc7c"
    Me.AdxCB_Language.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCB_Language.Items.Add(Me.AdxEng)
    Me.AdxCB_Language.Items.Add(Me.AdxCh)
    Me.AdxCB_Language.Items.Add(Me.AdxFr)
    Me.AdxCB_Language.Items.Add(Me.AdxDe)
    Me.AdxCB_Language.Items.Add(Me.AdxIt)
    Me.AdxCB_Language.Items.Add(Me.AdxPo)
    Me.AdxCB_Language.Items.Add(Me.AdxSp)
    Me.AdxCB_Language.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
    '
    'AdxEng
    '
    Me.AdxEng.Caption = "English"
    Me.AdxEng.Id = "adxRibbonItem_93ea48a8bbce4b1bade6eec46206565a"
    Me.AdxEng.ImageTransparentColor = System.Drawing.Color.Transparent
    '
    'AdxCh
    '
    Me.AdxCh.Caption = "Chinese"
    Me.AdxCh.Id = "adxRibbonItem_ce9bc505a8ef413599bd94942c6ce84b"
    Me.AdxCh.ImageTransparentColor = System.Drawing.Color.Transparent
    '
    'AdxFr
    '
    Me.AdxFr.Caption = "French"
    Me.AdxFr.Id = "adxRibbonItem_3c06221453ff49ed848485a91339e992"
    Me.AdxFr.ImageTransparentColor = System.Drawing.Color.Transparent
    '
    'AdxDe
    '
    Me.AdxDe.Caption = "German"
    Me.AdxDe.Id = "adxRibbonItem_6ef77dedb4b14f199037476317ef99c5"
    Me.AdxDe.ImageTransparentColor = System.Drawing.Color.Transparent
    '
    'AdxIt
    '
    Me.AdxIt.Caption = "Italian"
    Me.AdxIt.Id = "adxRibbonItem_6eccecd462954c43b78d3c68c893a91d"
    Me.AdxIt.ImageTransparentColor = System.Drawing.Color.Transparent
    '
    'AdxPo
    '
    Me.AdxPo.Caption = "Portuguese"
    Me.AdxPo.Id = "adxRibbonItem_438ed3b138584a4490c3b973049911a7"
    Me.AdxPo.ImageTransparentColor = System.Drawing.Color.Transparent
    '
    'AdxSp
    '
    Me.AdxSp.Caption = "Spanish"
    Me.AdxSp.Id = "adxRibbonItem_7629a1eef94b4924b66058f46e2249ee"
    Me.AdxSp.ImageTransparentColor = System.Drawing.Color.Transparent
    '
    'AdxCommandBar2
    '
    Me.AdxCommandBar2.CommandBarName = "AdxCommandBar2"
    Me.AdxCommandBar2.CommandBarTag = "efce9ac2-9667-4828-aee1-0aedb287ea05"
    Me.AdxCommandBar2.UpdateCounter = 3
    '
    'AdxMainMenu1
    '
    Me.AdxMainMenu1.CommandBarTag = "5bc99518-31ce-4179-87b9-febbce507119"
    Me.AdxMainMenu1.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaNone
    Me.AdxMainMenu1.UpdateCounter = 2
    '
    'AdxContextMenu1
    '
    Me.AdxContextMenu1.CommandBarName = "Context Menu"
    Me.AdxContextMenu1.CommandBarTag = "7b6d38dc-3773-48a1-8f48-94f7468f6281"
    Me.AdxContextMenu1.Controls.Add(Me.AdxCommandBarPopup1)
    Me.AdxContextMenu1.SupportedApp = AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook
    Me.AdxContextMenu1.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook
    Me.AdxContextMenu1.Temporary = True
    Me.AdxContextMenu1.UpdateCounter = 6
    '
    'AdxCommandBarPopup1
    '
    Me.AdxCommandBarPopup1.BeginGroup = True
    Me.AdxCommandBarPopup1.Caption = "RansomSaver"
    Me.AdxCommandBarPopup1.Controls.Add(Me.AdxCommandBarButton9)
    Me.AdxCommandBarPopup1.Controls.Add(Me.AdxCommandBarButton10)
    Me.AdxCommandBarPopup1.Controls.Add(Me.AdxShowHideLinks)
    Me.AdxCommandBarPopup1.ControlTag = "99654d32-a54f-455e-997e-2cf027fb39d0"
    Me.AdxCommandBarPopup1.Temporary = True
    Me.AdxCommandBarPopup1.UpdateCounter = 2
    '
    'AdxCommandBarButton9
    '
    Me.AdxCommandBarButton9.Caption = "Add sender's email to Whitelist"
    Me.AdxCommandBarButton9.ControlTag = "c33266e6-22f1-46f5-aa07-8dbea052e934"
    Me.AdxCommandBarButton9.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBarButton9.Temporary = True
    Me.AdxCommandBarButton9.UpdateCounter = 5
    '
    'AdxCommandBarButton10
    '
    Me.AdxCommandBarButton10.Caption = "Add sender's domain to PhishSaver whitelist"
    Me.AdxCommandBarButton10.ControlTag = "53d5b5ad-3028-4946-80c5-b54ac0236f26"
    Me.AdxCommandBarButton10.Enabled = False
    Me.AdxCommandBarButton10.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxCommandBarButton10.Temporary = True
    Me.AdxCommandBarButton10.UpdateCounter = 7
    '
    'AdxShowHideLinks
    '
    Me.AdxShowHideLinks.Caption = "Show/Hide links"
    Me.AdxShowHideLinks.ControlTag = "28871c99-29b4-4f8a-b77c-9edaeda1c0a5"
    Me.AdxShowHideLinks.Enabled = False
    Me.AdxShowHideLinks.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxShowHideLinks.Temporary = True
    Me.AdxShowHideLinks.UpdateCounter = 5
    '
    'AdxOlExplorerCommandBar1
    '
    Me.AdxOlExplorerCommandBar1.CommandBarName = "AdxOlExplorerCommandBar1"
    Me.AdxOlExplorerCommandBar1.CommandBarTag = "514e5638-15fd-4893-a9ff-c64d917589db"
    Me.AdxOlExplorerCommandBar1.Temporary = True
    Me.AdxOlExplorerCommandBar1.UpdateCounter = 4
    '
    'AdxOlExplorerMainMenu1
    '
    Me.AdxOlExplorerMainMenu1.CommandBarName = "Menu Bar"
    Me.AdxOlExplorerMainMenu1.CommandBarTag = "d3efcd41-9252-4342-ab62-31887848c0cd"
    Me.AdxOlExplorerMainMenu1.Temporary = True
    Me.AdxOlExplorerMainMenu1.UpdateCounter = 3
    Me.AdxOlExplorerMainMenu1.UseForRibbon = True
    '
    'AdxRibbonContextMenu2
    '
    Me.AdxRibbonContextMenu2.ContextMenuNames.AddRange(New String() {"Outlook.Explorer.ContextMenuMailItem", "Outlook.Explorer.ContextMenuMultipleItems"})
    Me.AdxRibbonContextMenu2.Controls.Add(Me.ransomSaverMenu)
    Me.AdxRibbonContextMenu2.Ribbons = CType(16777219, AddinExpress.MSO.ADXRibbons)
    '
    'ransomSaverMenu
    '
    Me.ransomSaverMenu.Caption = "RansomSaver"
    Me.ransomSaverMenu.Controls.Add(Me.adx_rbtn_AddToWhiteList)
    Me.ransomSaverMenu.Controls.Add(Me.adx_rbtn_AddToPhishSaverWhiteList)
    Me.ransomSaverMenu.Controls.Add(Me.AdxRShowHideLinks)
    Me.ransomSaverMenu.Id = "adxRibbonMenu_e06e427576834eb387e1aaa5cc348146"
    Me.ransomSaverMenu.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.ransomSaverMenu.Ribbons = CType(16777219, AddinExpress.MSO.ADXRibbons)
    '
    'adx_rbtn_AddToWhiteList
    '
    Me.adx_rbtn_AddToWhiteList.Caption = "Add sender's email to Whitelist"
    Me.adx_rbtn_AddToWhiteList.Id = "adxRibbonButton_939d6e203fa54a49983b9564c07a4775"
    Me.adx_rbtn_AddToWhiteList.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.adx_rbtn_AddToWhiteList.Ribbons = CType(16777219, AddinExpress.MSO.ADXRibbons)
    '
    'adx_rbtn_AddToPhishSaverWhiteList
    '
    Me.adx_rbtn_AddToPhishSaverWhiteList.Caption = "Add sender's domain to PhishSaver whitelist"
    Me.adx_rbtn_AddToPhishSaverWhiteList.Enabled = False
    Me.adx_rbtn_AddToPhishSaverWhiteList.Id = "adxRibbonButton_e9ba71ce3986433785ba56c9b6b1c212"
    Me.adx_rbtn_AddToPhishSaverWhiteList.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.adx_rbtn_AddToPhishSaverWhiteList.Ribbons = CType(16777219, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRShowHideLinks
    '
    Me.AdxRShowHideLinks.Caption = "Show/Hide links"
    Me.AdxRShowHideLinks.Enabled = False
    Me.AdxRShowHideLinks.Id = "adxRibbonButton_53a39954c77f451c8bf1bc6e0f79ad5a"
    Me.AdxRShowHideLinks.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRShowHideLinks.Ribbons = CType(16777219, AddinExpress.MSO.ADXRibbons)
    '
    'AdxCommandBar3
    '
    Me.AdxCommandBar3.CommandBarName = "AdxCommandBar3"
    Me.AdxCommandBar3.CommandBarTag = "42347b1b-437a-4660-9ec1-af2dae255d0c"
    Me.AdxCommandBar3.UpdateCounter = 3
    '
    'AdxMainMenu2
    '
    Me.AdxMainMenu2.CommandBarTag = "08aa211b-8157-4613-9c3d-861a9e028698"
    Me.AdxMainMenu2.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaNone
    Me.AdxMainMenu2.UpdateCounter = 2
    '
    'AdxContextMenu2
    '
    Me.AdxContextMenu2.CommandBarTag = "401ae04b-8160-4325-a18b-83b24bd88608"
    Me.AdxContextMenu2.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaNone
    Me.AdxContextMenu2.Temporary = True
    Me.AdxContextMenu2.UpdateCounter = 3
    '
    'AdxOlExplorerCommandBar2
    '
    Me.AdxOlExplorerCommandBar2.CommandBarName = "AdxOlExplorerCommandBar2"
    Me.AdxOlExplorerCommandBar2.CommandBarTag = "b18ef8b9-c5cb-4961-9862-f72409634dd5"
    Me.AdxOlExplorerCommandBar2.Temporary = True
    Me.AdxOlExplorerCommandBar2.UpdateCounter = 4
    '
    'AdxOlExplorerMainMenu2
    '
    Me.AdxOlExplorerMainMenu2.CommandBarName = "Menu Bar"
    Me.AdxOlExplorerMainMenu2.CommandBarTag = "b5fea767-df1e-4c5f-86a0-85a234e97b69"
    Me.AdxOlExplorerMainMenu2.Temporary = True
    Me.AdxOlExplorerMainMenu2.UpdateCounter = 3
    Me.AdxOlExplorerMainMenu2.UseForRibbon = True
    '
    'AdxOlInspectorCommandBar1
    '
    Me.AdxOlInspectorCommandBar1.CommandBarName = "AdxOlInspectorCommandBar1"
    Me.AdxOlInspectorCommandBar1.CommandBarTag = "43cbb7cd-2918-43fb-b486-c1765e4d16bd"
    Me.AdxOlInspectorCommandBar1.Temporary = True
    Me.AdxOlInspectorCommandBar1.UpdateCounter = 4
    '
    'AdxOlInspectorMainMenu1
    '
    Me.AdxOlInspectorMainMenu1.CommandBarName = "Menu Bar"
    Me.AdxOlInspectorMainMenu1.CommandBarTag = "d1aea394-7b98-44f5-b520-a25c6d31f970"
    Me.AdxOlInspectorMainMenu1.Temporary = True
    Me.AdxOlInspectorMainMenu1.UpdateCounter = 5
    '
    'AddinModule
    '
    Me.AddinName = "RansomSaver"
    Me.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook

  End Sub

End Class
