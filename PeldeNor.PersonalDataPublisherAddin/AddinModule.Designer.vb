Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddinModule))
        Me.DPOSExplorerMail = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.DPOSExplorerMailGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.dnAdminSettingsM = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdAdminConfigureListsForFolderM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminConfigureCommonListsM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAutomationM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminConfigureSettingsM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.sepMail1 = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
        Me.cmdUpdateM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdDeleteM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdUntagM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdOpenInSharePointM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnPublishToM = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.il32 = New System.Windows.Forms.ImageList(Me.components)
        Me.dnPublishToFolderM = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.dnViewsM = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.dnHelpPopupM = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdHelpTopicsM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdRegisterM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdVideoTourM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdProductPageM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdCheckUpdateM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAboutM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.DPOSExplorerCalendar = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.DPOSExplorerCalendarGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.dnAdminSettingsA = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdAdminConfigureListsForFolderA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminConfigureCommonListsA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAutomationA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminConfigureSettingsA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.sepCal1 = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
        Me.cmdUpdateA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdDeleteA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdUntagA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdOpenInSharePointA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnPublishToA = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.dnPublishToFolderA = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.dnViewsA = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.dnHelpPopupA = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdHelpTopicsA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdRegisterA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdVideoTourA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdProductPageA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdCheckUpdateA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAboutA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.DPOSExplorerCalendarTable = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.DPOSExplorerCalendarTableGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.dnAdminSettingsAT = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdAdminConfigureListsForFolderAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminConfigureCommonListsAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAutomationAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminConfigureSettingsAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.sepCalTable1 = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
        Me.cmdUpdateAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdDeleteAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdUntagAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdOpenInSharePointAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnPublishToAT = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.dnPublishToFolderAT = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.dnViewsAT = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.dnHelpPopupAT = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdHelpTopicsAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdRegisterAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdVideoTourAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdProductPageAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdCheckUpdateAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAboutAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.DPOSExplorerTask = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.DPOSExplorerTaskGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.dnAdminSettingsT = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdAdminConfigureListsForFolderT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminConfigureCommonListsT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAutomationT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminConfigureSettingsT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.sepTask1 = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
        Me.cmdUpdateT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdDeleteT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdUntagT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdOpenInSharePointT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnPublishToT = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.dnPublishToFolderT = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.dnViewsT = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.dnHelpPopupT = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdHelpTopicsT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdRegisterT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdVideoTourT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdProductPageT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdCheckUpdateT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAboutT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.DPOSExplorerContact = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.DPOSExplorerContactGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.dnAdminSettingsK = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdAdminConfigureListsForFolderK = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminConfigureCommonListsK = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAutomationK = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminConfigureSettingsK = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.sepContact1 = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
        Me.cmdUpdateK = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdDeleteK = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdUntagK = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdOpenInSharePointK = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnPublishToK = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.dnPublishToFolderK = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.dnViewsK = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.dnHelpPopupK = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdHelpTopicsK = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdRegisterK = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdVideoTourK = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdProductPageK = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdCheckUpdateK = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAboutK = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.DPOSExplorerC = New AddinExpress.MSO.ADXOlExplorerCommandBar(Me.components)
        Me.cmdTitle = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.dnAdminSettings = New AddinExpress.MSO.ADXCommandBarPopup(Me.components)
        Me.cmdAdminConfigureListsForFolder = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdAdminConfigureCommonLists = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdAutomation = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdAdminConfigureSettings = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdUpdate = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdDelete = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdUntag = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdOpenInSharePoint = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.dnPublishTo = New AddinExpress.MSO.ADXCommandBarPopup(Me.components)
        Me.dnPublishToFolder = New AddinExpress.MSO.ADXCommandBarPopup(Me.components)
        Me.dnViews = New AddinExpress.MSO.ADXCommandBarPopup(Me.components)
        Me.dnHelpPopup = New AddinExpress.MSO.ADXCommandBarPopup(Me.components)
        Me.cmdHelpTopics = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdRegister = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdVideoTour = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdProductPage = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdAbout = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.DPOSInspectorC = New AddinExpress.MSO.ADXOlInspectorCommandBar(Me.components)
        Me.cmdTitleI = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdUpdateIC = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdDeleteIC = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdUntagIC = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdOpenInSharePointIC = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.dnPublishToIC = New AddinExpress.MSO.ADXCommandBarPopup(Me.components)
        Me.cmdHelpIC = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.DPOSInspector = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.DPOSInspectorGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.cmdUpdateI = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdDeleteI = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdUntagI = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdOpenInSharePointI = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnPublishToI = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdHelpI = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.adxOutlookEvents = New AddinExpress.MSO.ADXOutlookAppEvents(Me.components)
        Me.DPOSExplorerJournal = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.DPOSExplorerJournalGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.dnAdminSettingsJ = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdAdminConfigureListsForFolderJ = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminConfigureCommonListsJ = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAutomationJ = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminConfigureSettingsJ = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.sepJournal1 = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
        Me.cmdUpdateJ = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdDeleteJ = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdUntagJ = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdOpenInSharePointJ = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnPublishToJ = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.dnPublishToFolderJ = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.dnViewsJ = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.dnHelpPopupJ = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdHelpTopicsJ = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdRegisterJ = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdVideoTourJ = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdProductPageJ = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdCheckUpdateJ = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAboutJ = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.DPOSExplorerCalendarContext = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.DPOSExplorerCalendarContextGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.dnAdminSettingsCC = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdAdminConfigureListsForFolderCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminConfigureCommonListsCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAutomationCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminConfigureSettingsCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.sepCalCC1 = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
        Me.cmdUpdateCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdDeleteCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdUntagCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdOpenInSharePointCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnPublishToCC = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.dnPublishToFolderCC = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.dnViewsCC = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.dnHelpPopupCC = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdHelpTopicsCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdRegisterCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdVideoTourCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdProductPageCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAboutCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        '
        'DPOSExplorerMail
        '
        Me.DPOSExplorerMail.Caption = "Personal DataPublisher"
        Me.DPOSExplorerMail.Controls.Add(Me.DPOSExplorerMailGroup)
        Me.DPOSExplorerMail.Id = "adxRibbonTab_754d9b9503ea44989c08d6e1ed7e556a"
        Me.DPOSExplorerMail.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'DPOSExplorerMailGroup
        '
        Me.DPOSExplorerMailGroup.Caption = "Personal DataPublisher"
        Me.DPOSExplorerMailGroup.Controls.Add(Me.dnAdminSettingsM)
        Me.DPOSExplorerMailGroup.Controls.Add(Me.sepMail1)
        Me.DPOSExplorerMailGroup.Controls.Add(Me.cmdUpdateM)
        Me.DPOSExplorerMailGroup.Controls.Add(Me.cmdDeleteM)
        Me.DPOSExplorerMailGroup.Controls.Add(Me.cmdUntagM)
        Me.DPOSExplorerMailGroup.Controls.Add(Me.cmdOpenInSharePointM)
        Me.DPOSExplorerMailGroup.Controls.Add(Me.dnPublishToM)
        Me.DPOSExplorerMailGroup.Controls.Add(Me.dnPublishToFolderM)
        Me.DPOSExplorerMailGroup.Controls.Add(Me.dnViewsM)
        Me.DPOSExplorerMailGroup.Controls.Add(Me.dnHelpPopupM)
        Me.DPOSExplorerMailGroup.Id = "adxRibbonGroup_1099521587924ebb87a161af4e870f44"
        Me.DPOSExplorerMailGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.DPOSExplorerMailGroup.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'dnAdminSettingsM
        '
        Me.dnAdminSettingsM.Caption = "Settings..."
        Me.dnAdminSettingsM.Controls.Add(Me.cmdAdminConfigureListsForFolderM)
        Me.dnAdminSettingsM.Controls.Add(Me.cmdAdminConfigureCommonListsM)
        Me.dnAdminSettingsM.Controls.Add(Me.cmdAutomationM)
        Me.dnAdminSettingsM.Controls.Add(Me.cmdAdminConfigureSettingsM)
        Me.dnAdminSettingsM.Id = "adxRibbonMenu_feb1c6a9a46648afad6c24d3c3730aa1"
        Me.dnAdminSettingsM.ImageMso = "SiteCollectionAdmins"
        Me.dnAdminSettingsM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnAdminSettingsM.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnAdminSettingsM.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdAdminConfigureListsForFolderM
        '
        Me.cmdAdminConfigureListsForFolderM.Caption = "Configure SharePoint Lists for this folder"
        Me.cmdAdminConfigureListsForFolderM.Id = "adxRibbonButton_62aacadc28874ab49d79dcc07710ea25"
        Me.cmdAdminConfigureListsForFolderM.ImageMso = "SubmitOptions"
        Me.cmdAdminConfigureListsForFolderM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureListsForFolderM.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminConfigureCommonListsM
        '
        Me.cmdAdminConfigureCommonListsM.Caption = "Configure Common SharePoint Lists"
        Me.cmdAdminConfigureCommonListsM.Id = "adxRibbonButton_85091d430721450d9368f0517d20acef"
        Me.cmdAdminConfigureCommonListsM.ImageMso = "SubmitOptions"
        Me.cmdAdminConfigureCommonListsM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureCommonListsM.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAutomationM
        '
        Me.cmdAutomationM.Caption = "Automatic Publishing..."
        Me.cmdAutomationM.Id = "adxRibbonButton_8abd6b9252824a5e8b5ab307ab448931"
        Me.cmdAutomationM.ImageMso = "AdministrationHome"
        Me.cmdAutomationM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAutomationM.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminConfigureSettingsM
        '
        Me.cmdAdminConfigureSettingsM.Caption = "Preferences"
        Me.cmdAdminConfigureSettingsM.Id = "adxRibbonButton_eae7137acbff430e8d9367984edf1618"
        Me.cmdAdminConfigureSettingsM.ImageMso = "ComAddInsDialog"
        Me.cmdAdminConfigureSettingsM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureSettingsM.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'sepMail1
        '
        Me.sepMail1.Id = "adxRibbonSeparator_7d0cc61edd6844d2ad8581b87ff73ad8"
        Me.sepMail1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUpdateM
        '
        Me.cmdUpdateM.Caption = "Update"
        Me.cmdUpdateM.Id = "adxRibbonButton_551559c19ce24bb59f6cb90dd1d22ac6"
        Me.cmdUpdateM.ImageMso = "ReviewAcceptChange"
        Me.cmdUpdateM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUpdateM.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdDeleteM
        '
        Me.cmdDeleteM.Caption = "Delete"
        Me.cmdDeleteM.Id = "adxRibbonButton_2f2f6fcbb9ca4ec1843cc2560a99e3cb"
        Me.cmdDeleteM.ImageMso = "ReviewRejectChange"
        Me.cmdDeleteM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdDeleteM.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUntagM
        '
        Me.cmdUntagM.Caption = "Untag"
        Me.cmdUntagM.Id = "adxRibbonButton_af410013205848bfba94ce6c3e37c164"
        Me.cmdUntagM.ImageMso = "PageNumbersRemove"
        Me.cmdUntagM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagM.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdOpenInSharePointM
        '
        Me.cmdOpenInSharePointM.Caption = "Open"
        Me.cmdOpenInSharePointM.Id = "adxRibbonButton_66102a75d67e4a42b9dd04bd68490799"
        Me.cmdOpenInSharePointM.ImageMso = "WebPagePreview"
        Me.cmdOpenInSharePointM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenInSharePointM.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdOpenInSharePointM.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnPublishToM
        '
        Me.dnPublishToM.Caption = "Publish To..."
        Me.dnPublishToM.Dynamic = True
        Me.dnPublishToM.Id = "adxRibbonMenu_3add8bb8e9824df7b898151ad637dead"
        Me.dnPublishToM.Image = 0
        Me.dnPublishToM.ImageList = Me.il32
        Me.dnPublishToM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToM.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnPublishToM.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'il32
        '
        Me.il32.ImageStream = CType(resources.GetObject("il32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il32.TransparentColor = System.Drawing.Color.Transparent
        Me.il32.Images.SetKeyName(0, "mail")
        Me.il32.Images.SetKeyName(1, "appointment")
        Me.il32.Images.SetKeyName(2, "task")
        Me.il32.Images.SetKeyName(3, "journal")
        Me.il32.Images.SetKeyName(4, "contact")
        '
        'dnPublishToFolderM
        '
        Me.dnPublishToFolderM.Caption = "Publish Folder To..."
        Me.dnPublishToFolderM.Dynamic = True
        Me.dnPublishToFolderM.Id = "adxRibbonMenu_4f1040d3103b43669bb281247c382803"
        Me.dnPublishToFolderM.ImageMso = "MenuPublish"
        Me.dnPublishToFolderM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToFolderM.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnPublishToFolderM.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnViewsM
        '
        Me.dnViewsM.Caption = "Current View"
        Me.dnViewsM.Dynamic = True
        Me.dnViewsM.Id = "adxRibbonMenu_ea22fc7fba844b9280521dda91205025"
        Me.dnViewsM.ImageMso = "WatchWindow"
        Me.dnViewsM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnViewsM.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnViewsM.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnHelpPopupM
        '
        Me.dnHelpPopupM.Caption = "Help"
        Me.dnHelpPopupM.Controls.Add(Me.cmdHelpTopicsM)
        Me.dnHelpPopupM.Controls.Add(Me.cmdRegisterM)
        Me.dnHelpPopupM.Controls.Add(Me.cmdVideoTourM)
        Me.dnHelpPopupM.Controls.Add(Me.cmdProductPageM)
        Me.dnHelpPopupM.Controls.Add(Me.cmdCheckUpdateM)
        Me.dnHelpPopupM.Controls.Add(Me.cmdAboutM)
        Me.dnHelpPopupM.Id = "adxRibbonMenu_9d0c98cb36434494beff993b44bfb8df"
        Me.dnHelpPopupM.ImageMso = "Help"
        Me.dnHelpPopupM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnHelpPopupM.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnHelpPopupM.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdHelpTopicsM
        '
        Me.cmdHelpTopicsM.Caption = "Help Topics"
        Me.cmdHelpTopicsM.Id = "adxRibbonButton_9e975a47369045af97c8415bdbcf4837"
        Me.cmdHelpTopicsM.ImageMso = "Help"
        Me.cmdHelpTopicsM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopicsM.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdRegisterM
        '
        Me.cmdRegisterM.Caption = "License Information"
        Me.cmdRegisterM.Id = "adxRibbonButton_425d4f8e03694f489de9079cfda124a4"
        Me.cmdRegisterM.ImageMso = "NeedPassword"
        Me.cmdRegisterM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdRegisterM.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdVideoTourM
        '
        Me.cmdVideoTourM.Caption = "Video Tour"
        Me.cmdVideoTourM.Id = "adxRibbonButton_f9246426d21746f6bc5017aaf7f66f22"
        Me.cmdVideoTourM.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTourM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTourM.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdProductPageM
        '
        Me.cmdProductPageM.Caption = "Home Page"
        Me.cmdProductPageM.Id = "adxRibbonButton_0a60cf06bbec4b6f8df5e01a72ce1f8c"
        Me.cmdProductPageM.ImageMso = "HyperlinkInsert"
        Me.cmdProductPageM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdProductPageM.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdCheckUpdateM
        '
        Me.cmdCheckUpdateM.Caption = "Check Updates"
        Me.cmdCheckUpdateM.Id = "adxRibbonButton_d57a9dd03b2544f296ff2e1f92df577c"
        Me.cmdCheckUpdateM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdateM.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAboutM
        '
        Me.cmdAboutM.Caption = "About"
        Me.cmdAboutM.Id = "adxRibbonButton_bf4c195e136b45f1b3dcea14bb59a601"
        Me.cmdAboutM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAboutM.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'DPOSExplorerCalendar
        '
        Me.DPOSExplorerCalendar.Caption = "Personal DataPublisher"
        Me.DPOSExplorerCalendar.Controls.Add(Me.DPOSExplorerCalendarGroup)
        Me.DPOSExplorerCalendar.Id = "adxRibbonTab_6bb102163a314927920fd19174ee5aef"
        Me.DPOSExplorerCalendar.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'DPOSExplorerCalendarGroup
        '
        Me.DPOSExplorerCalendarGroup.Caption = "Personal DataPublisher"
        Me.DPOSExplorerCalendarGroup.Controls.Add(Me.dnAdminSettingsA)
        Me.DPOSExplorerCalendarGroup.Controls.Add(Me.sepCal1)
        Me.DPOSExplorerCalendarGroup.Controls.Add(Me.cmdUpdateA)
        Me.DPOSExplorerCalendarGroup.Controls.Add(Me.cmdDeleteA)
        Me.DPOSExplorerCalendarGroup.Controls.Add(Me.cmdUntagA)
        Me.DPOSExplorerCalendarGroup.Controls.Add(Me.cmdOpenInSharePointA)
        Me.DPOSExplorerCalendarGroup.Controls.Add(Me.dnPublishToA)
        Me.DPOSExplorerCalendarGroup.Controls.Add(Me.dnPublishToFolderA)
        Me.DPOSExplorerCalendarGroup.Controls.Add(Me.dnViewsA)
        Me.DPOSExplorerCalendarGroup.Controls.Add(Me.dnHelpPopupA)
        Me.DPOSExplorerCalendarGroup.Id = "adxRibbonGroup_92792de4b64544b991d883521e5493aa"
        Me.DPOSExplorerCalendarGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.DPOSExplorerCalendarGroup.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'dnAdminSettingsA
        '
        Me.dnAdminSettingsA.Caption = "Settings..."
        Me.dnAdminSettingsA.Controls.Add(Me.cmdAdminConfigureListsForFolderA)
        Me.dnAdminSettingsA.Controls.Add(Me.cmdAdminConfigureCommonListsA)
        Me.dnAdminSettingsA.Controls.Add(Me.cmdAutomationA)
        Me.dnAdminSettingsA.Controls.Add(Me.cmdAdminConfigureSettingsA)
        Me.dnAdminSettingsA.Id = "adxRibbonMenu_d5bf5cdb57df4fb49081e82bbd3e02a7"
        Me.dnAdminSettingsA.ImageMso = "SiteCollectionAdmins"
        Me.dnAdminSettingsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnAdminSettingsA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnAdminSettingsA.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdAdminConfigureListsForFolderA
        '
        Me.cmdAdminConfigureListsForFolderA.Caption = "Configure SharePoint Lists for this folder"
        Me.cmdAdminConfigureListsForFolderA.Id = "adxRibbonButton_e87a975704794905aee90227eadbf35b"
        Me.cmdAdminConfigureListsForFolderA.ImageMso = "SubmitOptions"
        Me.cmdAdminConfigureListsForFolderA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureListsForFolderA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminConfigureCommonListsA
        '
        Me.cmdAdminConfigureCommonListsA.Caption = "Configure Common SharePoint Lists"
        Me.cmdAdminConfigureCommonListsA.Id = "adxRibbonButton_14f95788ef9a42b49d7c1de6abf106a1"
        Me.cmdAdminConfigureCommonListsA.ImageMso = "SubmitOptions"
        Me.cmdAdminConfigureCommonListsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureCommonListsA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAutomationA
        '
        Me.cmdAutomationA.Caption = "Automatic Publishing..."
        Me.cmdAutomationA.Id = "adxRibbonButton_ea084f7eb3ba492a9ae16fdbb69fec0b"
        Me.cmdAutomationA.ImageMso = "AdministrationHome"
        Me.cmdAutomationA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAutomationA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminConfigureSettingsA
        '
        Me.cmdAdminConfigureSettingsA.Caption = "Preferences"
        Me.cmdAdminConfigureSettingsA.Id = "adxRibbonButton_b211076658ee4c349c5f5d7f47a76762"
        Me.cmdAdminConfigureSettingsA.ImageMso = "ComAddInsDialog"
        Me.cmdAdminConfigureSettingsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureSettingsA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'sepCal1
        '
        Me.sepCal1.Id = "adxRibbonSeparator_4b12220393f946518da3a4be5809e7fc"
        Me.sepCal1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUpdateA
        '
        Me.cmdUpdateA.Caption = "Update"
        Me.cmdUpdateA.Id = "adxRibbonButton_7908da1468584b99bbc146ed3ed6d626"
        Me.cmdUpdateA.ImageMso = "ReviewAcceptChange"
        Me.cmdUpdateA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUpdateA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdDeleteA
        '
        Me.cmdDeleteA.Caption = "Delete"
        Me.cmdDeleteA.Id = "adxRibbonButton_bfc138708b054b359cae4fa5c31257df"
        Me.cmdDeleteA.ImageMso = "ReviewRejectChange"
        Me.cmdDeleteA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdDeleteA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUntagA
        '
        Me.cmdUntagA.Caption = "Untag"
        Me.cmdUntagA.Id = "adxRibbonButton_a7c70506540345d5b8c99bbf7d8fb9bc"
        Me.cmdUntagA.ImageMso = "PageNumbersRemove"
        Me.cmdUntagA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdOpenInSharePointA
        '
        Me.cmdOpenInSharePointA.Caption = "Open"
        Me.cmdOpenInSharePointA.Id = "adxRibbonButton_ea4393d00440483caa87bece044686aa"
        Me.cmdOpenInSharePointA.ImageMso = "WebPagePreview"
        Me.cmdOpenInSharePointA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenInSharePointA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdOpenInSharePointA.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnPublishToA
        '
        Me.dnPublishToA.Caption = "Publish To..."
        Me.dnPublishToA.Dynamic = True
        Me.dnPublishToA.Id = "adxRibbonMenu_88167c8494544848907732b521a83274"
        Me.dnPublishToA.Image = 1
        Me.dnPublishToA.ImageList = Me.il32
        Me.dnPublishToA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnPublishToA.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnPublishToFolderA
        '
        Me.dnPublishToFolderA.Caption = "Publish Folder To..."
        Me.dnPublishToFolderA.Dynamic = True
        Me.dnPublishToFolderA.Id = "adxRibbonMenu_de7e410cca5d44cea9ff08e9952bc1bd"
        Me.dnPublishToFolderA.ImageMso = "MenuPublish"
        Me.dnPublishToFolderA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToFolderA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnPublishToFolderA.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnViewsA
        '
        Me.dnViewsA.Caption = "Current View"
        Me.dnViewsA.Dynamic = True
        Me.dnViewsA.Id = "adxRibbonMenu_a557761edb8a4742b4e6914a3d02db02"
        Me.dnViewsA.ImageMso = "WatchWindow"
        Me.dnViewsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnViewsA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnViewsA.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnHelpPopupA
        '
        Me.dnHelpPopupA.Caption = "Help"
        Me.dnHelpPopupA.Controls.Add(Me.cmdHelpTopicsA)
        Me.dnHelpPopupA.Controls.Add(Me.cmdRegisterA)
        Me.dnHelpPopupA.Controls.Add(Me.cmdVideoTourA)
        Me.dnHelpPopupA.Controls.Add(Me.cmdProductPageA)
        Me.dnHelpPopupA.Controls.Add(Me.cmdCheckUpdateA)
        Me.dnHelpPopupA.Controls.Add(Me.cmdAboutA)
        Me.dnHelpPopupA.Id = "adxRibbonMenu_3056df01ebc84c44815e08b07b35f3ae"
        Me.dnHelpPopupA.ImageMso = "Help"
        Me.dnHelpPopupA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnHelpPopupA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnHelpPopupA.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdHelpTopicsA
        '
        Me.cmdHelpTopicsA.Caption = "Help Topics"
        Me.cmdHelpTopicsA.Id = "adxRibbonButton_a60ff0bf2c944fe69c34f490a6ac7fa4"
        Me.cmdHelpTopicsA.ImageMso = "Help"
        Me.cmdHelpTopicsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopicsA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdRegisterA
        '
        Me.cmdRegisterA.Caption = "License Information"
        Me.cmdRegisterA.Id = "adxRibbonButton_6fdc5d4a7c38421898a603dda14b3384"
        Me.cmdRegisterA.ImageMso = "NeedPassword"
        Me.cmdRegisterA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdRegisterA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdVideoTourA
        '
        Me.cmdVideoTourA.Caption = "Video Tour"
        Me.cmdVideoTourA.Id = "adxRibbonButton_ab8ad0fb382c4dfaa3a7425478d39571"
        Me.cmdVideoTourA.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTourA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTourA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdProductPageA
        '
        Me.cmdProductPageA.Caption = "Home Page"
        Me.cmdProductPageA.Id = "adxRibbonButton_564c1f519c79405daeebb5d0dee60e28"
        Me.cmdProductPageA.ImageMso = "HyperlinkInsert"
        Me.cmdProductPageA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdProductPageA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdCheckUpdateA
        '
        Me.cmdCheckUpdateA.Caption = "Check Updates"
        Me.cmdCheckUpdateA.Id = "adxRibbonButton_c536d9decb454ac896cb64d0e27b5f18"
        Me.cmdCheckUpdateA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdateA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAboutA
        '
        Me.cmdAboutA.Caption = "About"
        Me.cmdAboutA.Id = "adxRibbonButton_3f10011ae64e4f3bb30452d85248c378"
        Me.cmdAboutA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAboutA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'DPOSExplorerCalendarTable
        '
        Me.DPOSExplorerCalendarTable.Caption = "Personal DataPublisher"
        Me.DPOSExplorerCalendarTable.Controls.Add(Me.DPOSExplorerCalendarTableGroup)
        Me.DPOSExplorerCalendarTable.Id = "adxRibbonTab_5e190a76ece54e85a1074a555b299f3b"
        Me.DPOSExplorerCalendarTable.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'DPOSExplorerCalendarTableGroup
        '
        Me.DPOSExplorerCalendarTableGroup.Caption = "Personal DataPublisher"
        Me.DPOSExplorerCalendarTableGroup.Controls.Add(Me.dnAdminSettingsAT)
        Me.DPOSExplorerCalendarTableGroup.Controls.Add(Me.sepCalTable1)
        Me.DPOSExplorerCalendarTableGroup.Controls.Add(Me.cmdUpdateAT)
        Me.DPOSExplorerCalendarTableGroup.Controls.Add(Me.cmdDeleteAT)
        Me.DPOSExplorerCalendarTableGroup.Controls.Add(Me.cmdUntagAT)
        Me.DPOSExplorerCalendarTableGroup.Controls.Add(Me.cmdOpenInSharePointAT)
        Me.DPOSExplorerCalendarTableGroup.Controls.Add(Me.dnPublishToAT)
        Me.DPOSExplorerCalendarTableGroup.Controls.Add(Me.dnPublishToFolderAT)
        Me.DPOSExplorerCalendarTableGroup.Controls.Add(Me.dnViewsAT)
        Me.DPOSExplorerCalendarTableGroup.Controls.Add(Me.dnHelpPopupAT)
        Me.DPOSExplorerCalendarTableGroup.Id = "adxRibbonGroup_f324e607d7e94d10aaad89fb4a81c4fe"
        Me.DPOSExplorerCalendarTableGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.DPOSExplorerCalendarTableGroup.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'dnAdminSettingsAT
        '
        Me.dnAdminSettingsAT.Caption = "Settings..."
        Me.dnAdminSettingsAT.Controls.Add(Me.cmdAdminConfigureListsForFolderAT)
        Me.dnAdminSettingsAT.Controls.Add(Me.cmdAdminConfigureCommonListsAT)
        Me.dnAdminSettingsAT.Controls.Add(Me.cmdAutomationAT)
        Me.dnAdminSettingsAT.Controls.Add(Me.cmdAdminConfigureSettingsAT)
        Me.dnAdminSettingsAT.Id = "adxRibbonMenu_01f19e07000741c2a254eae3f4343065"
        Me.dnAdminSettingsAT.ImageMso = "SiteCollectionAdmins"
        Me.dnAdminSettingsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnAdminSettingsAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnAdminSettingsAT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdAdminConfigureListsForFolderAT
        '
        Me.cmdAdminConfigureListsForFolderAT.Caption = "Configure SharePoint Lists for this folder"
        Me.cmdAdminConfigureListsForFolderAT.Id = "adxRibbonButton_d595b948d28f4d059130730c5cfd2d3b"
        Me.cmdAdminConfigureListsForFolderAT.ImageMso = "SubmitOptions"
        Me.cmdAdminConfigureListsForFolderAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureListsForFolderAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminConfigureCommonListsAT
        '
        Me.cmdAdminConfigureCommonListsAT.Caption = "Configure Common SharePoint Lists"
        Me.cmdAdminConfigureCommonListsAT.Id = "adxRibbonButton_81732aab510345a5a7860654821d67fb"
        Me.cmdAdminConfigureCommonListsAT.ImageMso = "SubmitOptions"
        Me.cmdAdminConfigureCommonListsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureCommonListsAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAutomationAT
        '
        Me.cmdAutomationAT.Caption = "Automatic Publishing..."
        Me.cmdAutomationAT.Id = "adxRibbonButton_54e46558df784abbb2b447b55ee4d6b3"
        Me.cmdAutomationAT.ImageMso = "AdministrationHome"
        Me.cmdAutomationAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAutomationAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminConfigureSettingsAT
        '
        Me.cmdAdminConfigureSettingsAT.Caption = "Preferences"
        Me.cmdAdminConfigureSettingsAT.Id = "adxRibbonButton_7eb33bdc63e54a2faf19f206a742c9fa"
        Me.cmdAdminConfigureSettingsAT.ImageMso = "ComAddInsDialog"
        Me.cmdAdminConfigureSettingsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureSettingsAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'sepCalTable1
        '
        Me.sepCalTable1.Id = "adxRibbonSeparator_1c5fdbb418a64762b69de074c175d617"
        Me.sepCalTable1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUpdateAT
        '
        Me.cmdUpdateAT.Caption = "Update"
        Me.cmdUpdateAT.Id = "adxRibbonButton_b19b84eebe6d4775a5d522b2969abb4f"
        Me.cmdUpdateAT.ImageMso = "ReviewAcceptChange"
        Me.cmdUpdateAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUpdateAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdDeleteAT
        '
        Me.cmdDeleteAT.Caption = "Delete"
        Me.cmdDeleteAT.Id = "adxRibbonButton_71c3692bb24a4687bb9179285b96f31e"
        Me.cmdDeleteAT.ImageMso = "ReviewRejectChange"
        Me.cmdDeleteAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdDeleteAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUntagAT
        '
        Me.cmdUntagAT.Caption = "Untag"
        Me.cmdUntagAT.Id = "adxRibbonButton_096d498e05824042b1c2c5ca2cff0b05"
        Me.cmdUntagAT.ImageMso = "PageNumbersRemove"
        Me.cmdUntagAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdOpenInSharePointAT
        '
        Me.cmdOpenInSharePointAT.Caption = "Open"
        Me.cmdOpenInSharePointAT.Id = "adxRibbonButton_eda52d2d397b496d8ff6c22abcc4e0cb"
        Me.cmdOpenInSharePointAT.ImageMso = "WebPagePreview"
        Me.cmdOpenInSharePointAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenInSharePointAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdOpenInSharePointAT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnPublishToAT
        '
        Me.dnPublishToAT.Caption = "Publish To..."
        Me.dnPublishToAT.Dynamic = True
        Me.dnPublishToAT.Id = "adxRibbonMenu_8f5b35e786fd4882ac77100a65e92224"
        Me.dnPublishToAT.Image = 1
        Me.dnPublishToAT.ImageList = Me.il32
        Me.dnPublishToAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnPublishToAT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnPublishToFolderAT
        '
        Me.dnPublishToFolderAT.Caption = "Publish Folder To..."
        Me.dnPublishToFolderAT.Dynamic = True
        Me.dnPublishToFolderAT.Id = "adxRibbonMenu_e11be3c894b24d3db673300ba7e5cf77"
        Me.dnPublishToFolderAT.ImageMso = "MenuPublish"
        Me.dnPublishToFolderAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToFolderAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnPublishToFolderAT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnViewsAT
        '
        Me.dnViewsAT.Caption = "Current View"
        Me.dnViewsAT.Dynamic = True
        Me.dnViewsAT.Id = "adxRibbonMenu_5700917ec503437797f058a7ddf15abc"
        Me.dnViewsAT.ImageMso = "WatchWindow"
        Me.dnViewsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnViewsAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnViewsAT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnHelpPopupAT
        '
        Me.dnHelpPopupAT.Caption = "Help"
        Me.dnHelpPopupAT.Controls.Add(Me.cmdHelpTopicsAT)
        Me.dnHelpPopupAT.Controls.Add(Me.cmdRegisterAT)
        Me.dnHelpPopupAT.Controls.Add(Me.cmdVideoTourAT)
        Me.dnHelpPopupAT.Controls.Add(Me.cmdProductPageAT)
        Me.dnHelpPopupAT.Controls.Add(Me.cmdCheckUpdateAT)
        Me.dnHelpPopupAT.Controls.Add(Me.cmdAboutAT)
        Me.dnHelpPopupAT.Id = "adxRibbonMenu_28f568bca8af43298ca0b1aae3189342"
        Me.dnHelpPopupAT.ImageMso = "Help"
        Me.dnHelpPopupAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnHelpPopupAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnHelpPopupAT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdHelpTopicsAT
        '
        Me.cmdHelpTopicsAT.Caption = "Help Topics"
        Me.cmdHelpTopicsAT.Id = "adxRibbonButton_7d5f5cb4351f422789814bd5c407355d"
        Me.cmdHelpTopicsAT.ImageMso = "Help"
        Me.cmdHelpTopicsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopicsAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdRegisterAT
        '
        Me.cmdRegisterAT.Caption = "License Information"
        Me.cmdRegisterAT.Id = "adxRibbonButton_f9355ec2e0a64f46aa079aa3c8314081"
        Me.cmdRegisterAT.ImageMso = "NeedPassword"
        Me.cmdRegisterAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdRegisterAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdVideoTourAT
        '
        Me.cmdVideoTourAT.Caption = "Video Tour"
        Me.cmdVideoTourAT.Id = "adxRibbonButton_7465b7c570be4a75932ed9827aba1073"
        Me.cmdVideoTourAT.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTourAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTourAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdProductPageAT
        '
        Me.cmdProductPageAT.Caption = "Home Page"
        Me.cmdProductPageAT.Id = "adxRibbonButton_10c495d6784f4a4181151291548a6a6f"
        Me.cmdProductPageAT.ImageMso = "HyperlinkInsert"
        Me.cmdProductPageAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdProductPageAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdCheckUpdateAT
        '
        Me.cmdCheckUpdateAT.Caption = "Check Updates"
        Me.cmdCheckUpdateAT.Id = "adxRibbonButton_3ff18e05d8134a049c61a6bc5f285466"
        Me.cmdCheckUpdateAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdateAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAboutAT
        '
        Me.cmdAboutAT.Caption = "About"
        Me.cmdAboutAT.Id = "adxRibbonButton_694825df271d4899932916a82d50bd87"
        Me.cmdAboutAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAboutAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'DPOSExplorerTask
        '
        Me.DPOSExplorerTask.Caption = "Personal DataPublisher"
        Me.DPOSExplorerTask.Controls.Add(Me.DPOSExplorerTaskGroup)
        Me.DPOSExplorerTask.Id = "adxRibbonTab_65e551300b994abeafa62c441a916502"
        Me.DPOSExplorerTask.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'DPOSExplorerTaskGroup
        '
        Me.DPOSExplorerTaskGroup.Caption = "Personal DataPublisher"
        Me.DPOSExplorerTaskGroup.Controls.Add(Me.dnAdminSettingsT)
        Me.DPOSExplorerTaskGroup.Controls.Add(Me.sepTask1)
        Me.DPOSExplorerTaskGroup.Controls.Add(Me.cmdUpdateT)
        Me.DPOSExplorerTaskGroup.Controls.Add(Me.cmdDeleteT)
        Me.DPOSExplorerTaskGroup.Controls.Add(Me.cmdUntagT)
        Me.DPOSExplorerTaskGroup.Controls.Add(Me.cmdOpenInSharePointT)
        Me.DPOSExplorerTaskGroup.Controls.Add(Me.dnPublishToT)
        Me.DPOSExplorerTaskGroup.Controls.Add(Me.dnPublishToFolderT)
        Me.DPOSExplorerTaskGroup.Controls.Add(Me.dnViewsT)
        Me.DPOSExplorerTaskGroup.Controls.Add(Me.dnHelpPopupT)
        Me.DPOSExplorerTaskGroup.Id = "adxRibbonGroup_111ea57da4ad4bf8b794e734ef1808a3"
        Me.DPOSExplorerTaskGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.DPOSExplorerTaskGroup.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'dnAdminSettingsT
        '
        Me.dnAdminSettingsT.Caption = "Settings..."
        Me.dnAdminSettingsT.Controls.Add(Me.cmdAdminConfigureListsForFolderT)
        Me.dnAdminSettingsT.Controls.Add(Me.cmdAdminConfigureCommonListsT)
        Me.dnAdminSettingsT.Controls.Add(Me.cmdAutomationT)
        Me.dnAdminSettingsT.Controls.Add(Me.cmdAdminConfigureSettingsT)
        Me.dnAdminSettingsT.Id = "adxRibbonMenu_2e7001bcf82247bca5a4cb932d80345c"
        Me.dnAdminSettingsT.ImageMso = "SiteCollectionAdmins"
        Me.dnAdminSettingsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnAdminSettingsT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnAdminSettingsT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdAdminConfigureListsForFolderT
        '
        Me.cmdAdminConfigureListsForFolderT.Caption = "Configure SharePoint Lists for this folder"
        Me.cmdAdminConfigureListsForFolderT.Id = "adxRibbonButton_a413620d00f04b2e87efaa14d5189d4a"
        Me.cmdAdminConfigureListsForFolderT.ImageMso = "SubmitOptions"
        Me.cmdAdminConfigureListsForFolderT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureListsForFolderT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminConfigureCommonListsT
        '
        Me.cmdAdminConfigureCommonListsT.Caption = "Configure Common SharePoint Lists"
        Me.cmdAdminConfigureCommonListsT.Id = "adxRibbonButton_49ea22d495964970b83fb9a0c33b8ffc"
        Me.cmdAdminConfigureCommonListsT.ImageMso = "SubmitOptions"
        Me.cmdAdminConfigureCommonListsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureCommonListsT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAutomationT
        '
        Me.cmdAutomationT.Caption = "Automatic Publishing..."
        Me.cmdAutomationT.Id = "adxRibbonButton_c40e0e60be7b448192338fe5a903f4f1"
        Me.cmdAutomationT.ImageMso = "AdministrationHome"
        Me.cmdAutomationT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAutomationT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminConfigureSettingsT
        '
        Me.cmdAdminConfigureSettingsT.Caption = "Preferences"
        Me.cmdAdminConfigureSettingsT.Id = "adxRibbonButton_924602aeb9b14e2884196f621239c979"
        Me.cmdAdminConfigureSettingsT.ImageMso = "ComAddInsDialog"
        Me.cmdAdminConfigureSettingsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureSettingsT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'sepTask1
        '
        Me.sepTask1.Id = "adxRibbonSeparator_dec0a472779e4326b1684bf10ad2be35"
        Me.sepTask1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUpdateT
        '
        Me.cmdUpdateT.Caption = "Update"
        Me.cmdUpdateT.Id = "adxRibbonButton_bab4bf5a79694085b9830d8b0e654529"
        Me.cmdUpdateT.ImageMso = "ReviewAcceptChange"
        Me.cmdUpdateT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUpdateT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdDeleteT
        '
        Me.cmdDeleteT.Caption = "Delete"
        Me.cmdDeleteT.Id = "adxRibbonButton_7db9e9e7cddd488e8074e3ee8dfdd21b"
        Me.cmdDeleteT.ImageMso = "ReviewRejectChange"
        Me.cmdDeleteT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdDeleteT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUntagT
        '
        Me.cmdUntagT.Caption = "Untag"
        Me.cmdUntagT.Id = "adxRibbonButton_abc79f5dca7a42e597a2b7efdd5a1f50"
        Me.cmdUntagT.ImageMso = "PageNumbersRemove"
        Me.cmdUntagT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdOpenInSharePointT
        '
        Me.cmdOpenInSharePointT.Caption = "Open"
        Me.cmdOpenInSharePointT.Id = "adxRibbonButton_b97ab2d2e4514264a223d69d72cc507e"
        Me.cmdOpenInSharePointT.ImageMso = "WebPagePreview"
        Me.cmdOpenInSharePointT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenInSharePointT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdOpenInSharePointT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnPublishToT
        '
        Me.dnPublishToT.Caption = "Publish To..."
        Me.dnPublishToT.Dynamic = True
        Me.dnPublishToT.Id = "adxRibbonMenu_af6fc6059ac84aa7b5810a97b38055bf"
        Me.dnPublishToT.Image = 2
        Me.dnPublishToT.ImageList = Me.il32
        Me.dnPublishToT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnPublishToT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnPublishToFolderT
        '
        Me.dnPublishToFolderT.Caption = "Publish Folder To..."
        Me.dnPublishToFolderT.Dynamic = True
        Me.dnPublishToFolderT.Id = "adxRibbonMenu_5f21a94552bd45f0b514b465e3d99568"
        Me.dnPublishToFolderT.ImageMso = "MenuPublish"
        Me.dnPublishToFolderT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToFolderT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnPublishToFolderT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnViewsT
        '
        Me.dnViewsT.Caption = "Current View"
        Me.dnViewsT.Dynamic = True
        Me.dnViewsT.Id = "adxRibbonMenu_822686d8a5b6479fa021ec4d5f028d86"
        Me.dnViewsT.ImageMso = "WatchWindow"
        Me.dnViewsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnViewsT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnViewsT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnHelpPopupT
        '
        Me.dnHelpPopupT.Caption = "Help"
        Me.dnHelpPopupT.Controls.Add(Me.cmdHelpTopicsT)
        Me.dnHelpPopupT.Controls.Add(Me.cmdRegisterT)
        Me.dnHelpPopupT.Controls.Add(Me.cmdVideoTourT)
        Me.dnHelpPopupT.Controls.Add(Me.cmdProductPageT)
        Me.dnHelpPopupT.Controls.Add(Me.cmdCheckUpdateT)
        Me.dnHelpPopupT.Controls.Add(Me.cmdAboutT)
        Me.dnHelpPopupT.Id = "adxRibbonMenu_5e345358e25d4b2b8097bb77a75e9444"
        Me.dnHelpPopupT.ImageMso = "Help"
        Me.dnHelpPopupT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnHelpPopupT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnHelpPopupT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdHelpTopicsT
        '
        Me.cmdHelpTopicsT.Caption = "Help Topics"
        Me.cmdHelpTopicsT.Id = "adxRibbonButton_164cf9fe3bf84b6d8dbeb72e29bc3949"
        Me.cmdHelpTopicsT.ImageMso = "Help"
        Me.cmdHelpTopicsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopicsT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdRegisterT
        '
        Me.cmdRegisterT.Caption = "License Information"
        Me.cmdRegisterT.Id = "adxRibbonButton_333e7077611f476a9f33518a1a52fb32"
        Me.cmdRegisterT.ImageMso = "NeedPassword"
        Me.cmdRegisterT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdRegisterT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdVideoTourT
        '
        Me.cmdVideoTourT.Caption = "Video Tour"
        Me.cmdVideoTourT.Id = "adxRibbonButton_3c5d413450574957aaefb3f77ba0c09e"
        Me.cmdVideoTourT.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTourT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTourT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdProductPageT
        '
        Me.cmdProductPageT.Caption = "Home Page"
        Me.cmdProductPageT.Id = "adxRibbonButton_968eb7c9a0d2456b995e5147432d0256"
        Me.cmdProductPageT.ImageMso = "HyperlinkInsert"
        Me.cmdProductPageT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdProductPageT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdCheckUpdateT
        '
        Me.cmdCheckUpdateT.Caption = "Check Updates"
        Me.cmdCheckUpdateT.Id = "adxRibbonButton_9e46e4651fbb4a2482c63884b8c73a06"
        Me.cmdCheckUpdateT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdateT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAboutT
        '
        Me.cmdAboutT.Caption = "About"
        Me.cmdAboutT.Id = "adxRibbonButton_fe1679887c30455f9679af331654d515"
        Me.cmdAboutT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAboutT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'DPOSExplorerContact
        '
        Me.DPOSExplorerContact.Caption = "Personal DataPublisher"
        Me.DPOSExplorerContact.Controls.Add(Me.DPOSExplorerContactGroup)
        Me.DPOSExplorerContact.Id = "adxRibbonTab_96af8fae78f6430d8b11eff1d7a92ca9"
        Me.DPOSExplorerContact.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'DPOSExplorerContactGroup
        '
        Me.DPOSExplorerContactGroup.Caption = "Personal DataPublisher"
        Me.DPOSExplorerContactGroup.Controls.Add(Me.dnAdminSettingsK)
        Me.DPOSExplorerContactGroup.Controls.Add(Me.sepContact1)
        Me.DPOSExplorerContactGroup.Controls.Add(Me.cmdUpdateK)
        Me.DPOSExplorerContactGroup.Controls.Add(Me.cmdDeleteK)
        Me.DPOSExplorerContactGroup.Controls.Add(Me.cmdUntagK)
        Me.DPOSExplorerContactGroup.Controls.Add(Me.cmdOpenInSharePointK)
        Me.DPOSExplorerContactGroup.Controls.Add(Me.dnPublishToK)
        Me.DPOSExplorerContactGroup.Controls.Add(Me.dnPublishToFolderK)
        Me.DPOSExplorerContactGroup.Controls.Add(Me.dnViewsK)
        Me.DPOSExplorerContactGroup.Controls.Add(Me.dnHelpPopupK)
        Me.DPOSExplorerContactGroup.Id = "adxRibbonGroup_68f5948e190b478fa99983d8b2f138ef"
        Me.DPOSExplorerContactGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.DPOSExplorerContactGroup.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'dnAdminSettingsK
        '
        Me.dnAdminSettingsK.Caption = "Settings..."
        Me.dnAdminSettingsK.Controls.Add(Me.cmdAdminConfigureListsForFolderK)
        Me.dnAdminSettingsK.Controls.Add(Me.cmdAdminConfigureCommonListsK)
        Me.dnAdminSettingsK.Controls.Add(Me.cmdAutomationK)
        Me.dnAdminSettingsK.Controls.Add(Me.cmdAdminConfigureSettingsK)
        Me.dnAdminSettingsK.Id = "adxRibbonMenu_7f39907ed5cf46f6b54f29193f444a0e"
        Me.dnAdminSettingsK.ImageMso = "SiteCollectionAdmins"
        Me.dnAdminSettingsK.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnAdminSettingsK.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnAdminSettingsK.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdAdminConfigureListsForFolderK
        '
        Me.cmdAdminConfigureListsForFolderK.Caption = "Configure SharePoint Lists for this folder"
        Me.cmdAdminConfigureListsForFolderK.Id = "adxRibbonButton_fcd1a41d758d4b408b427133e8f073a2"
        Me.cmdAdminConfigureListsForFolderK.ImageMso = "SubmitOptions"
        Me.cmdAdminConfigureListsForFolderK.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureListsForFolderK.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminConfigureCommonListsK
        '
        Me.cmdAdminConfigureCommonListsK.Caption = "Configure Common SharePoint Lists"
        Me.cmdAdminConfigureCommonListsK.Id = "adxRibbonButton_22f388a003f7463084e1e447b9f544bd"
        Me.cmdAdminConfigureCommonListsK.ImageMso = "SubmitOptions"
        Me.cmdAdminConfigureCommonListsK.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureCommonListsK.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAutomationK
        '
        Me.cmdAutomationK.Caption = "Automatic Publishing..."
        Me.cmdAutomationK.Id = "adxRibbonButton_63dfdc2947674c078eb61fd60872606a"
        Me.cmdAutomationK.ImageMso = "AdministrationHome"
        Me.cmdAutomationK.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAutomationK.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminConfigureSettingsK
        '
        Me.cmdAdminConfigureSettingsK.Caption = "Preferences"
        Me.cmdAdminConfigureSettingsK.Id = "adxRibbonButton_051fcad4ef78471aa7cf1ffa039dc561"
        Me.cmdAdminConfigureSettingsK.ImageMso = "ComAddInsDialog"
        Me.cmdAdminConfigureSettingsK.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureSettingsK.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'sepContact1
        '
        Me.sepContact1.Id = "adxRibbonSeparator_fb134bea768543349cdeec716cbf9f67"
        Me.sepContact1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUpdateK
        '
        Me.cmdUpdateK.Caption = "Update"
        Me.cmdUpdateK.Id = "adxRibbonButton_c78f22f9c712421888d4951c94e83750"
        Me.cmdUpdateK.ImageMso = "ReviewAcceptChange"
        Me.cmdUpdateK.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUpdateK.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdDeleteK
        '
        Me.cmdDeleteK.Caption = "Delete"
        Me.cmdDeleteK.Id = "adxRibbonButton_6fd946c5befe42a593c16f235d0a4797"
        Me.cmdDeleteK.ImageMso = "ReviewRejectChange"
        Me.cmdDeleteK.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdDeleteK.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUntagK
        '
        Me.cmdUntagK.Caption = "Untag"
        Me.cmdUntagK.Id = "adxRibbonButton_f2825044dc8f466da633055512c626b6"
        Me.cmdUntagK.ImageMso = "PageNumbersRemove"
        Me.cmdUntagK.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagK.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdOpenInSharePointK
        '
        Me.cmdOpenInSharePointK.Caption = "Open"
        Me.cmdOpenInSharePointK.Id = "adxRibbonButton_0f10efbb6ef74e5bbbfd24f6084a1581"
        Me.cmdOpenInSharePointK.ImageMso = "WebPagePreview"
        Me.cmdOpenInSharePointK.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenInSharePointK.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdOpenInSharePointK.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnPublishToK
        '
        Me.dnPublishToK.Caption = "Publish To..."
        Me.dnPublishToK.Dynamic = True
        Me.dnPublishToK.Id = "adxRibbonMenu_96dc0bda9e8c47918a01879d21d74d23"
        Me.dnPublishToK.Image = 4
        Me.dnPublishToK.ImageList = Me.il32
        Me.dnPublishToK.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToK.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnPublishToK.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnPublishToFolderK
        '
        Me.dnPublishToFolderK.Caption = "Publish Folder To..."
        Me.dnPublishToFolderK.Dynamic = True
        Me.dnPublishToFolderK.Id = "adxRibbonMenu_c7e35fb0054942c6ab30c6832d7efc72"
        Me.dnPublishToFolderK.ImageMso = "MenuPublish"
        Me.dnPublishToFolderK.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToFolderK.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnPublishToFolderK.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnViewsK
        '
        Me.dnViewsK.Caption = "Current View"
        Me.dnViewsK.Dynamic = True
        Me.dnViewsK.Id = "adxRibbonMenu_e8008b62a79f402ca782344da75471dc"
        Me.dnViewsK.ImageMso = "WatchWindow"
        Me.dnViewsK.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnViewsK.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnViewsK.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnHelpPopupK
        '
        Me.dnHelpPopupK.Caption = "Help"
        Me.dnHelpPopupK.Controls.Add(Me.cmdHelpTopicsK)
        Me.dnHelpPopupK.Controls.Add(Me.cmdRegisterK)
        Me.dnHelpPopupK.Controls.Add(Me.cmdVideoTourK)
        Me.dnHelpPopupK.Controls.Add(Me.cmdProductPageK)
        Me.dnHelpPopupK.Controls.Add(Me.cmdCheckUpdateK)
        Me.dnHelpPopupK.Controls.Add(Me.cmdAboutK)
        Me.dnHelpPopupK.Id = "adxRibbonMenu_7c4b54105f1442f897e11bbe9a3be131"
        Me.dnHelpPopupK.ImageMso = "Help"
        Me.dnHelpPopupK.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnHelpPopupK.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnHelpPopupK.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdHelpTopicsK
        '
        Me.cmdHelpTopicsK.Caption = "Help Topics"
        Me.cmdHelpTopicsK.Id = "adxRibbonButton_5a55d1f88f3a42c0b03e581ee3e41d37"
        Me.cmdHelpTopicsK.ImageMso = "Help"
        Me.cmdHelpTopicsK.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopicsK.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdRegisterK
        '
        Me.cmdRegisterK.Caption = "License Information"
        Me.cmdRegisterK.Id = "adxRibbonButton_e6b4c09a759540ab91455703bd61b5a9"
        Me.cmdRegisterK.ImageMso = "NeedPassword"
        Me.cmdRegisterK.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdRegisterK.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdVideoTourK
        '
        Me.cmdVideoTourK.Caption = "Video Tour"
        Me.cmdVideoTourK.Id = "adxRibbonButton_a13c62a3276b49479bb5472e74229501"
        Me.cmdVideoTourK.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTourK.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTourK.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdProductPageK
        '
        Me.cmdProductPageK.Caption = "Home Page"
        Me.cmdProductPageK.Id = "adxRibbonButton_892d008acf3947d78a9391f9c3b7e4d5"
        Me.cmdProductPageK.ImageMso = "HyperlinkInsert"
        Me.cmdProductPageK.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdProductPageK.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdCheckUpdateK
        '
        Me.cmdCheckUpdateK.Caption = "Check Updates"
        Me.cmdCheckUpdateK.Id = "adxRibbonButton_919f5fb3a93d4ed299f0b7529c0d6c08"
        Me.cmdCheckUpdateK.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdateK.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAboutK
        '
        Me.cmdAboutK.Caption = "About"
        Me.cmdAboutK.Id = "adxRibbonButton_3f3d5088be824551ad8d5097890cd47f"
        Me.cmdAboutK.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAboutK.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'DPOSExplorerC
        '
        Me.DPOSExplorerC.CommandBarName = "Personal DataPublisher"
        Me.DPOSExplorerC.CommandBarTag = "9c5290b5-7c2f-43eb-9283-0bc322d93170"
        Me.DPOSExplorerC.Controls.Add(Me.cmdTitle)
        Me.DPOSExplorerC.Controls.Add(Me.dnAdminSettings)
        Me.DPOSExplorerC.Controls.Add(Me.cmdUpdate)
        Me.DPOSExplorerC.Controls.Add(Me.cmdDelete)
        Me.DPOSExplorerC.Controls.Add(Me.cmdUntag)
        Me.DPOSExplorerC.Controls.Add(Me.cmdOpenInSharePoint)
        Me.DPOSExplorerC.Controls.Add(Me.dnPublishTo)
        Me.DPOSExplorerC.Controls.Add(Me.dnPublishToFolder)
        Me.DPOSExplorerC.Controls.Add(Me.dnViews)
        Me.DPOSExplorerC.Controls.Add(Me.dnHelpPopup)
        Me.DPOSExplorerC.ItemTypes = CType(95, AddinExpress.MSO.ADXOlExplorerItemTypes)
        Me.DPOSExplorerC.Temporary = True
        Me.DPOSExplorerC.UpdateCounter = 30
        '
        'cmdTitle
        '
        Me.cmdTitle.Caption = "Personal DataPublisher"
        Me.cmdTitle.ControlTag = "9a8c6bb5-43a1-424c-a22b-0fc1c1870add"
        Me.cmdTitle.Enabled = False
        Me.cmdTitle.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdTitle.Temporary = True
        Me.cmdTitle.UpdateCounter = 6
        '
        'dnAdminSettings
        '
        Me.dnAdminSettings.BeginGroup = True
        Me.dnAdminSettings.Caption = "Settings..."
        Me.dnAdminSettings.Controls.Add(Me.cmdAdminConfigureListsForFolder)
        Me.dnAdminSettings.Controls.Add(Me.cmdAdminConfigureCommonLists)
        Me.dnAdminSettings.Controls.Add(Me.cmdAutomation)
        Me.dnAdminSettings.Controls.Add(Me.cmdAdminConfigureSettings)
        Me.dnAdminSettings.ControlTag = "20e29421-4d45-4edb-9f0e-5dc7e3a1507e"
        Me.dnAdminSettings.Temporary = True
        Me.dnAdminSettings.UpdateCounter = 4
        '
        'cmdAdminConfigureListsForFolder
        '
        Me.cmdAdminConfigureListsForFolder.Caption = "Configure SharePoint Lists for this folder"
        Me.cmdAdminConfigureListsForFolder.ControlTag = "4e456317-bb63-4c8a-a601-4a792bf9c0ef"
        Me.cmdAdminConfigureListsForFolder.FaceID = 7276
        Me.cmdAdminConfigureListsForFolder.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureListsForFolder.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdAdminConfigureListsForFolder.Temporary = True
        Me.cmdAdminConfigureListsForFolder.UpdateCounter = 6
        '
        'cmdAdminConfigureCommonLists
        '
        Me.cmdAdminConfigureCommonLists.Caption = "Configure Common SharePoint Lists"
        Me.cmdAdminConfigureCommonLists.ControlTag = "d4a64589-0f60-4663-bdaa-396410fa01d0"
        Me.cmdAdminConfigureCommonLists.FaceID = 7276
        Me.cmdAdminConfigureCommonLists.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureCommonLists.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdAdminConfigureCommonLists.Temporary = True
        Me.cmdAdminConfigureCommonLists.UpdateCounter = 6
        '
        'cmdAutomation
        '
        Me.cmdAutomation.Caption = "Automatic Publishing..."
        Me.cmdAutomation.ControlTag = "23fd0d4c-0445-4d72-b8c4-722e2c95d524"
        Me.cmdAutomation.FaceID = 2144
        Me.cmdAutomation.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAutomation.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdAutomation.Temporary = True
        Me.cmdAutomation.UpdateCounter = 6
        '
        'cmdAdminConfigureSettings
        '
        Me.cmdAdminConfigureSettings.Caption = "Preferences"
        Me.cmdAdminConfigureSettings.ControlTag = "5f410927-9b1b-4e3b-87c5-4201db23e4fe"
        Me.cmdAdminConfigureSettings.FaceID = 4211
        Me.cmdAdminConfigureSettings.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureSettings.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdAdminConfigureSettings.Temporary = True
        Me.cmdAdminConfigureSettings.UpdateCounter = 9
        '
        'cmdUpdate
        '
        Me.cmdUpdate.BeginGroup = True
        Me.cmdUpdate.Caption = "Update"
        Me.cmdUpdate.ControlTag = "650c8001-022a-4e50-a3c9-6f46be3d6679"
        Me.cmdUpdate.FaceID = 316
        Me.cmdUpdate.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUpdate.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdUpdate.Temporary = True
        Me.cmdUpdate.UpdateCounter = 7
        '
        'cmdDelete
        '
        Me.cmdDelete.Caption = "Delete"
        Me.cmdDelete.ControlTag = "e3b6db7d-6726-4324-af15-0d93ded5d5f0"
        Me.cmdDelete.FaceID = 1716
        Me.cmdDelete.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdDelete.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIcon
        Me.cmdDelete.Temporary = True
        Me.cmdDelete.UpdateCounter = 6
        '
        'cmdUntag
        '
        Me.cmdUntag.Caption = "Untag"
        Me.cmdUntag.ControlTag = "7fbf8f16-eb93-4027-a81b-ddf1573e4e0a"
        Me.cmdUntag.FaceID = 2528
        Me.cmdUntag.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntag.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIcon
        Me.cmdUntag.Temporary = True
        Me.cmdUntag.UpdateCounter = 6
        '
        'cmdOpenInSharePoint
        '
        Me.cmdOpenInSharePoint.Caption = "Open"
        Me.cmdOpenInSharePoint.ControlTag = "b8a3d92b-820f-4caa-8629-6d8ea2c95aed"
        Me.cmdOpenInSharePoint.FaceID = 1922
        Me.cmdOpenInSharePoint.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenInSharePoint.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIcon
        Me.cmdOpenInSharePoint.Temporary = True
        Me.cmdOpenInSharePoint.UpdateCounter = 6
        '
        'dnPublishTo
        '
        Me.dnPublishTo.BeginGroup = True
        Me.dnPublishTo.Caption = "Publish To..."
        Me.dnPublishTo.ControlTag = "c35531c0-c60f-4e19-b0e7-99b4eecff358"
        Me.dnPublishTo.Temporary = True
        Me.dnPublishTo.UpdateCounter = 3
        '
        'dnPublishToFolder
        '
        Me.dnPublishToFolder.Caption = "Publish Folder To..."
        Me.dnPublishToFolder.ControlTag = "cc99b14f-5c23-4cb3-91d8-f253284863ec"
        Me.dnPublishToFolder.Temporary = True
        Me.dnPublishToFolder.UpdateCounter = 2
        '
        'dnViews
        '
        Me.dnViews.BeginGroup = True
        Me.dnViews.Caption = "Current View"
        Me.dnViews.ControlTag = "1eea1533-887c-47d6-93ce-6587588d500a"
        Me.dnViews.Temporary = True
        Me.dnViews.UpdateCounter = 3
        '
        'dnHelpPopup
        '
        Me.dnHelpPopup.Caption = "Help"
        Me.dnHelpPopup.Controls.Add(Me.cmdHelpTopics)
        Me.dnHelpPopup.Controls.Add(Me.cmdRegister)
        Me.dnHelpPopup.Controls.Add(Me.cmdVideoTour)
        Me.dnHelpPopup.Controls.Add(Me.cmdProductPage)
        Me.dnHelpPopup.Controls.Add(Me.cmdAbout)
        Me.dnHelpPopup.ControlTag = "8749bd4f-25e2-4f3f-a75d-1ef630e430c7"
        Me.dnHelpPopup.Temporary = True
        Me.dnHelpPopup.UpdateCounter = 2
        '
        'cmdHelpTopics
        '
        Me.cmdHelpTopics.Caption = "Help Topics"
        Me.cmdHelpTopics.ControlTag = "0e61f72c-8155-4704-9007-8505cc00a9c2"
        Me.cmdHelpTopics.FaceID = 983
        Me.cmdHelpTopics.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopics.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdHelpTopics.Temporary = True
        Me.cmdHelpTopics.UpdateCounter = 6
        '
        'cmdRegister
        '
        Me.cmdRegister.Caption = "License Information"
        Me.cmdRegister.ControlTag = "52bca7bf-c3df-437d-a0a4-7f1d8a7cea9d"
        Me.cmdRegister.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdRegister.Temporary = True
        Me.cmdRegister.UpdateCounter = 4
        '
        'cmdVideoTour
        '
        Me.cmdVideoTour.Caption = "Video Tour"
        Me.cmdVideoTour.ControlTag = "255978b7-58b0-4ecb-a998-25969e658bd3"
        Me.cmdVideoTour.FaceID = 3525
        Me.cmdVideoTour.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTour.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdVideoTour.Temporary = True
        Me.cmdVideoTour.UpdateCounter = 6
        '
        'cmdProductPage
        '
        Me.cmdProductPage.Caption = "Home Page"
        Me.cmdProductPage.ControlTag = "ea96af52-eb08-4893-b300-3ae2d4be3815"
        Me.cmdProductPage.FaceID = 7276
        Me.cmdProductPage.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdProductPage.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdProductPage.Temporary = True
        Me.cmdProductPage.UpdateCounter = 6
        '
        'cmdAbout
        '
        Me.cmdAbout.Caption = "About"
        Me.cmdAbout.ControlTag = "359041e7-e353-4fa9-9b07-4bc96891d269"
        Me.cmdAbout.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAbout.Temporary = True
        Me.cmdAbout.UpdateCounter = 4
        '
        'DPOSInspectorC
        '
        Me.DPOSInspectorC.CommandBarName = "Personal DataPublisher"
        Me.DPOSInspectorC.CommandBarTag = "101c2db0-ae9e-4c54-8980-41b68d9268fb"
        Me.DPOSInspectorC.Controls.Add(Me.cmdTitleI)
        Me.DPOSInspectorC.Controls.Add(Me.cmdUpdateIC)
        Me.DPOSInspectorC.Controls.Add(Me.cmdDeleteIC)
        Me.DPOSInspectorC.Controls.Add(Me.cmdUntagIC)
        Me.DPOSInspectorC.Controls.Add(Me.cmdOpenInSharePointIC)
        Me.DPOSInspectorC.Controls.Add(Me.dnPublishToIC)
        Me.DPOSInspectorC.Controls.Add(Me.cmdHelpIC)
        Me.DPOSInspectorC.ItemTypes = CType(3970, AddinExpress.MSO.ADXOlInspectorItemTypes)
        Me.DPOSInspectorC.Temporary = True
        Me.DPOSInspectorC.UpdateCounter = 31
        Me.DPOSInspectorC.UseForRibbon = True
        '
        'cmdTitleI
        '
        Me.cmdTitleI.Caption = "Personal DataPublisher"
        Me.cmdTitleI.ControlTag = "38a242ed-a351-42c6-b3b6-b88a023fe0a5"
        Me.cmdTitleI.Enabled = False
        Me.cmdTitleI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdTitleI.Temporary = True
        Me.cmdTitleI.UpdateCounter = 5
        '
        'cmdUpdateIC
        '
        Me.cmdUpdateIC.BeginGroup = True
        Me.cmdUpdateIC.Caption = "Update"
        Me.cmdUpdateIC.ControlTag = "3b490ceb-126a-4bd3-a594-43f5862b7389"
        Me.cmdUpdateIC.FaceID = 316
        Me.cmdUpdateIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUpdateIC.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdUpdateIC.Temporary = True
        Me.cmdUpdateIC.UpdateCounter = 7
        '
        'cmdDeleteIC
        '
        Me.cmdDeleteIC.Caption = "Delete"
        Me.cmdDeleteIC.ControlTag = "a1673e43-9634-4454-beed-f563da9d405a"
        Me.cmdDeleteIC.FaceID = 1716
        Me.cmdDeleteIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdDeleteIC.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdDeleteIC.Temporary = True
        Me.cmdDeleteIC.UpdateCounter = 6
        '
        'cmdUntagIC
        '
        Me.cmdUntagIC.Caption = "Untag"
        Me.cmdUntagIC.ControlTag = "24c1ce77-2e12-4786-891e-c43092c7ed7a"
        Me.cmdUntagIC.FaceID = 2528
        Me.cmdUntagIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagIC.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdUntagIC.Temporary = True
        Me.cmdUntagIC.UpdateCounter = 6
        '
        'cmdOpenInSharePointIC
        '
        Me.cmdOpenInSharePointIC.Caption = "Open"
        Me.cmdOpenInSharePointIC.ControlTag = "ad219bf4-4c5f-43cb-97c6-0db49a441558"
        Me.cmdOpenInSharePointIC.FaceID = 1922
        Me.cmdOpenInSharePointIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenInSharePointIC.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdOpenInSharePointIC.Temporary = True
        Me.cmdOpenInSharePointIC.UpdateCounter = 6
        '
        'dnPublishToIC
        '
        Me.dnPublishToIC.BeginGroup = True
        Me.dnPublishToIC.Caption = "Publish To..."
        Me.dnPublishToIC.ControlTag = "a976716f-1910-4b03-8b3b-bfe479deefbb"
        Me.dnPublishToIC.Temporary = True
        Me.dnPublishToIC.UpdateCounter = 3
        '
        'cmdHelpIC
        '
        Me.cmdHelpIC.BeginGroup = True
        Me.cmdHelpIC.Caption = "Help"
        Me.cmdHelpIC.ControlTag = "8023e3cd-5132-46c3-82ac-b7ec752e61f3"
        Me.cmdHelpIC.FaceID = 983
        Me.cmdHelpIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpIC.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdHelpIC.Temporary = True
        Me.cmdHelpIC.UpdateCounter = 7
        '
        'DPOSInspector
        '
        Me.DPOSInspector.Caption = "Personal DataPublisher"
        Me.DPOSInspector.Controls.Add(Me.DPOSInspectorGroup)
        Me.DPOSInspector.Id = "adxRibbonTab_f2aeeb0e1dd946dbbf194bf5fa930f60"
        Me.DPOSInspector.Ribbons = CType(102655L, AddinExpress.MSO.ADXRibbons)
        '
        'DPOSInspectorGroup
        '
        Me.DPOSInspectorGroup.Caption = "Personal DataPublisher"
        Me.DPOSInspectorGroup.Controls.Add(Me.cmdUpdateI)
        Me.DPOSInspectorGroup.Controls.Add(Me.cmdDeleteI)
        Me.DPOSInspectorGroup.Controls.Add(Me.cmdUntagI)
        Me.DPOSInspectorGroup.Controls.Add(Me.cmdOpenInSharePointI)
        Me.DPOSInspectorGroup.Controls.Add(Me.dnPublishToI)
        Me.DPOSInspectorGroup.Controls.Add(Me.cmdHelpI)
        Me.DPOSInspectorGroup.Id = "adxRibbonGroup_ff5ea4f8749b4c95b2542511fe498192"
        Me.DPOSInspectorGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.DPOSInspectorGroup.Ribbons = CType(102655L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUpdateI
        '
        Me.cmdUpdateI.Caption = "Update"
        Me.cmdUpdateI.Id = "adxRibbonButton_cc3029ed101f468f831c4f398d8eaad0"
        Me.cmdUpdateI.ImageMso = "ReviewAcceptChange"
        Me.cmdUpdateI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUpdateI.Ribbons = CType(102655L, AddinExpress.MSO.ADXRibbons)
        Me.cmdUpdateI.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdDeleteI
        '
        Me.cmdDeleteI.Caption = "Delete"
        Me.cmdDeleteI.Id = "adxRibbonButton_2381ed30233c4d0f82158374bef20afa"
        Me.cmdDeleteI.ImageMso = "ReviewRejectChange"
        Me.cmdDeleteI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdDeleteI.Ribbons = CType(102655L, AddinExpress.MSO.ADXRibbons)
        Me.cmdDeleteI.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdUntagI
        '
        Me.cmdUntagI.Caption = "Untag"
        Me.cmdUntagI.Id = "adxRibbonButton_3fee0e2c5d7c4c01bf57a1004cac0f4b"
        Me.cmdUntagI.ImageMso = "PageNumbersRemove"
        Me.cmdUntagI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagI.Ribbons = CType(102655L, AddinExpress.MSO.ADXRibbons)
        Me.cmdUntagI.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdOpenInSharePointI
        '
        Me.cmdOpenInSharePointI.Caption = "Open"
        Me.cmdOpenInSharePointI.Id = "adxRibbonButton_1c0b9f293b1f457396efb74bbd5376d2"
        Me.cmdOpenInSharePointI.ImageMso = "WebPagePreview"
        Me.cmdOpenInSharePointI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenInSharePointI.Ribbons = CType(102655L, AddinExpress.MSO.ADXRibbons)
        Me.cmdOpenInSharePointI.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnPublishToI
        '
        Me.dnPublishToI.Caption = "Publish To..."
        Me.dnPublishToI.Dynamic = True
        Me.dnPublishToI.Id = "adxRibbonMenu_f2ec2dbe0aaa4291b272a8c3b03be950"
        Me.dnPublishToI.Image = 0
        Me.dnPublishToI.ImageList = Me.il32
        Me.dnPublishToI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToI.Ribbons = CType(102655L, AddinExpress.MSO.ADXRibbons)
        Me.dnPublishToI.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdHelpI
        '
        Me.cmdHelpI.Caption = "Help"
        Me.cmdHelpI.Id = "adxRibbonButton_6847882ba5e3421cb306a38afebd617d"
        Me.cmdHelpI.ImageMso = "Help"
        Me.cmdHelpI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpI.Ribbons = CType(102655L, AddinExpress.MSO.ADXRibbons)
        Me.cmdHelpI.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'DPOSExplorerJournal
        '
        Me.DPOSExplorerJournal.Caption = "Personal DataPublisher"
        Me.DPOSExplorerJournal.Controls.Add(Me.DPOSExplorerJournalGroup)
        Me.DPOSExplorerJournal.Id = "adxRibbonTab_2cdc69f79f964925a57e9ce9ed9e4259"
        Me.DPOSExplorerJournal.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'DPOSExplorerJournalGroup
        '
        Me.DPOSExplorerJournalGroup.Caption = "Personal DataPublisher"
        Me.DPOSExplorerJournalGroup.Controls.Add(Me.dnAdminSettingsJ)
        Me.DPOSExplorerJournalGroup.Controls.Add(Me.sepJournal1)
        Me.DPOSExplorerJournalGroup.Controls.Add(Me.cmdUpdateJ)
        Me.DPOSExplorerJournalGroup.Controls.Add(Me.cmdDeleteJ)
        Me.DPOSExplorerJournalGroup.Controls.Add(Me.cmdUntagJ)
        Me.DPOSExplorerJournalGroup.Controls.Add(Me.cmdOpenInSharePointJ)
        Me.DPOSExplorerJournalGroup.Controls.Add(Me.dnPublishToJ)
        Me.DPOSExplorerJournalGroup.Controls.Add(Me.dnPublishToFolderJ)
        Me.DPOSExplorerJournalGroup.Controls.Add(Me.dnViewsJ)
        Me.DPOSExplorerJournalGroup.Controls.Add(Me.dnHelpPopupJ)
        Me.DPOSExplorerJournalGroup.Id = "adxRibbonGroup_a5ab4dbb01f84cf48a3f59b01cf4d1ae"
        Me.DPOSExplorerJournalGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.DPOSExplorerJournalGroup.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'dnAdminSettingsJ
        '
        Me.dnAdminSettingsJ.Caption = "Settings..."
        Me.dnAdminSettingsJ.Controls.Add(Me.cmdAdminConfigureListsForFolderJ)
        Me.dnAdminSettingsJ.Controls.Add(Me.cmdAdminConfigureCommonListsJ)
        Me.dnAdminSettingsJ.Controls.Add(Me.cmdAutomationJ)
        Me.dnAdminSettingsJ.Controls.Add(Me.cmdAdminConfigureSettingsJ)
        Me.dnAdminSettingsJ.Id = "adxRibbonMenu_375533a57e094ff080a70fdf058473a8"
        Me.dnAdminSettingsJ.ImageMso = "SiteCollectionAdmins"
        Me.dnAdminSettingsJ.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnAdminSettingsJ.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnAdminSettingsJ.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdAdminConfigureListsForFolderJ
        '
        Me.cmdAdminConfigureListsForFolderJ.Caption = "Configure SharePoint Lists for this folder"
        Me.cmdAdminConfigureListsForFolderJ.Id = "adxRibbonButton_d31ec041ae4f4324b71f2d9658893b8c"
        Me.cmdAdminConfigureListsForFolderJ.ImageMso = "SubmitOptions"
        Me.cmdAdminConfigureListsForFolderJ.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureListsForFolderJ.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminConfigureCommonListsJ
        '
        Me.cmdAdminConfigureCommonListsJ.Caption = "Configure Common SharePoint Lists"
        Me.cmdAdminConfigureCommonListsJ.Id = "adxRibbonButton_b139986a57634564ae115fd806580dd8"
        Me.cmdAdminConfigureCommonListsJ.ImageMso = "SubmitOptions"
        Me.cmdAdminConfigureCommonListsJ.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureCommonListsJ.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAutomationJ
        '
        Me.cmdAutomationJ.Caption = "Automatic Publishing..."
        Me.cmdAutomationJ.Id = "adxRibbonButton_b6904e2ab18a44229c6d6dc802e839b1"
        Me.cmdAutomationJ.ImageMso = "AdministrationHome"
        Me.cmdAutomationJ.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAutomationJ.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminConfigureSettingsJ
        '
        Me.cmdAdminConfigureSettingsJ.Caption = "Preferences"
        Me.cmdAdminConfigureSettingsJ.Id = "adxRibbonButton_e1e8103152584731813875ddc9e3a4f5"
        Me.cmdAdminConfigureSettingsJ.ImageMso = "ComAddInsDialog"
        Me.cmdAdminConfigureSettingsJ.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureSettingsJ.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'sepJournal1
        '
        Me.sepJournal1.Id = "adxRibbonSeparator_18d64c96b3ab4ed78a2818f6858bd58e"
        Me.sepJournal1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUpdateJ
        '
        Me.cmdUpdateJ.Caption = "Update"
        Me.cmdUpdateJ.Id = "adxRibbonButton_97d922f6abfa4f078bf623db8c385642"
        Me.cmdUpdateJ.ImageMso = "ReviewAcceptChange"
        Me.cmdUpdateJ.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUpdateJ.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdUpdateJ.Visible = False
        '
        'cmdDeleteJ
        '
        Me.cmdDeleteJ.Caption = "Delete"
        Me.cmdDeleteJ.Id = "adxRibbonButton_d4cf9e0d5b434de789263d55444faea3"
        Me.cmdDeleteJ.ImageMso = "ReviewRejectChange"
        Me.cmdDeleteJ.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdDeleteJ.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdDeleteJ.Visible = False
        '
        'cmdUntagJ
        '
        Me.cmdUntagJ.Caption = "Untag"
        Me.cmdUntagJ.Id = "adxRibbonButton_cdb84cde1cc04a56a331adab4c9e18d6"
        Me.cmdUntagJ.ImageMso = "PageNumbersRemove"
        Me.cmdUntagJ.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagJ.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdUntagJ.Visible = False
        '
        'cmdOpenInSharePointJ
        '
        Me.cmdOpenInSharePointJ.Caption = "Open"
        Me.cmdOpenInSharePointJ.Id = "adxRibbonButton_0f26af19aa9845a2a55489216f3fea54"
        Me.cmdOpenInSharePointJ.ImageMso = "WebPagePreview"
        Me.cmdOpenInSharePointJ.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenInSharePointJ.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdOpenInSharePointJ.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        Me.cmdOpenInSharePointJ.Visible = False
        '
        'dnPublishToJ
        '
        Me.dnPublishToJ.Caption = "Publish To..."
        Me.dnPublishToJ.Dynamic = True
        Me.dnPublishToJ.Id = "adxRibbonMenu_7d62947b23d046c3b14b7052cff7a18d"
        Me.dnPublishToJ.Image = 3
        Me.dnPublishToJ.ImageList = Me.il32
        Me.dnPublishToJ.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToJ.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnPublishToJ.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnPublishToFolderJ
        '
        Me.dnPublishToFolderJ.Caption = "Publish Folder To..."
        Me.dnPublishToFolderJ.Dynamic = True
        Me.dnPublishToFolderJ.Id = "adxRibbonMenu_0c62f93458f84b17a39c083ae5df12e1"
        Me.dnPublishToFolderJ.ImageMso = "MenuPublish"
        Me.dnPublishToFolderJ.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToFolderJ.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnPublishToFolderJ.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnViewsJ
        '
        Me.dnViewsJ.Caption = "Current View"
        Me.dnViewsJ.Dynamic = True
        Me.dnViewsJ.Id = "adxRibbonMenu_216f490799054a95aaf155e924aa089a"
        Me.dnViewsJ.ImageMso = "WatchWindow"
        Me.dnViewsJ.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnViewsJ.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnViewsJ.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnHelpPopupJ
        '
        Me.dnHelpPopupJ.Caption = "Help"
        Me.dnHelpPopupJ.Controls.Add(Me.cmdHelpTopicsJ)
        Me.dnHelpPopupJ.Controls.Add(Me.cmdRegisterJ)
        Me.dnHelpPopupJ.Controls.Add(Me.cmdVideoTourJ)
        Me.dnHelpPopupJ.Controls.Add(Me.cmdProductPageJ)
        Me.dnHelpPopupJ.Controls.Add(Me.cmdCheckUpdateJ)
        Me.dnHelpPopupJ.Controls.Add(Me.cmdAboutJ)
        Me.dnHelpPopupJ.Id = "adxRibbonMenu_c4ae9ad25ec94b76afd2887503963ba9"
        Me.dnHelpPopupJ.ImageMso = "Help"
        Me.dnHelpPopupJ.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnHelpPopupJ.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnHelpPopupJ.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdHelpTopicsJ
        '
        Me.cmdHelpTopicsJ.Caption = "Help Topics"
        Me.cmdHelpTopicsJ.Id = "adxRibbonButton_c778296497154d6ca201d43916a69e1b"
        Me.cmdHelpTopicsJ.ImageMso = "Help"
        Me.cmdHelpTopicsJ.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopicsJ.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdRegisterJ
        '
        Me.cmdRegisterJ.Caption = "License Information"
        Me.cmdRegisterJ.Id = "adxRibbonButton_6896181257d549a9b80ac776dc46c419"
        Me.cmdRegisterJ.ImageMso = "NeedPassword"
        Me.cmdRegisterJ.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdRegisterJ.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdVideoTourJ
        '
        Me.cmdVideoTourJ.Caption = "Video Tour"
        Me.cmdVideoTourJ.Id = "adxRibbonButton_4886e4ed70f0442ebbd819d5e2e0a2cf"
        Me.cmdVideoTourJ.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTourJ.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTourJ.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdProductPageJ
        '
        Me.cmdProductPageJ.Caption = "Home Page"
        Me.cmdProductPageJ.Id = "adxRibbonButton_6cf7d911f01d4bd588d1c9012a9d838a"
        Me.cmdProductPageJ.ImageMso = "HyperlinkInsert"
        Me.cmdProductPageJ.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdProductPageJ.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdCheckUpdateJ
        '
        Me.cmdCheckUpdateJ.Caption = "Check Updates"
        Me.cmdCheckUpdateJ.Id = "adxRibbonButton_4232991038fd4d118c9c3fc0520f0a7f"
        Me.cmdCheckUpdateJ.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdateJ.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAboutJ
        '
        Me.cmdAboutJ.Caption = "About"
        Me.cmdAboutJ.Id = "adxRibbonButton_d85d51c625ca4925a378b1d676c7f6b2"
        Me.cmdAboutJ.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAboutJ.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'DPOSExplorerCalendarContext
        '
        Me.DPOSExplorerCalendarContext.Caption = "Personal DataPublisher"
        Me.DPOSExplorerCalendarContext.Context = "Outlook.TabSetAppointment"
        Me.DPOSExplorerCalendarContext.Controls.Add(Me.DPOSExplorerCalendarContextGroup)
        Me.DPOSExplorerCalendarContext.Id = "adxRibbonTab_a718d9e950314ee4a1727c07049b68b7"
        Me.DPOSExplorerCalendarContext.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'DPOSExplorerCalendarContextGroup
        '
        Me.DPOSExplorerCalendarContextGroup.Caption = "Personal DataPublisher"
        Me.DPOSExplorerCalendarContextGroup.Controls.Add(Me.dnAdminSettingsCC)
        Me.DPOSExplorerCalendarContextGroup.Controls.Add(Me.sepCalCC1)
        Me.DPOSExplorerCalendarContextGroup.Controls.Add(Me.cmdUpdateCC)
        Me.DPOSExplorerCalendarContextGroup.Controls.Add(Me.cmdDeleteCC)
        Me.DPOSExplorerCalendarContextGroup.Controls.Add(Me.cmdUntagCC)
        Me.DPOSExplorerCalendarContextGroup.Controls.Add(Me.cmdOpenInSharePointCC)
        Me.DPOSExplorerCalendarContextGroup.Controls.Add(Me.dnPublishToCC)
        Me.DPOSExplorerCalendarContextGroup.Controls.Add(Me.dnPublishToFolderCC)
        Me.DPOSExplorerCalendarContextGroup.Controls.Add(Me.dnViewsCC)
        Me.DPOSExplorerCalendarContextGroup.Controls.Add(Me.dnHelpPopupCC)
        Me.DPOSExplorerCalendarContextGroup.Id = "adxRibbonGroup_b7784340fdef4520a24844011bce399c"
        Me.DPOSExplorerCalendarContextGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.DPOSExplorerCalendarContextGroup.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'dnAdminSettingsCC
        '
        Me.dnAdminSettingsCC.Caption = "Settings..."
        Me.dnAdminSettingsCC.Controls.Add(Me.cmdAdminConfigureListsForFolderCC)
        Me.dnAdminSettingsCC.Controls.Add(Me.cmdAdminConfigureCommonListsCC)
        Me.dnAdminSettingsCC.Controls.Add(Me.cmdAutomationCC)
        Me.dnAdminSettingsCC.Controls.Add(Me.cmdAdminConfigureSettingsCC)
        Me.dnAdminSettingsCC.Id = "adxRibbonMenu_c07ef48220d1475e9e063a5773490c09"
        Me.dnAdminSettingsCC.ImageMso = "SiteCollectionAdmins"
        Me.dnAdminSettingsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnAdminSettingsCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnAdminSettingsCC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdAdminConfigureListsForFolderCC
        '
        Me.cmdAdminConfigureListsForFolderCC.Caption = "Configure SharePoint Lists for this folder"
        Me.cmdAdminConfigureListsForFolderCC.Id = "adxRibbonButton_dcef866fde1e47b69296667f04281a6e"
        Me.cmdAdminConfigureListsForFolderCC.ImageMso = "SubmitOptions"
        Me.cmdAdminConfigureListsForFolderCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureListsForFolderCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminConfigureCommonListsCC
        '
        Me.cmdAdminConfigureCommonListsCC.Caption = "Configure Common SharePoint Lists"
        Me.cmdAdminConfigureCommonListsCC.Id = "adxRibbonButton_155039bfe7304014b09fa2a6796dd2de"
        Me.cmdAdminConfigureCommonListsCC.ImageMso = "SubmitOptions"
        Me.cmdAdminConfigureCommonListsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureCommonListsCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAutomationCC
        '
        Me.cmdAutomationCC.Caption = "Automatic Publishing..."
        Me.cmdAutomationCC.Id = "adxRibbonButton_b3e4452d52264023a3081486693b5337"
        Me.cmdAutomationCC.ImageMso = "AdministrationHome"
        Me.cmdAutomationCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAutomationCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminConfigureSettingsCC
        '
        Me.cmdAdminConfigureSettingsCC.Caption = "Preferences"
        Me.cmdAdminConfigureSettingsCC.Id = "adxRibbonButton_c4d8654fe6134af2860018d3d95976ee"
        Me.cmdAdminConfigureSettingsCC.ImageMso = "ComAddInsDialog"
        Me.cmdAdminConfigureSettingsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureSettingsCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'sepCalCC1
        '
        Me.sepCalCC1.Id = "adxRibbonSeparator_e67786ca1e3f43e2be337c55201d5661"
        Me.sepCalCC1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUpdateCC
        '
        Me.cmdUpdateCC.Caption = "Update"
        Me.cmdUpdateCC.Id = "adxRibbonButton_525bf67914dc479497bbb055fb1ea535"
        Me.cmdUpdateCC.ImageMso = "ReviewAcceptChange"
        Me.cmdUpdateCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUpdateCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdDeleteCC
        '
        Me.cmdDeleteCC.Caption = "Delete"
        Me.cmdDeleteCC.Id = "adxRibbonButton_8b89321520014861b005b65bb1c7e803"
        Me.cmdDeleteCC.ImageMso = "ReviewRejectChange"
        Me.cmdDeleteCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdDeleteCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUntagCC
        '
        Me.cmdUntagCC.Caption = "Untag"
        Me.cmdUntagCC.Id = "adxRibbonButton_91a23ac4cb104f42a518c6ecd1a662f0"
        Me.cmdUntagCC.ImageMso = "PageNumbersRemove"
        Me.cmdUntagCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdOpenInSharePointCC
        '
        Me.cmdOpenInSharePointCC.Caption = "Open"
        Me.cmdOpenInSharePointCC.Id = "adxRibbonButton_befc85a55aed433e80162e5e540b855d"
        Me.cmdOpenInSharePointCC.ImageMso = "WebPagePreview"
        Me.cmdOpenInSharePointCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenInSharePointCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdOpenInSharePointCC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnPublishToCC
        '
        Me.dnPublishToCC.Caption = "Publish To..."
        Me.dnPublishToCC.Dynamic = True
        Me.dnPublishToCC.Id = "adxRibbonMenu_b374310c31724e029b2703e7a0f4e838"
        Me.dnPublishToCC.Image = 1
        Me.dnPublishToCC.ImageList = Me.il32
        Me.dnPublishToCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnPublishToCC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnPublishToFolderCC
        '
        Me.dnPublishToFolderCC.Caption = "Publish Folder To..."
        Me.dnPublishToFolderCC.Dynamic = True
        Me.dnPublishToFolderCC.Id = "adxRibbonMenu_79dd0d6dcccc49baa59356d7dea351f0"
        Me.dnPublishToFolderCC.ImageMso = "MenuPublish"
        Me.dnPublishToFolderCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToFolderCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnPublishToFolderCC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnViewsCC
        '
        Me.dnViewsCC.Caption = "Current View"
        Me.dnViewsCC.Dynamic = True
        Me.dnViewsCC.Id = "adxRibbonMenu_0c4334539f5b452eb5e0451530f2518d"
        Me.dnViewsCC.ImageMso = "WatchWindow"
        Me.dnViewsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnViewsCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnViewsCC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnHelpPopupCC
        '
        Me.dnHelpPopupCC.Caption = "Help"
        Me.dnHelpPopupCC.Controls.Add(Me.cmdHelpTopicsCC)
        Me.dnHelpPopupCC.Controls.Add(Me.cmdRegisterCC)
        Me.dnHelpPopupCC.Controls.Add(Me.cmdVideoTourCC)
        Me.dnHelpPopupCC.Controls.Add(Me.cmdProductPageCC)
        Me.dnHelpPopupCC.Controls.Add(Me.cmdAboutCC)
        Me.dnHelpPopupCC.Id = "adxRibbonMenu_646e3ecb066540a992d2764a5884be76"
        Me.dnHelpPopupCC.ImageMso = "Help"
        Me.dnHelpPopupCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnHelpPopupCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnHelpPopupCC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdHelpTopicsCC
        '
        Me.cmdHelpTopicsCC.Caption = "Help Topics"
        Me.cmdHelpTopicsCC.Id = "adxRibbonButton_ca2f156fc05f4e9789057281fb361ef7"
        Me.cmdHelpTopicsCC.ImageMso = "Help"
        Me.cmdHelpTopicsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopicsCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdRegisterCC
        '
        Me.cmdRegisterCC.Caption = "License Information"
        Me.cmdRegisterCC.Id = "adxRibbonButton_a3d5614a6bd7480389d3b486fc4b02db"
        Me.cmdRegisterCC.ImageMso = "NeedPassword"
        Me.cmdRegisterCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdRegisterCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdVideoTourCC
        '
        Me.cmdVideoTourCC.Caption = "Video Tour"
        Me.cmdVideoTourCC.Id = "adxRibbonButton_c19673728bc949f78a99331230f2a786"
        Me.cmdVideoTourCC.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTourCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTourCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdProductPageCC
        '
        Me.cmdProductPageCC.Caption = "Home Page"
        Me.cmdProductPageCC.Id = "adxRibbonButton_a57c07fc6b974ba5a64ab7784e10a44c"
        Me.cmdProductPageCC.ImageMso = "HyperlinkInsert"
        Me.cmdProductPageCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdProductPageCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAboutCC
        '
        Me.cmdAboutCC.Caption = "About Personal DataPublisher"
        Me.cmdAboutCC.Id = "adxRibbonButton_db822d5b8aa74422958e5086d16710a7"
        Me.cmdAboutCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAboutCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'AddinModule
        '
        Me.AddinName = "PeldeNor Personal DataPublisher Add-in"
        Me.Description = "Publish your Outlook data to SharePoint seamlessly"
        Me.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook

    End Sub

End Class
