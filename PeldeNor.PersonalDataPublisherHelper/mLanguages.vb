''' <summary>
''' User-facing message texts for folder and mailbox selection, licensing, permissions and exception
''' reporting, kept as constants so the wording lives in one place.
''' </summary>
Public Module mLanguages

    Public Const CONST_INVALID_FOLDER As String = "Invalid Folder"
    Public Const CONST_CLICK_PLUS_TO_ADD_FOLDER As String = "Click the plus (+) button to add the selected folder"
    Public Const CONST_CLICK_PLUS_TO_ADD_MAILBOX As String = "Click the plus (+) button to add the selected mailbox"
    Public Const CONST_DIALOG_SELECT_MAILBOX As String = "Select an exchange mailbox to monitor"
    ''' <summary>
    ''' The marker [LF] stands where the number of remaining days belongs, so the text needs that
    ''' value put in before it is shown.
    ''' </summary>
    Public Const CONST_LICENSE_TRAIL_DAYS_LEFT As String = "You have [LF] days left to evaluate the product."
    Public Const CONST_CHECK_PERMISSION As String = "Not adequate permission over the folder/items!"
    Public Const CONST_OUTLOOK2003_NEEDED As String = "Outlook 2003 or later required to use this application!"

    Public Const CONST_ERROR_RUNNING_EXE As String = "Exception occured when running the file"
    Public Const CONST_VIEW_REPORT As String = "View Report"
    Public Const CONST_HIDE_REPORT As String = "Hide Report"

    Public Const CONST_EXCEPTION_DESCRIPTION As String = "An unknown exception has occured. A report on the exception has been generated. It is highly recommended that you send this report to us to help diagnose the exception."
    ''' <summary>
    ''' This text names the 'View Report' button by its caption, so it must change together with
    ''' CONST_VIEW_REPORT.
    ''' </summary>
    Public Const CONST_EXCEPTION_DESCRIPTION_2 As String = "The information contained in this report is taken from this application for quality control only, not for marketing purposes or for monitoring individual users or machines. You can opt to view the detail of the report by clicking 'View Report' button."
    Public Const CONST_EXCEPTION_LEARN As String = "To learn more about the error reporting,"
    Public Const CONST_SEND_DIRECTLY As String = "Send directly"
    Public Const CONST_OPEN_EMAIL As String = "Open Email"

    Public Const CONST_TEMPORARY_LICENSE_ALREADY_USED As String = "Sorry, the temporary license has already been used!"

    Public Const LNGUNREG As String = "Unregistered version!"
    Public Const LNGTRIALENDED As String = "The trial period has lapsed! You need to register to use this application further!"
    Public Const CONST_ATTENDTION_NEEDED As String = "Attention Needed!"
    Public Const CONST_EXIT As String = "Exit"

    ''' <summary>
    ''' Unlike the texts above, this value is a short identifier rather than a sentence.
    ''' </summary>
    Public Const CONST_LINFO As String = "tpsLinfo"

End Module
