Imports System.Threading

''' <summary>
''' Program-wide state, texts and locks that the files of Form1 and frmOptions share.
''' Addresses are not held here: they come from the settings file (AppSettings).
''' </summary>
Friend Module modProxyEasy

#Region " Texts "
    ''' <summary>
    ''' A Const, so app_name can be set from it as another Const and g_strAppName can start from it.
    ''' </summary>
    Friend Const SYS_STR_APP_NAME As String = "ProxyEasy"
    ''' <summary>
    ''' ReadOnly rather than Const because Application.ProductVersion is read at run time from the
    ''' program's assembly, when the module is first used.
    ''' </summary>
    Friend ReadOnly SYS_STR_APP_VERSION As String = Application.ProductVersion
    Friend Const SYS_STR_STOP As String = "STOP"
    Friend Const SYS_STR_START As String = "START"
    Friend Const SYS_STR_CONTINUE As String = "CONTINUE"
    Friend Const SYS_STR_COMMA As String = ","
    Friend Const SYS_STR_COMMA_SPACES As String = ", "
    Friend Const SYS_STR_SPACE As String = " "
    Friend Const SYS_STR_COLON As String = ":"
    Friend Const SYS_STR_NONE As String = "none"
    Friend Const SYS_STR_LINE_BREAK As String = "<br>"
    Friend Const SYS_STR_JUST_IN_CASE_MULTIPLE_LINE_BREAKS As String = "<br><br>"
    Friend Const SYS_STR_TAG_TRIM As String = "<br>"
    Friend Const SYS_STR_HTTP As String = "http"
    Friend Const SYS_STR_HTTP_PREFIX As String = "http://"
    Friend Const SYS_STR_HTTPS_PREFIX As String = "https://"
    Friend Const SYS_STR_HTM As String = ".htm"
    ''' <summary>
    ''' MM is the month; in .NET format strings, lowercase mm would give minutes.
    ''' </summary>
    Friend Const SYS_STR_DATE_FORMAT As String = "yyyy-MM-dd"
    Friend Const SYS_STR_DATE_RANGE_SEPARATOR As String = " - "
    Friend Const SYS_STR_TITLE_SEPARATOR As String = " "
    ''' <summary>
    ''' Each title text begins with a space, so it is appended straight to the program name:
    ''' SYS_STR_APP_NAME &amp; SYS_STR_TITLE_REGISTERED gives "ProxyEasy (Registered)".
    ''' </summary>
    Friend Const SYS_STR_TITLE_UNREGISTERED As String = " (Unregistered)"
    Friend Const SYS_STR_TITLE_INVALID_LICENSE As String = " (Invalid license)"
    Friend Const SYS_STR_TITLE_REGISTERED As String = " (Registered)"
    Friend Const SYS_STR_TITLE_EXPIRED As String = " (License expired)"
    ''' <summary>
    ''' SYS_STR_TITLE_TRIAL leaves its bracket open for SYS_STR_TITLE_TRIAL_SUFFIX to close, with
    ''' text put between them.
    ''' </summary>
    Friend Const SYS_STR_TITLE_TRIAL As String = " (Trial "
    Friend Const SYS_STR_TITLE_TRIAL_SUFFIX As String = ")"
    ''' <summary>
    ''' The leading backslash lets it be appended to a folder path that has no trailing separator.
    ''' </summary>
    Friend Const SYS_STR_LICENSE_FILE As String = "\ProxyEasy.lic"
    ''' <summary>
    ''' These three parts go around two values: the prefix, a value, the limit text, a count, then
    ''' the suffix.
    ''' </summary>
    Friend Const SYS_STR_LICENSE_EXPIRED_PREFIX As String = "Your license ("
    Friend Const SYS_STR_LICENSE_EXPIRED_LIMIT As String = ") has expired. Results are limited to "
    Friend Const SYS_STR_LICENSE_EXPIRED_SUFFIX As String = " proxies."
    ''' <summary>
    ''' The free and trial texts both end with a space, ready for a count and then
    ''' SYS_STR_ACCOUNT_LIMIT_SUFFIX.
    ''' </summary>
    Friend Const SYS_STR_FREE_ACCOUNT_LIMIT As String = "Free account: exports are limited to "
    Friend Const SYS_STR_TRIAL_ACCOUNT_LIMIT As String = "Trial account: exports are limited to "
    Friend Const SYS_STR_ACCOUNT_LIMIT_SUFFIX As String = " proxies."
    Friend Const SYS_STR_MODE_SCRAPE As String = "Mode: Scrape"
    Friend Const SYS_STR_MODE_LOAD As String = "Mode: Load"
    Friend Const SYS_STR_MODE_RESULTS As String = "Mode: Results"
    Friend Const SYS_STR_STATUS_STARTED As String = "Started."
    Friend Const SYS_STR_STATUS_DOWNLOADING As String = "Downloading..."
    Friend Const SYS_STR_STATUS_STARTING_ENGINE As String = "Starting engine..."
    Friend Const SYS_STR_SUCCESS_DETECTED_F2 As String = "Download URL detected."
    ''' <summary>
    ''' {0} is a String.Format placeholder for the address.
    ''' </summary>
    Friend Const SYS_STR_DOWNLOAD_URL_FORMATED As String = "Download URL: {0}"
    Friend Const SYS_STR_NOT_FOUND As String = "not found"
    Friend Const SYS_STR_STATUS_SCRAPE_COMPLETE As String = "Scrape complete. Pairs found: "
    Friend Const SYS_STR_SUCCESS_SAVE As String = "Saved to "
    Friend Const SYS_STR_SUCCESS_COMPLETED As String = " completed."
    Friend Const SYS_STR_SUCCESS_COPIED As String = "Copied to the clipboard."
    Friend Const SYS_STR_ERROR_SAVE As String = "Error: not saved to "
    Friend Const SYS_STR_ERROR_COPY As String = "Error: not copied to the clipboard."
    ''' <summary>
    ''' The text asks for a path ending with .htm, the ending that SYS_STR_HTM holds and that the
    ''' SYS_STR_FILEDLG_LOADSORT filter lists.
    ''' </summary>
    Friend Const SYS_STR_ERROR_MISSING_SCRAPE_URL As String = "Please choose a file path ending with .htm."
    Friend Const SYS_STR_ERROR_NO_ITEMS_IN_LOADLIST As String = "There are no items in the load list."
    Friend Const SYS_STR_ERROR_OPT_IS_DISABLED As String = "This option is disabled."
    Friend Const SYS_ERROR_AT_LEAST_ONE_TYPE_F As String = "Please tick at least one proxy type."
    Friend Const SYS_ERROR_AT_LEAST_ONE_TYPE_S As String = "Please tick at least one proxy speed."
    Friend Const SYS_ERROR_FOR_AUTO_UPDATES As String = "Could not connect to the auto-update server."
    Friend Const SYS_ERROR_CONTACT_ADMIN As String = "Please contact your administrator."
    Friend Const SYS_STR_WARNING_TRANSPARENT As String = "Transparent proxies reveal your IP address."
    ''' <summary>
    ''' File dialog filter syntax: the text shown, a bar, then the pattern to match.
    ''' </summary>
    Friend Const SYS_STR_FILEDLG_LOADSORT As String = "HTM files (*.htm)|*.htm"
    ''' <summary>
    ''' Ends with a space so a file path can be appended as notepad's argument.
    ''' </summary>
    Friend Const SYS_STR_START_NOTEPAD As String = "notepad.exe "
    ''' <summary>
    ''' Like the licence file name, these start with a backslash for joining to a folder path; the
    ''' helper's name also ends with a space, ready for its arguments.
    ''' </summary>
    Friend Const SYS_STR_STARTPROXYEASY As String = "\ProxyEasy.exe"
    Friend Const SYS_STR_CLIENT_CHECK_HELPER_EXE As String = "\ClientCheck.exe "
    Friend Const SYS_STR_CLIENT_CHECK_ARG_SEPARATOR As String = " "
    Friend Const SYS_STR_CLIENT_CHECK_ARG_USE_PROXY As String = "useproxy"
    Friend Const SYS_STR_CLIENT_CHECK_ARG_PROXY As String = " "

    ' Hidden strings: each holds its own name, but Jm_18, the Browse dialog's
    ' filter, holds a blank: its own name is no valid filter, and a blank one lists every file.
    Friend Const Jm_1 As String = "Jm_1"
    Friend Const Jm_2 As String = "Jm_2"
    Friend Const Jm_3 As String = "Jm_3"
    Friend Const Jm_4 As String = "Jm_4"
    Friend Const Jm_17 As String = "Jm_17"
    Friend Const Jm_18 As String = ""
    Friend Const Ha1 As String = "Ha1"

    ' Info and results grid labels and column names.
    Friend Const c_ProxyList As String = "Proxy list"
    ''' <summary>
    ''' The tests read the totals grid dgvSysParam by these texts in its first column, so a change
    ''' here changes the row keys that code looks up.
    ''' </summary>
    Friend Const c_ProxyFromHTML As String = "Proxy from HTML"
    Friend Const c_TransparentProxy As String = "Transparent"
    Friend Const c_AnonymityProxy As String = "Anonymous"
    Friend Const c_EliteProxy As String = "Elite"
    Friend Const c_DeadProxy As String = "Dead"
    Friend Const c_WaitForChecking As String = "Wait for checking"
    ''' <summary>
    ''' These four are grid column names, not header texts: the tests look up cells by name, as in
    ''' row.Cells("colAnonymity") and row.Cells("colSpeed").
    ''' </summary>
    Friend Const c_Anonymity As String = "colAnonymity"
    Friend Const c_Country As String = "colCountry"
    Friend Const c_CheckTime As String = "colCheckTime"
    Friend Const c_Speed As String = "colSpeed"
    ''' <summary>
    ''' A Const can be set from another Const, so this always equals SYS_STR_APP_NAME.
    ''' </summary>
    Friend Const app_name As String = SYS_STR_APP_NAME
    Friend Const app_waitingForOperate As String = "Waiting for operation."
#End Region

#Region " Addresses from the settings file "
    ''' <summary>
    ''' Each of these reads g_oAppSettings at every access, so a changed setting shows at the next
    ''' read; they hold no copy of their own.
    ''' </summary>
    Friend ReadOnly Property SYS_STR_CLIENT_CHECK_SERVER_1_URL As String
        Get
            Return g_oAppSettings.ClientCheckServer1Url
        End Get
    End Property
    Friend ReadOnly Property SYS_STR_CLIENT_CHECK_SERVER_2_URL As String
        Get
            Return g_oAppSettings.ClientCheckServer2Url
        End Get
    End Property
    Friend ReadOnly Property SYS_STR_CLIENT_CHECK_SERVER_3_URL As String
        Get
            Return g_oAppSettings.ClientCheckServer3Url
        End Get
    End Property
    Friend ReadOnly Property SYS_STR_CLIENT_CHECK_SERVER_4_URL As String
        Get
            Return g_oAppSettings.ClientCheckServer4Url
        End Get
    End Property
    Friend ReadOnly Property SYS_STR_CLIENT_CHECK_KEYWORD_2 As String
        Get
            Return g_oAppSettings.ClientCheckKeyword2
        End Get
    End Property
    Friend ReadOnly Property SYS_STR_CLIENT_CHECK_KEYWORD_3 As String
        Get
            Return g_oAppSettings.ClientCheckKeyword3
        End Get
    End Property
    Friend ReadOnly Property SYS_STR_CLIENT_CHECK_KEYWORD_4 As String
        Get
            Return g_oAppSettings.ClientCheckKeyword4
        End Get
    End Property
#End Region

#Region " Error codes "
    ''' <summary>
    ''' Const aliases for ApplicationError members, allowed because enum values are fixed when
    ''' compiled.
    ''' </summary>
    Friend Const SYS_ERROR_CODE_SUCCESS As ApplicationError = ApplicationError.SUCCESS
    Friend Const SYS_ERROR_CODE_LICENSE_EXPIRED As ApplicationError = ApplicationError.LICENSE_EXPIRED
    Friend Const SYS_ERROR_CODE_FAIL_TO_QUERY_CLIENTCHECK As ApplicationError = ApplicationError.FAIL_TO_QUERY_CLIENTCHECK
#End Region

#Region " Settings and state "
    ''' <summary>
    ''' Created with the module, so the address properties above can read it; the tests set
    ''' AccountType and ProxyJudgeUrl on it directly.
    ''' </summary>
    Friend g_oAppSettings As New AppSettings
    Friend g_strAppName As String = SYS_STR_APP_NAME
    ''' <summary>
    ''' Starts READY; the tests see RUNNING_LOAD while a load-list check runs and READY again once
    ''' it ends.
    ''' </summary>
    Friend g_ScraperCheckerState As TYPE_PROCESS_STATE = TYPE_PROCESS_STATE.READY
    Friend g_ApplicationInstanceId As Integer
    Friend g_DownloadUrlForProxyServers As String = String.Empty
    Friend g_TypeListDownloadUrlForProxyServers As Integer
    Friend g_SourceProxyListUrls As String = String.Empty
    Friend g_MaximumNumberOfDownloadThreads As Integer = 2
    Friend g_MaximumNumberOfCheckThreads As Integer = 4
    ''' <summary>
    ''' The MS-suffixed timeouts are in milliseconds: 5000 is 5 seconds, 60000 is one minute, 20000
    ''' is 20 seconds.
    ''' </summary>
    Friend g_ClientCheckTimeoutMS As Integer = 5000
    Friend g_ValidateClientCheck As Boolean
    Friend g_QCT_IncludeRetries As Integer
    Friend g_QCT_ReadWriteTimeoutMS As Integer = 60000
    Friend g_QCT_ConnectTimeoutMS As Integer = 20000
    ''' <summary>
    ''' -1 is the start value; g_ProxyServersInListTimespanNumber below returns this same field.
    ''' </summary>
    Friend g_ProxyListTimespan As Integer = -1
    Friend g_CheckProxiesForAnonymityLevel As Boolean = True
    Friend g_CheckProxiesForSpeedRating As Boolean = True
    Friend g_RemoveDuplicateIpAddressInResultsList As Boolean
    Friend g_FindProxiesInChildPages As Boolean
    Friend g_LoadListTransparent As Boolean
    Friend g_LoadListAnonymous As Boolean
    Friend g_LoadListElite As Boolean
    Friend g_LoadListSpeedFast As Boolean
    Friend g_LoadListSpeedMedium As Boolean
    Friend g_LoadListSpeedSlow As Boolean
    ''' <summary>
    ''' Two separate locks, one for the user interface and one for results; the tests take
    ''' g_resultsLock around every read of dctResults.
    ''' </summary>
    Friend g_uiLock As New Object
    Friend g_resultsLock As New Object
    ''' <summary>
    ''' Results kept for export and copy, keyed ip:port.
    ''' </summary>
    Friend dctResults As New Dictionary(Of String, ProxyServer)
#End Region

#Region " Options dialog values "
    Friend g_SoftwareRunMode As APP_RUN_MODE = APP_RUN_MODE.Full
    Friend g_strUiScrapeServerUrls As String = String.Empty
    Friend g_iUiWorkerConnectionTimeout As Integer = 60
    Friend g_iUiWorkerConnectionRetry As Integer = 1
    Friend g_iUiWorkerMaxConcurrent As Integer = 3
    Friend g_bUiJudgeEnabled As Boolean = True
    Friend g_iUiJudgeConnectionTimeout As Integer = 10
    Friend g_iUiJudgeConnectionRetry As Integer = 1
    Friend g_iUiJudgeMaxConcurrent As Integer = 10
    Friend g_iUiTargetProxyCount As Integer = -1
    ''' <summary>
    ''' GoogleSafe is value 0, the first item of the display list.
    ''' </summary>
    Friend g_UiProxyDisplayOrder As TYPE_PROXY_DISPLAY_ORDER = TYPE_PROXY_DISPLAY_ORDER.GoogleSafe
    ''' <summary>
    ''' Target proxy types of the options' count mode (the checker's quota counts these).
    ''' </summary>
    Friend bsColTransparent As Boolean = True
    Friend bsColAnonymity As Boolean = True
    Friend bsColElite As Boolean = True

    ''' <summary>
    ''' The hand-on button reads this name; the options set g_ProxyListTimespan: one value.
    ''' </summary>
    Friend ReadOnly Property g_ProxyServersInListTimespanNumber As Integer
        Get
            ' Holds no value of its own: reading it gives g_ProxyListTimespan, so setting that
            ' field is the only way to change it.
            Return g_ProxyListTimespan
        End Get
    End Property

    ''' <summary>
    ''' The options dialog shows the source addresses one a line ("|" separated); the program keeps
    ''' them space separated in g_SourceProxyListUrls: one value under two names.
    ''' </summary>
    Friend ReadOnly Property g_strUiScrapeSourceUrls As String
        Get
            ' Built at each read: "a b" becomes "a|b", and two spaces in a row give an empty
            ' entry, so "a  b" becomes "a||b"; nothing is stored, so changes to
            ' g_SourceProxyListUrls show at once.
            Return g_SourceProxyListUrls.Replace(SYS_STR_SPACE, "|")
        End Get
    End Property
#End Region

End Module

''' <summary>
''' Order of the options dialog's display list (cboProxyDisplayOrder items).
''' </summary>
Friend Enum TYPE_PROXY_DISPLAY_ORDER
    ''' <summary>
    ''' Values run 0 to 4 with no gaps, so each equals its item's index in the list; casting a
    ''' SelectedIndex to this type gives the right value only while the item order matches.
    ''' </summary>
    GoogleSafe = 0
    Country = 1
    Elite = 2
    Anonymous = 3
    Transparent = 4
End Enum
