' Declares the controls of an Outlook add-in module built on Add-in Express, derived from
' ADXAddinModule and exposed to COM under the ProgId and Guid in its attributes. One set of
' commands (update, delete, untag, publish-to menus, views, admin settings, help, open in
' SharePoint) is declared several times. Each explorer ribbon tab and the inspector ribbon tab
' gets its own copy, and so do the explorer and inspector command bars. Suffixes on otherwise
' identical names keep the copies apart, so a change to one command may need repeating on each
' copy. Every control is held WithEvents, so its handlers bind through Handles clauses on these
' fields.
Imports AddinExpress.MSO
<System.Runtime.InteropServices.ProgId("PersonalDataPublisherAddin.AddinModule"), System.Runtime.InteropServices.Guid("E98F8023-5A0C-4919-829B-611D4998C288")> _
Partial Public Class AddinModule
    Inherits ADXAddinModule

    ''' <summary>
    ''' Each explorer ribbon tab carries its own copy of the controls. The journal tab and its group
    ''' are declared further down with fully qualified types.
    ''' </summary>
    Friend WithEvents DPOSExplorerMail As ADXRibbonTab
    Friend WithEvents DPOSExplorerCalendar As ADXRibbonTab
    Friend WithEvents DPOSExplorerCalendarTable As ADXRibbonTab
    Friend WithEvents DPOSExplorerTask As ADXRibbonTab
    Friend WithEvents DPOSExplorerContact As ADXRibbonTab
    ''' <summary>
    ''' These are the command-bar counterparts of the ribbon tabs: one bar for explorers and one for
    ''' inspectors. They hold the ADXCommandBarButton and ADXCommandBarPopup fields declared below.
    ''' </summary>
    Friend WithEvents DPOSExplorerC As ADXOlExplorerCommandBar
    Friend WithEvents DPOSInspectorC As ADXOlInspectorCommandBar
    Friend WithEvents DPOSInspector As ADXRibbonTab
    Friend WithEvents DPOSExplorerMailGroup As ADXRibbonGroup
    Friend WithEvents dnAdminSettingsM As ADXRibbonMenu
    Friend WithEvents cmdUpdateM As ADXRibbonButton
    Friend WithEvents cmdDeleteM As ADXRibbonButton
    Friend WithEvents cmdUntagM As ADXRibbonButton
    Friend WithEvents dnPublishToM As ADXRibbonMenu
    Friend WithEvents sepMail1 As ADXRibbonSeparator
    Friend WithEvents dnViewsM As ADXRibbonMenu
    Friend WithEvents dnHelpPopupM As ADXRibbonMenu
    Friend WithEvents cmdAdminConfigureListsForFolderM As ADXRibbonButton
    Friend WithEvents cmdAdminConfigureCommonListsM As ADXRibbonButton
    Friend WithEvents cmdAdminConfigureSettingsM As ADXRibbonButton
    Friend WithEvents cmdAutomationM As ADXRibbonButton
    Friend WithEvents dnPublishToFolderM As ADXRibbonMenu
    Friend WithEvents cmdHelpTopicsM As ADXRibbonButton
    Friend WithEvents cmdRegisterM As ADXRibbonButton
    Friend WithEvents cmdVideoTourM As ADXRibbonButton
    Friend WithEvents cmdProductPageM As ADXRibbonButton
    Friend WithEvents cmdAboutM As ADXRibbonButton
    ''' <summary>
    ''' This is the source of application-level Outlook events. Because it is held WithEvents,
    ''' assigning a new instance moves any Handles-bound handlers to that instance.
    ''' </summary>
    Friend WithEvents adxOutlookEvents As ADXOutlookAppEvents
    Friend WithEvents DPOSExplorerCalendarTableGroup As ADXRibbonGroup
    Friend WithEvents dnAdminSettingsAT As ADXRibbonMenu
    Friend WithEvents cmdAdminConfigureListsForFolderAT As ADXRibbonButton
    Friend WithEvents cmdAdminConfigureCommonListsAT As ADXRibbonButton
    Friend WithEvents cmdAdminConfigureSettingsAT As ADXRibbonButton
    Friend WithEvents cmdAutomationAT As ADXRibbonButton
    Friend WithEvents sepCalTable1 As ADXRibbonSeparator
    Friend WithEvents cmdUpdateAT As ADXRibbonButton
    Friend WithEvents cmdDeleteAT As ADXRibbonButton
    Friend WithEvents cmdUntagAT As ADXRibbonButton
    Friend WithEvents dnPublishToAT As ADXRibbonMenu
    Friend WithEvents dnPublishToFolderAT As ADXRibbonMenu
    Friend WithEvents dnViewsAT As ADXRibbonMenu
    Friend WithEvents dnHelpPopupAT As ADXRibbonMenu
    Friend WithEvents cmdHelpTopicsAT As ADXRibbonButton
    Friend WithEvents cmdRegisterAT As ADXRibbonButton
    Friend WithEvents cmdVideoTourAT As ADXRibbonButton
    Friend WithEvents cmdProductPageAT As ADXRibbonButton
    Friend WithEvents cmdAboutAT As ADXRibbonButton
    Friend WithEvents DPOSExplorerContactGroup As ADXRibbonGroup
    Friend WithEvents dnAdminSettingsK As ADXRibbonMenu
    Friend WithEvents dnPublishToT As ADXRibbonMenu
    Friend WithEvents dnPublishToFolderT As ADXRibbonMenu
    Friend WithEvents dnViewsT As ADXRibbonMenu
    Friend WithEvents dnHelpPopupT As ADXRibbonMenu
    Friend WithEvents cmdHelpTopicsT As ADXRibbonButton
    Friend WithEvents cmdRegisterT As ADXRibbonButton
    Friend WithEvents cmdVideoTourT As ADXRibbonButton
    Friend WithEvents cmdProductPageT As ADXRibbonButton
    Friend WithEvents cmdAboutT As ADXRibbonButton
    ''' <summary>
    ''' The unsuffixed controls are command-bar types rather than ribbon types, so they belong to
    ''' the command bars declared above, not to any ribbon tab.
    ''' </summary>
    Friend WithEvents cmdTitle As ADXCommandBarButton
    Friend WithEvents dnAdminSettings As ADXCommandBarPopup
    Friend WithEvents cmdAdminConfigureListsForFolder As ADXCommandBarButton
    Friend WithEvents cmdAdminConfigureCommonLists As ADXCommandBarButton
    Friend WithEvents cmdAdminConfigureSettings As ADXCommandBarButton
    Friend WithEvents cmdAutomation As ADXCommandBarButton
    Friend WithEvents cmdUpdate As ADXCommandBarButton
    Friend WithEvents cmdDelete As ADXCommandBarButton
    Friend WithEvents cmdUntag As ADXCommandBarButton
    Friend WithEvents dnPublishTo As ADXCommandBarPopup
    Friend WithEvents dnPublishToFolder As ADXCommandBarPopup
    Friend WithEvents dnViews As ADXCommandBarPopup
    Friend WithEvents dnHelpPopup As ADXCommandBarPopup
    Friend WithEvents cmdHelpTopics As ADXCommandBarButton
    Friend WithEvents cmdRegister As ADXCommandBarButton
    Friend WithEvents cmdVideoTour As ADXCommandBarButton
    Friend WithEvents cmdProductPage As ADXCommandBarButton
    Friend WithEvents cmdAbout As ADXCommandBarButton
    ''' <summary>
    ''' The inspector copies, on both the command bar (I, IC) and the ribbon (I), carry only the
    ''' item-level commands: update, delete, untag and publish-to. They have no admin, views or help
    ''' menus.
    ''' </summary>
    Friend WithEvents cmdTitleI As ADXCommandBarButton
    Friend WithEvents cmdUpdateIC As ADXCommandBarButton
    Friend WithEvents cmdDeleteIC As ADXCommandBarButton
    Friend WithEvents cmdUntagIC As ADXCommandBarButton
    Friend WithEvents dnPublishToIC As ADXCommandBarPopup
    Friend WithEvents DPOSInspectorGroup As ADXRibbonGroup
    Friend WithEvents cmdUpdateI As ADXRibbonButton
    Friend WithEvents cmdDeleteI As ADXRibbonButton
    Friend WithEvents cmdUntagI As ADXRibbonButton
    Friend WithEvents dnPublishToI As ADXRibbonMenu

    ''' <summary>
    ''' Typed as Object rather than a specific Outlook item class, so it can refer to any kind of
    ''' item. Apart from components, it is the only private field.
    ''' </summary>
    Private objSelectedItem As Object

    ''' <summary>
    ''' An open-in-SharePoint command is declared for the command bars and for the ribbon copies,
    ''' including an A-suffixed copy that no other control here shares.
    ''' </summary>
    Friend WithEvents cmdOpenInSharePoint As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdOpenInSharePointM As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdOpenInSharePointAT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdOpenInSharePointK As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdOpenInSharePointA As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdOpenInSharePointT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdOpenInSharePointIC As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdOpenInSharePointI As AddinExpress.MSO.ADXRibbonButton
    ''' <summary>
    ''' The journal tab declares only its group, one admin settings menu and one admin button, a
    ''' smaller set than the other explorer tabs.
    ''' </summary>
    Friend WithEvents DPOSExplorerJournal As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents DPOSExplorerJournalGroup As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents dnAdminSettingsJ As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdAdminConfigureListsForFolderJ As AddinExpress.MSO.ADXRibbonButton

    ' Required by the Component Designer
    Private components As System.ComponentModel.IContainer

End Class
