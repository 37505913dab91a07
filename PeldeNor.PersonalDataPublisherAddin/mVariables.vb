Imports PeldeNor.PersonalDataPublisherHelper

''' <summary>
''' Holds the state and fixed names that the other modules share. Module fields live as long as the
''' add-in's process.
''' </summary>
Public Module mVariables
    ''' <summary>
    ''' Declared as Object, so RefreshRibbons calls Reload_Folder_Switch late-bound. The field stays
    ''' Nothing until assigned, and RefreshRibbons skips it then.
    ''' </summary>
    Public objAddinInstance As Object
    Public Const TOOLBARNAME As String = "Personal DataPublisher Addin"
    Public Const PRODUCTNAME As String = "Personal DataPublisher"
    Public Const APP_CODE As String = "DPOS"
    Public Const HELPCHM As String = "PersonalDataPublisher.pdf"
    Public Const PRODUCT_SITE As String = "DataPublisherSP"
    Public Const PUBLISHER_PROCESS_EXE As String = "PeldeNor.PersonalDataPublisherProcess"
    ''' <summary>
    ''' The 999999 message stops monitoring and sets this to Nothing before ReadValidSession runs.
    ''' </summary>
    Public colFolderMonitors As Collection
    Public blnValidSession As Boolean
    Public blnCurrentlyProcessing As Boolean
    ''' <summary>
    ''' Created when the module is first used, and PopupMessage routes every balloon through this
    ''' form.
    ''' </summary>
    Public fSilentForm As New frmSilent
    Public blnToolbarFlolder As Boolean = False

    ''' <summary>
    ''' These are the inspector and explorer command-bar IDs, and the explorer one has a Folder twin
    ''' formed by appending "Folder".
    ''' </summary>
    Public Const CONST_LIST_NAME_RIBBON_INSPECTOR As String = "cmdRibbonButtonSPListI"
    Public Const CONST_LIST_NAME_COMMANDBAR_INSPECTOR As String = "cmdCommandButtonSPListI"
    Public Const CONST_LIST_NAME_COMMANDBAR_EXPLORER As String = "cmdCommandButtonSPListE"
    Public Const CONST_LIST_NAME_COMMANDBAR_EXPLORER_FOLDER As String = "cmdCommandButtonSPListEFolder"

    Public Const CONST_VIEWS_DROP_DOWN_COMMANDBAR_EXPLORER As String = "cmdCommandButtonViewsI"

    ''' <summary>
    ''' This explorer ribbon group has seven entries whose constant names end in M, A, AT, CC, K, T
    ''' and J.
    ''' </summary>
    Public Const CONST_LIST_NAME_RIBBON_EXPLORER_M As String = "cmdRibbonButtonSPListTPSEM"
    Public Const CONST_LIST_NAME_RIBBON_EXPLORER_A As String = "cmdRibbonButtonSPListETPSA"
    Public Const CONST_LIST_NAME_RIBBON_EXPLORER_AT As String = "cmdRibbonButtonSPListETPSAT"
    Public Const CONST_LIST_NAME_RIBBON_EXPLORER_CC As String = "cmdRibbonButtonSPListETPSCC"
    Public Const CONST_LIST_NAME_RIBBON_EXPLORER_K As String = "cmdRibbonButtonSPListETPSK"
    Public Const CONST_LIST_NAME_RIBBON_EXPLORER_T As String = "cmdRibbonButtonSPListETPST"
    Public Const CONST_LIST_NAME_RIBBON_EXPLORER_J As String = "cmdRibbonButtonSPListETPSJ"

    ''' <summary>
    ''' Each value here is the matching value above with "Folder" appended, so both groups must
    ''' change together.
    ''' </summary>
    Public Const CONST_LIST_NAME_RIBBON_EXPLORER_M_FOLDER As String = "cmdRibbonButtonSPListTPSEMFolder"
    Public Const CONST_LIST_NAME_RIBBON_EXPLORER_A_FOLDER As String = "cmdRibbonButtonSPListETPSAFolder"
    Public Const CONST_LIST_NAME_RIBBON_EXPLORER_AT_FOLDER As String = "cmdRibbonButtonSPListETPSATFolder"
    Public Const CONST_LIST_NAME_RIBBON_EXPLORER_CC_FOLDER As String = "cmdRibbonButtonSPListETPSCCFolder"
    Public Const CONST_LIST_NAME_RIBBON_EXPLORER_K_FOLDER As String = "cmdRibbonButtonSPListETPSKFolder"
    Public Const CONST_LIST_NAME_RIBBON_EXPLORER_T_FOLDER As String = "cmdRibbonButtonSPListETPSTFolder"
    Public Const CONST_LIST_NAME_RIBBON_EXPLORER_J_FOLDER As String = "cmdRibbonButtonSPListETPSJFolder"

    ''' <summary>
    ''' The constant names here end in the same seven suffixes as the two explorer ribbon groups
    ''' above.
    ''' </summary>
    Public Const CONST_VIEWS_DROP_DOWN_RIBBON_EXPLORER_M As String = "cmdRibbonButtonViewsETPSM"
    Public Const CONST_VIEWS_DROP_DOWN_RIBBON_EXPLORER_A As String = "cmdRibbonButtonViewsETPSA"
    Public Const CONST_VIEWS_DROP_DOWN_RIBBON_EXPLORER_AT As String = "cmdRibbonButtonViewsETPSAT"
    Public Const CONST_VIEWS_DROP_DOWN_RIBBON_EXPLORER_CC As String = "cmdRibbonButtonViewsETPSCC"
    Public Const CONST_VIEWS_DROP_DOWN_RIBBON_EXPLORER_K As String = "cmdRibbonButtonViewsETPSK"
    Public Const CONST_VIEWS_DROP_DOWN_RIBBON_EXPLORER_T As String = "cmdRibbonButtonViewsETPST"
    Public Const CONST_VIEWS_DROP_DOWN_RIBBON_EXPLORER_J As String = "cmdRibbonButtonViewsETPSJ"
    ''' <summary>
    ''' Starts as an empty string until some code assigns a view ID.
    ''' </summary>
    Public SelectedViewID As String = ""
End Module
