''' <summary>
''' User-facing message texts kept as constants so forms and the license code share one wording. The
''' [LF] token in the trial message marks where a day count goes; these constants perform no
''' substitution themselves. CONST_LINFO is the settings key under which the license text is stored.
''' </summary>
Module mLanguages
    Public Const CONST_INVALID_FOLDER = "Invalid Folder"
    Public Const CONST_CLICK_PLUS_TO_ADD_FOLDER = "Click the plus (+) button to add the selected folder"
    Public Const CONST_CLICK_PLUS_TO_ADD_MAILBOX = "Click the plus (+) button to add the selected mailbox"
    Public Const CONST_DIALOG_SELECT_MAILBOX = "Select an exchange mailbox to monitor"

    Public Const CONST_LICENSE_TRAIL_DAYS_LEFT = "You have [LF] days left to evaluate the product."

    Public Const CONST_CHECK_PERMISSION = "Not adequate permission over the folder/items!"
    Public Const CONST_OUTLOOK2003_NEEDED = "Outlook 2003 or later required to use this application!"
    Public Const CONST_ERROR_RUNNING_EXE = "Exception occured when running the file"


    Public Const CONST_VIEW_REPORT = "View Report"
    Public Const CONST_HIDE_REPORT = "Hide Report"


    Public Const CONST_EXCEPTION_DESCRIPTION = "An unknown exception has occured. A report on the exception has been generated. It is highly recommended that you send this report to us to help diagnose the exception."
    Public Const CONST_EXCEPTION_DESCRIPTION_2 = "The information contained in this report is taken from this application for quality control only, not for marketing purposes or for monitoring individual users or machines. You can opt to view the detail of the report by clicking 'View Report' button."
    Public Const CONST_EXCEPTION_LEARN = "To learn more about the error reporting,"
    Public Const CONST_SEND_DIRECTLY = "Send directly"
    Public Const CONST_OPEN_EMAIL = "Open Email"

    Public Const CONST_TEMPORARY_LICENSE_ALREADY_USED = "Sorry, the temporary license has already been used!"

    ''' <summary>
    ''' subGetLicense appends the product name to this text to build its unregistered notice.
    ''' </summary>
    Public Const LNGUNREG = "Unregistered version!"


    ''' <summary>
    ''' subGetLicense adds this on a new line when the remaining trial days come out as 0.
    ''' </summary>
    Public Const LNGTRIALENDED = "The trial period has lapsed! You need to register to use this application further!"
    Public Const CONST_ATTENDTION_NEEDED = "Attention Needed!"
    Public Const CONST_EXIT = "Exit"

    '---Settings list---
    Public Const CONST_LINFO = "titLinfo"

End Module
