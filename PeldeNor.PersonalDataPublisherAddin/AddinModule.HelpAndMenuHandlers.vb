' Routes clicks on Outlook ribbon and menu controls to shared routines in mMain, so the same
' command repeated on several tabs and menus, such as help, video tour, license, product page,
' about, update, delete, untag, upgrade check and open in SharePoint, behaves the same from every
' copy. The OnCreate handlers fill each "publish to" drop-down when it is built by passing the
' event arguments, a control-id prefix and the drop-down itself to a shared list builder. The Quit
' handler disposes the tray icon held by fSilentForm as Outlook shuts down. cMonitorFolder keeps
' one watched Outlook.Items collection together with its key and common-list flag, and hands each
' newly added item to PublishNewItemToSharePoint with those values.
Imports Microsoft.Office.Core
Imports AddinExpress.MSO
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Windows.Forms
Imports System.Resources
Imports System.Security.Principal
Imports System.Security
Imports System.Security.AccessControl
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Runtime.Serialization.Formatters
Imports System.ComponentModel
Imports PeldeNor.PersonalDataPublisherHelper
Imports PeldeNor.PersonalDataPublisherHelper.modCode
Imports PeldeNor.PersonalDataPublisherHelper.modFunctions
Imports PeldeNor.PersonalDataPublisherHelper.modRibbonFunctions
Imports PeldeNor.PersonalDataPublisherHelper.modDelete
Imports PeldeNor.PersonalDataPublisherHelper.modDisplayForms
Imports PeldeNor.PersonalDataPublisherHelper.mOutlookCode
Imports PeldeNor.PersonalDataPublisherHelper.modII_T105
Imports PeldeNor.PersonalDataPublisherHelper.mProgress
Imports PeldeNor.PersonalDataPublisherHelper.modWLM
Imports PeldeNor.PersonalDataPublisherHelper.modHtmlToCSS
Imports PeldeNor.PersonalDataPublisherHelper.ThisAddIn


Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "Ribbon Interface - Context Tab"

    ''' <summary>
    ''' Each folder drop-down passes its own id prefix, so the buttons built for one drop-down get
    ''' ids distinct from those of the others; the drop-down is passed as well so the builder knows
    ''' which control to fill.
    ''' </summary>
    Private Sub dnPublishToFolderA_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToFolderA.OnCreate
        Me.ListAllSPSitesInDropDownRibbon_Folder(e, "cmdRibbonButtonSPListETPSAFolder", Me.dnPublishToFolderA)
    End Sub

    ''' <summary>
    ''' Same pattern as the handler above, with its own prefix and drop-down; a new drop-down needs
    ''' its own handler of this shape and a new unique prefix.
    ''' </summary>
    Private Sub dnPublishToFolderAT_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToFolderAT.OnCreate
        Me.ListAllSPSitesInDropDownRibbon_Folder(e, "cmdRibbonButtonSPListETPSATFolder", Me.dnPublishToFolderAT)
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control, with its own prefix and drop-down.
    ''' </summary>
    Private Sub dnPublishToFolderCC_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToFolderCC.OnCreate
        Me.ListAllSPSitesInDropDownRibbon_Folder(e, "cmdRibbonButtonSPListETPSCCFolder", Me.dnPublishToFolderCC)
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control, with its own prefix and drop-down.
    ''' </summary>
    Private Sub dnPublishToFolderK_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToFolderK.OnCreate
        Me.ListAllSPSitesInDropDownRibbon_Folder(e, "cmdRibbonButtonSPListETPSKFolder", Me.dnPublishToFolderK)
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control, with its own prefix and drop-down.
    ''' </summary>
    Private Sub dnPublishToFolderT_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToFolderT.OnCreate
        Me.ListAllSPSitesInDropDownRibbon_Folder(e, "cmdRibbonButtonSPListETPSTFolder", Me.dnPublishToFolderT)
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control, with its own prefix and drop-down.
    ''' </summary>
    Private Sub dnPublishToFolderJ_OnCreate(sender As Object, e As ADXRibbonCreateMenuEventArgs) Handles dnPublishToFolderJ.OnCreate
        Me.ListAllSPSitesInDropDownRibbon_Folder(e, "cmdRibbonButtonSPListETPSJFolder", Me.dnPublishToFolderJ)
    End Sub


    ''' <summary>
    ''' Every open-in-SharePoint control, whatever its suffix, calls the same routine with no
    ''' arguments, so that routine must work out the target item itself and not from the control
    ''' that was clicked.
    ''' </summary>
    Private Sub cmdOpenInSharePointT_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdOpenInSharePointT.OnClick
        OpenTicketFromSharePointInWebBrowser()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdOpenInSharePointAT_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdOpenInSharePointAT.OnClick
        OpenTicketFromSharePointInWebBrowser()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdOpenInSharePointCC_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdOpenInSharePointCC.OnClick
        OpenTicketFromSharePointInWebBrowser()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdOpenInSharePointK_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles cmdOpenInSharePointK.OnClick
        OpenTicketFromSharePointInWebBrowser()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdOpenInSharePointM_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles cmdOpenInSharePointM.OnClick
        OpenTicketFromSharePointInWebBrowser()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdOpenInSharePointA_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles cmdOpenInSharePointA.OnClick
        OpenTicketFromSharePointInWebBrowser()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdOpenInSharePointI_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles cmdOpenInSharePointI.OnClick
        OpenTicketFromSharePointInWebBrowser()
    End Sub


    ''' <summary>
    ''' Handlers that take only a sender use a different event signature from the ribbon OnClick
    ''' handlers above, but they reach the same routine.
    ''' </summary>
    Private Sub cmdOpenInSharePointIC_Click(sender As Object) Handles cmdOpenInSharePointIC.Click
        OpenTicketFromSharePointInWebBrowser()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdOpenInSharePoint_Click(sender As Object) Handles cmdOpenInSharePoint.Click
        OpenTicketFromSharePointInWebBrowser()
    End Sub


    ''' <summary>
    ''' With Resume Next in force, any failure while disposing the icon is skipped rather than
    ''' raised, so Outlook's shutdown goes on whatever happens here.
    ''' </summary>
    Private Sub adxOutlookEvents_Quit(sender As System.Object, e As System.EventArgs) Handles adxOutlookEvents.Quit
10:     On Error Resume Next
        '05-03-2014
20:     If Not fSilentForm Is Nothing Then
30:         fSilentForm.DisposeIcon()
40:     End If

50:     Err.Clear()

60:     Exit Sub

' The numeric labels on the statements let Erl() report the last numbered line reached, which is
' passed to the global handler along with the routine name.
ErrorHandler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "AddinModule.Outlook_Quit")
    End Sub

    ''' <summary>
    ''' The help, video, register, product-page and about buttons come in one copy per ribbon
    ''' suffix, and each copy only forwards to mMain; a change in behaviour belongs in mMain, not in
    ''' these handlers.
    ''' </summary>
    Private Sub cmdHelpTopicsM_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdHelpTopicsM.OnClick
        mMain.OpenHelpFile()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdHelpTopicsA_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdHelpTopicsA.OnClick
        mMain.OpenHelpFile()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdHelpTopicsAT_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdHelpTopicsAT.OnClick
        mMain.OpenHelpFile()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdHelpTopicsCC_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdHelpTopicsCC.OnClick
        mMain.OpenHelpFile()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdHelpTopicsK_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles cmdHelpTopicsK.OnClick
        mMain.OpenHelpFile()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdHelpTopicsJ_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdHelpTopicsJ.OnClick
        mMain.OpenHelpFile()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdHelpTopicsT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles cmdHelpTopicsT.OnClick
        mMain.OpenHelpFile()
    End Sub

    ''' <summary>
    ''' Every video-tour control forwards to the same mMain routine.
    ''' </summary>
    Private Sub cmdVideoTourM_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdVideoTourM.OnClick
        mMain.OpenVideoTour()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdVideoTourA_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdVideoTourA.OnClick
        mMain.OpenVideoTour()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdVideoTourAT_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdVideoTourAT.OnClick
        mMain.OpenVideoTour()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdVideoTourCC_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdVideoTourCC.OnClick
        mMain.OpenVideoTour()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdVideoTourJ_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdVideoTourJ.OnClick
        mMain.OpenVideoTour()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdVideoTourK_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles cmdVideoTourK.OnClick
        mMain.OpenVideoTour()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdVideoTourT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles cmdVideoTourT.OnClick
        mMain.OpenVideoTour()
    End Sub

    ''' <summary>
    ''' Every register control forwards to the same license routine in mMain.
    ''' </summary>
    Private Sub cmdRegisterM_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdRegisterM.OnClick
        mMain.subLicenseInformation()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdRegisterA_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdRegisterA.OnClick
        mMain.subLicenseInformation()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdRegisterAT_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdRegisterAT.OnClick
        mMain.subLicenseInformation()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdRegisterCC_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdRegisterCC.OnClick
        mMain.subLicenseInformation()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdRegisterJ_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdRegisterJ.OnClick
        mMain.subLicenseInformation()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdRegisterK_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles cmdRegisterK.OnClick
        mMain.subLicenseInformation()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdRegisterT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles cmdRegisterT.OnClick
        mMain.subLicenseInformation()
    End Sub

    ''' <summary>
    ''' Every product-page control forwards to the same mMain routine.
    ''' </summary>
    Private Sub cmdProductPageM_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdProductPageM.OnClick
        mMain.subVisitProductPage()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdProductPageA_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdProductPageA.OnClick
        mMain.subVisitProductPage()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdProductPageAT_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdProductPageAT.OnClick
        mMain.subVisitProductPage()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdProductPageCC_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdProductPageCC.OnClick
        mMain.subVisitProductPage()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdProductPageK_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles cmdProductPageK.OnClick
        mMain.subVisitProductPage()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdProductPageJ_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdProductPageJ.OnClick
        mMain.subVisitProductPage()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdProductPageT_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdProductPageT.OnClick
        mMain.subVisitProductPage()
    End Sub

    ''' <summary>
    ''' Every about control forwards to the same mMain dialog routine.
    ''' </summary>
    Private Sub cmdAboutM_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAboutM.OnClick
        mMain.showAboutDialog()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdAboutA_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAboutA.OnClick
        mMain.showAboutDialog()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdAboutAT_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAboutAT.OnClick
        mMain.showAboutDialog()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdAboutCC_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAboutCC.OnClick
        mMain.showAboutDialog()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdAboutJ_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAboutJ.OnClick
        mMain.showAboutDialog()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdAboutK_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles cmdAboutK.OnClick
        mMain.showAboutDialog()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdAboutT_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles cmdAboutT.OnClick
        mMain.showAboutDialog()
    End Sub

#End Region

#Region "Ribbon Interface - Menu"

    ''' <summary>
    ''' The mapping dialog gets the folder shown in the active explorer, so the lists it sets up
    ''' belong to that folder; the common-lists command below passes Nothing to the same dialog
    ''' instead.
    ''' </summary>
    Private Sub cmdAdminConfigureListsForFolder_Click(ByVal sender As Object) Handles cmdAdminConfigureListsForFolder.Click
        mMain.subShowMappingDialog(oua.ActiveExplorer.CurrentFolder)
    End Sub

    ''' <summary>
    ''' Nothing in place of a folder selects the common-list mode of the same mapping dialog used
    ''' for per-folder lists.
    ''' </summary>
    Private Sub cmdAdminConfigureCommonLists_Click(ByVal sender As Object) Handles cmdAdminConfigureCommonLists.Click
        mMain.subShowMappingDialog(Nothing)
    End Sub

    ''' <summary>
    ''' Opens the automation dialog in mMain; no folder is passed.
    ''' </summary>
    Private Sub cmdAutomation_Click(ByVal sender As Object) Handles cmdAutomation.Click
        mMain.subShowAutomationDialog()
    End Sub

    ''' <summary>
    ''' The update, delete and untag menu commands take no arguments, so the mMain routines decide
    ''' for themselves which items to act on.
    ''' </summary>
    Private Sub cmdUpdate_Click(ByVal sender As Object) Handles cmdUpdate.Click
        mMain.UpdatePublishedItemToSharePoint()
    End Sub

    ''' <summary>
    ''' Same pattern as the update command above, calling the delete routine in mMain.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As Object) Handles cmdDelete.Click
        mMain.DeleteItems_Ribbon()
    End Sub

    ''' <summary>
    ''' Same pattern as the update command above, calling the untag routine in mMain.
    ''' </summary>
    Private Sub cmdUntag_Click(ByVal sender As Object) Handles cmdUntag.Click
        mMain.subEmptyPublishedTagsFromOutlookItems()
    End Sub


    ''' <summary>
    ''' These menu handlers call the help, license, product-page and about routines without the
    ''' mMain qualifier, so the names are resolved through the imported modules.
    ''' </summary>
    Private Sub cmdHelpTopics_Click(ByVal sender As Object) Handles cmdHelpTopics.Click
        OpenHelpFile()
    End Sub

    ''' <summary>
    ''' Unqualified call, as described for the help command above.
    ''' </summary>
    Private Sub cmdRegister_Click(ByVal sender As Object) Handles cmdRegister.Click
        subLicenseInformation()
    End Sub

    ''' <summary>
    ''' Unlike its neighbours, this call names mMain explicitly.
    ''' </summary>
    Private Sub cmdVideoTour_Click(sender As Object) Handles cmdVideoTour.Click
        mMain.OpenVideoTour()
    End Sub

    ''' <summary>
    ''' Unqualified call, as described for the help command above.
    ''' </summary>
    Private Sub cmdProductPage_Click(ByVal sender As Object) Handles cmdProductPage.Click
        subVisitProductPage()
    End Sub

    ''' <summary>
    ''' Unqualified call, as described for the help command above.
    ''' </summary>
    Private Sub cmdAbout_Click(ByVal sender As Object) Handles cmdAbout.Click
        showAboutDialog()
    End Sub

    ''' <summary>
    ''' The update, delete and untag commands exist both as sender-only Click handlers and as ribbon
    ''' OnClick handlers; every pair calls the same mMain routine.
    ''' </summary>
    Private Sub cmdUpdateIC_Click(sender As Object) Handles cmdUpdateIC.Click
        mMain.UpdatePublishedItemToSharePoint()
    End Sub

    ''' <summary>
    ''' Same as the update command above, calling the delete routine.
    ''' </summary>
    Private Sub cmdDeleteIC_Click(sender As Object) Handles cmdDeleteIC.Click
        mMain.DeleteItems_Ribbon()
    End Sub

    ''' <summary>
    ''' Same as the update command above, calling the delete routine.
    ''' </summary>
    Private Sub cmdDeleteI_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles cmdDeleteI.OnClick
        mMain.DeleteItems_Ribbon()
    End Sub

    ''' <summary>
    ''' Same as the update command above, calling the update routine.
    ''' </summary>
    Private Sub cmdUpdateI_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles cmdUpdateI.OnClick
        mMain.UpdatePublishedItemToSharePoint()
    End Sub

    ''' <summary>
    ''' Same as the update command above, calling the untag routine.
    ''' </summary>
    Private Sub cmdUntagIC_Click(sender As Object) Handles cmdUntagIC.Click
        mMain.subEmptyPublishedTagsFromOutlookItems()
    End Sub

    ''' <summary>
    ''' Same as the update command above, calling the untag routine.
    ''' </summary>
    Private Sub cmdUntagI_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles cmdUntagI.OnClick
        mMain.subEmptyPublishedTagsFromOutlookItems()
    End Sub

    ''' <summary>
    ''' Unlike the folder drop-downs, this one uses the list builder without the _Folder suffix and
    ''' passes an extra False argument.
    ''' </summary>
    Private Sub dnPublishToI_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToI.OnCreate
        Me.ListAllSPSitesInDropDownRibbon(e, "cmdRibbonButtonSPListI", Me.dnPublishToI, False)
    End Sub

    ''' <summary>
    ''' Every check-update control passes the same False argument to subCheckUpgrade, so all of them
    ''' start the check in the same way.
    ''' </summary>
    Private Sub cmdCheckUpdateM_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdCheckUpdateM.OnClick
        subCheckUpgrade(False)
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdCheckUpdateAT_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdCheckUpdateAT.OnClick
        subCheckUpgrade(False)
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdCheckUpdateK_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdCheckUpdateK.OnClick
        subCheckUpgrade(False)
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdCheckUpdateA_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdCheckUpdateA.OnClick
        subCheckUpgrade(False)
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdCheckUpdateJ_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdCheckUpdateJ.OnClick
        subCheckUpgrade(False)
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdCheckUpdateT_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdCheckUpdateT.OnClick
        subCheckUpgrade(False)
    End Sub

    ''' <summary>
    ''' Joins the other open-in-SharePoint handlers in calling the same argument-less routine.
    ''' </summary>
    Private Sub cmdOpenInSharePointJ_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdOpenInSharePointJ.OnClick
        OpenTicketFromSharePointInWebBrowser()
    End Sub

    ''' <summary>
    ''' Unqualified call to the settings routine, resolved through the imported modules.
    ''' </summary>
    Private Sub cmdAdminConfigureSettings_Click(ByVal sender As Object) Handles cmdAdminConfigureSettings.Click
        showSettings()
    End Sub


    ''' <summary>
    ''' The sender-only Click handler and the ribbon OnClick handler below both open help through
    ''' the same unqualified call.
    ''' </summary>
    Private Sub cmdHelpIC_Click(sender As Object) Handles cmdHelpIC.Click
        OpenHelpFile()
    End Sub

    ''' <summary>
    ''' Same as the handler above, for this control.
    ''' </summary>
    Private Sub cmdHelpI_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As System.Boolean) Handles cmdHelpI.OnClick
        OpenHelpFile()
    End Sub


#End Region


End Class


''' <summary>
''' One instance exists per watched folder; because ouiMailItems is declared WithEvents, assigning
''' an Items collection to it hooks ItemAdd, and setting it to Nothing unhooks it.
''' </summary>
Public Class cMonitorFolder
    ' Wrap object with class to allow multiple monitored folders
    Public WithEvents ouiMailItems As Outlook.Items
    ''' <summary>
    ''' Passed unchanged to PublishNewItemToSharePoint with every added item, so each folder's items
    ''' are published under that folder's own key.
    ''' </summary>
    Public strKey As String
    ''' <summary>
    ''' Passed with the key to tell PublishNewItemToSharePoint whether this folder uses the common
    ''' lists rather than lists of its own.
    ''' </summary>
    Public blnCommonList As Boolean

    ''' <summary>
    ''' Each item added to the watched collection is handed straight to the publisher; if that call
    ''' raises, Erl() returns 20 and the global handler logs 20 under "MonitorFolder.Items.Add", so
    ''' no error escapes the event.
    ''' </summary>
    Private Sub ouiMailItems_ItemAdd(ByVal Item As Object) Handles ouiMailItems.ItemAdd
10:     On Error GoTo ErrorHandler

20:     mMain.PublishNewItemToSharePoint(Item, strKey, blnCommonList)

30:     Exit Sub

' Reached only through On Error GoTo, so the sub returns at Exit Sub when publishing succeeds.
ErrorHandler:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MonitorFolder.Items.Add")
    End Sub

End Class
