Namespace Global.YelloCore

    ''' <summary>
    ''' Shared types of the program's core: page-read status codes and the WM_COPYDATA payload.
    ''' </summary>
    Public Module modGlobal

        ''' <summary>
        ''' Outcome of a page read, as the readers and the helper replies report it.
        ''' </summary>
        Public Enum HTTPINET_STATUS
            HTTPINET_STATUS_ = 0
            ERROR_SUCCESS = 0
            HTTP_STATUS_NONE = 1
            HTTP_STATUS_OK = 200
            HTTPINET_STATUS_200_OK = 200
            NORMAL = 200
            HTTP_STATUS_DENIED = 401
            HTTPINET_STATUS_FAILED_DUE_TO_ACCESS_DENIED = 403
            HTTP_STATUS_REQUEST_TIMEOUT = 408
            HTTP_STATUS_SERVER_ERROR = 500
            UNKNOWN = -1
        End Enum

        ' Markers and paths of the index-page extraction.
        Public Const SEARCH_NO_RESULT_FOUND As String = "no result found"
        Public Const SEARCH_ACCESS_DENIED As String = "access denied"
        Public Const CST_BACK_SLASH As String = "\"
        Public Const CST_DATE_FORMAT_YYYYMMDD As String = "yyyyMMdd"
        Public Const CST_FOLDER_LOGS As String = "\Logs\"
        Public Const CST_FOLDER_CACHE As String = "\Cache\"
        Public Const CST_HOME_PAGE As String = "about:blank"
        Public Const CST_READPAGEINET_PATH As String = "\ReadPageInet.exe "
        Public Const CST_USE_IE_PROXY_SETTINGS_ONLY As String = "ie"
        Public Const szCMD_OPERATION_READ_MAIN_PAGE As String = "readmainpage|"
        Public Const EXIT_FILE As String = "\exit.txt"

        ' Keywords-file syntax (frmMain.ScrapeAreas.vb): comments, quotes, group definitions.
        Public Const c_szCommentHash As String = "#"
        Public Const c_szCommentSlash As String = "//"
        Public Const c_szDoubleQuote As String = """"
        Public Const c_szAtTheRateChar As String = "@"
        Public Const c_szCharEqualsTo As String = "="
        Public Const c_szResultsPageMarker As String = "<!-- results -->"
        Public Const c_szListingsPageMarker As String = "<div class=""listing"">"
        Public Const c_szUserInputGeneralExample As String = ""
        Public Const c_szUserInputAdvancedExample As String = ""
        Public Const c_szUserInputAlphaFilter As String = ""

        ''' <summary>
        ''' The folder that holds the first index page of each search.
        ''' </summary>
        Public Function CacheFolder() As String
            Return System.Windows.Forms.Application.StartupPath & CST_FOLDER_CACHE
        End Function

        ''' <summary>
        ''' Writes the index page of a search (szName) at page szPage to the cache folder.
        ''' </summary>
        Public Sub WriteIndexPageToCacheFolder(ByVal szName As String, ByVal szPage As String, ByVal szHtml As String)
            Try
                If Not System.IO.Directory.Exists(CacheFolder()) Then System.IO.Directory.CreateDirectory(CacheFolder())
                System.IO.File.WriteAllText(CacheFolder() & szName & "_" & szPage & ".htm", szHtml)
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Reads a cached index page; SUCCESS only when the file is there.
        ''' </summary>
        Public Function ReadHtmlPageFromCacheFolder(ByVal szName As String, ByVal szPage As String, ByRef szHtml As String) As ErrorCode
            Dim szFile As String = CacheFolder() & szName & "_" & szPage & ".htm"
            If szName = String.Empty OrElse Not System.IO.File.Exists(szFile) Then Return ErrorCode.ERR_APP_FUNCTION_GENERIC_ERROR
            szHtml = System.IO.File.ReadAllText(szFile)
            Return ErrorCode.SUCCESS
        End Function

        ''' <summary>
        ''' A name for the cache files of a search: its address without the page part, with every
        ''' character that a file name cannot hold replaced.
        ''' </summary>
        Public Function GetCacheNameFromUrl(ByVal szUrl As String) As String
            Dim szName As String = System.Text.RegularExpressions.Regex.Replace(szUrl, "[&?]page=\d+", String.Empty)
            Return System.Text.RegularExpressions.Regex.Replace(szName, "[^A-Za-z0-9+=.-]", "_")
        End Function

        ''' <summary>
        ''' The host part of an address, shown in the search grid.
        ''' </summary>
        Public Function GetDestinationDomain(ByVal szUrl As String) As String
            Try
                Return New Uri(szUrl).Host
            Catch ex As Exception
                Return szUrl
            End Try
        End Function

        Private s_oRandom As New Random

        Public Function GenerateRandomNumber(ByVal iLow As Integer, ByVal iHigh As Integer) As Integer
            SyncLock s_oRandom
                Return s_oRandom.Next(iLow, iHigh + 1)
            End SyncLock
        End Function

        Public Function RoundEx(ByVal szValue As String, ByVal iDigits As Integer) As String
            Dim dbValue As Double
            If Not Double.TryParse(szValue, dbValue) Then Return szValue
            Return Math.Round(dbValue, iDigits).ToString
        End Function

        ''' <summary>
        ''' Result of the program's own routines.
        ''' </summary>
        Public Enum ErrorCode
            SUCCESS = 0
            ERR_SUCCESS = 0
            ERROR_SUCCESS = 0
            NoError = 0
            eError_Success = 0
            ERR_APP_FUNCTION_GENERIC_ERROR = 1
            ERR_ALL_PROXIES_NO_AVAILABLE_WILL_KILL_IE = 2
            ERROR_HOME_SEARCH_ENGINE_FILE_DOES_NOT_EXIST = 3
            ERROR_HOME_SEARCH_ENGINE_FILE_INVALID = 4
            ERROR_SEARCHENGINE_DOMAIN_NOT_FOUND = 5
            InvalidGoogleSearchURL = 6
            InvalidInternalParam = &H80001022
        End Enum

        Public Enum EAppState
            APP_STATE_IDLE = 0
            eAppState_Idle = 0
            RUNNING = 1
            APP_STATE_RUNNING = 1
            ASRun = 1
            PAUSED = 2
            APP_STATE_PAUSED = 2
            ASPause = 2
            APP_STATE_STOPPING = 3
            eAppState_Upgrade = 4
        End Enum

        ''' <summary>
        ''' How pages are fetched: directly, through one proxy, or through the proxy list.
        ''' </summary>
        Public Enum EProxyOption
            DIRECT_CONNECTION = 0
            NoProxy = 0
            NoUseOfProxy = 0
            PROXY_OPTION_NONE = 0
            eProxyOption_None = 0
            PROXY_SERVER_SINGLE = 1
            PROXY_OPTION_SINGLE_PROXY = 1
            UseFixedProxy = 1
            eProxyOption_Custom = 1
            PROXY_SERVER_LIST = 2
            PROXY_OPTION_ENTERED_IP_ADDRESS = 2
            ProxyList = 2
            UseProxyList = 2
            eProxyOption_List = 2
        End Enum

        ''' <summary>
        ''' State of one proxy of the list (ONLINE, OFFLINE, CONNECTING are the names the grid shows).
        ''' </summary>
        Public Enum EProxyStatus
            Unknown = 0
            CONNECTING = 1
            PROXY_STATE_INPROGRESS = 1
            ONLINE = 2
            Ready = 2
            EProxyStatus_Active = 2
            OFFLINE = 3
            NotReady = 3
            EProxyStatus_Failed = 3
            PROXY_STATE_ROGUE = 3
            Total = 4
        End Enum

        Public Enum ELicenseMode
            ELicenseMode_UnRegistered = 0
            FREE_TRIAL = 0
            LICENSE_MODE_TRIAL = 0
            LMTrial = 0
            TRIAL_EDITION_MODE = 0
            LMFull = 1
            eLicenseMode_OneOff = 1
            eLicenseMode_Periodic = 2
        End Enum

        Public Enum EAppEdition
            EAppEdition_Lite = 0
            APP_EDITION_BASIC = 0
            Demo = 0
            eAppFirst = 0
            EAppEdition_Pro = 1
            eAppSecond = 1
            EAppEdition_Custom = 2
            eAppThird = 2
        End Enum

        Public Enum EKeywordsScrapeState
            NotStarted = 0
            SCRAPE_STATE_QUEUED = 1
            INITIAL = 2
            SCRAPE_STATE_INPROGRESS = 2
            stateScrape = 2
            SCRAPE_STATE_PROCESSING = 3
            SCRAPE_STATE_COMPLETE = 4
            Completed = 4
            stateComplete = 4
        End Enum

        Public Enum EExportFileFormat
            EXPORT_FORMAT_ACCESS = 0
            EXPORT_FORMAT_EXCEL = 1
        End Enum

        Public Enum ESpecialEventMessage
            SEMScrapeComplete = 1
        End Enum

        Public Enum ECountry
            eCountryGlobal = 0
            eCountryGlobal_LeadsSponsor = 1
        End Enum

        ''' <summary>
        ''' The payload of WM_COPYDATA (message 74): a number, and a block of cbData bytes at lpData.
        ''' </summary>
        <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> _
        Public Structure COPYDATASTRUCT
            Public dwData As IntPtr
            Public cbData As Integer
            Public lpData As IntPtr
        End Structure

    End Module

    ''' <summary>
    ''' Classes under hidden names that frmMain.vb holds fields of (m_Dialog, m_Helper1, m_Helper2);
    ''' no code calls a member of them.
    ''' </summary>
    Public Class i
    End Class

    Public Class b
    End Class

    Public Class c
    End Class

End Namespace
