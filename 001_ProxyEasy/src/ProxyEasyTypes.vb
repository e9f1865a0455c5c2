Imports System.Runtime.InteropServices

''' <summary>
''' Records and enums shared by the files of Form1. Files written at different times name the
''' same enum differently (aType, EProxyLevel, TYPE_PROXY_ANONYMITY_LEVEL); those files map the
''' other names onto the one enum here with Imports aliases.
''' </summary>
Friend Enum TYPE_PROXY_ANONYMITY_LEVEL
    Unknown = 0
    Transparent = 1
    Anonymous = 2
    Distorting = 3
    Elite = 4
    Dead = 5
End Enum

Friend Enum TYPE_PROXY_SPEED_RATING
    Unknown = 0
    Fast = 1
    Medium = 2
    Slow = 3
End Enum

''' <summary>
''' Check state of a proxy (cStatus, EChecked and eProxyStatus in the files).
''' </summary>
Friend Enum TYPE_PROXY_CHECK_STATUS
    WaitForChecking = 0
    Checking = 1
    Complete = 2
End Enum

Friend Enum cErrorStatus
    Error_Not = 0
    Error_Unknown = 1
End Enum

Friend Enum eProxyType
    Unknown = 0
End Enum

Friend Enum eThreadState
    Idle = 0
    Running = 1
    Done = 2
End Enum

Friend Enum ProcessStatus
    Unprocessed = 0
    Processing = 1
    Processed = 2
    PageNotFound = 3
End Enum

Friend Enum ERequestError
    None_ = 0
    general = 1
End Enum

Friend Enum Exceptions
    none = 0
    general_SavingProxyData = 1
End Enum

Friend Enum TYPE_PROCESS_STATE
    UNDEFINED = 0
    READY = 1
    RUNNING = 2
    STOPPED = 3
    RUNNING_LOAD = 4
    STOPPED_LOAD = 5
End Enum

Friend Enum TYPE_GENERAL_ACCOUNT
    Account_Free = 0
    Account_Premium = 1
End Enum

Friend Enum TYPE_LICENSE_MODE
    License_None = 0
    License_Trial = 1
    License_Full = 2
End Enum

Friend Enum TYPE_APPLICATION_EXIT_STATUS
    NORMAL = 0
    SELF_UPDATE = 1
End Enum

Friend Enum ApplicationError
    SUCCESS = 0
    LICENSE_NOT_FOUND = 1
    LICENSE_INVALID = 2
    LICENSE_EXPIRED = 3
    FAIL_TO_INITIALIZE_FROM_SERVER = 4
    FAIL_TO_QUERY_CLIENTCHECK = 5
End Enum

Friend Enum iClassType
    None = 0
    Lite = 1
    LiteHidden = 2
    Pro = 3
    ProHidden = 4
End Enum

Friend Enum bFreeMode
    [False] = 0
    [True] = 1
End Enum

''' <summary>
''' Load options of the proxy list: file and typed list together, one of them, typed list first,
''' or both shuffled.
''' </summary>
Friend Enum LoadOption
    Both = 0
    FileOnly = 1
    ListOnly = 2
    ListFirst = 3
    Shuffle = 4
End Enum

Friend Enum eRunMode
    OK = 0
    Busy = 1
End Enum

Friend Enum eLicenseType
    NotLicense = 0
    PeriodicKey = 1
End Enum

''' <summary>
''' Payload of a helper reply sent with WM_COPYDATA: tag is dwData, result the text that lpData
''' points to.
''' </summary>
<StructLayout(LayoutKind.Sequential)> _
Friend Structure COPYDATASTRUCT
    Public tag As IntPtr
    Public size As Integer
    <MarshalAs(UnmanagedType.LPStr)> Public result As String
End Structure

''' <summary>
''' One proxy-list source page (or a page found on it) queued for the scraper workers.
''' </summary>
Friend Class SourcePage
    Public thread_No As String = String.Empty
    Public proxy As String = String.Empty
    Public proxy_key As String = String.Empty
    Public proc_status As ProcessStatus = ProcessStatus.Unprocessed
    Public proc_thread As Integer
    Public chk_anon As Integer
    Public count_port_connected As Integer

    ''' <summary>
    ''' Looks for the fetched page's addresses on an ip-check page: every ip:port listed on the
    ''' check page that the page also holds is alive and goes into vc_aliveProxys.
    ''' </summary>
    Public Sub chk_ip_test(ByVal s_output As String, ByVal s_url As String, ByVal vc_aliveProxys As ArrayList)
        If s_url = String.Empty Then Exit Sub
        Dim s_check As String = String.Empty
        Dim n_status As EHTML
        Dim n_time As Integer
        Dim oBrowser As New ProxyEasyInternetBrowser
        oBrowser.nav(s_url, s_check, n_status, False, String.Empty, System.Text.Encoding.UTF8, True, -1, False, String.Empty, String.Empty, 20000, 60000, n_time)
        If n_status <> EHTML.ok Then Exit Sub
        For Each o_match As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(s_check, "\d+\.\d+\.\d+\.\d+\:\d+")
            If s_output.IndexOf(o_match.Value) >= 0 AndAlso Not vc_aliveProxys.Contains(o_match.Value) Then
                vc_aliveProxys.Add(o_match.Value)
            End If
        Next
    End Sub
End Class

''' <summary>
''' One ip:port pair extracted from a source page.
''' </summary>
Friend Class ProxyPortPair
    Public ip_port As String = String.Empty
    Public port As String = String.Empty
    Public first_proxy As String = String.Empty
    Public proxy_level As TYPE_PROXY_ANONYMITY_LEVEL = TYPE_PROXY_ANONYMITY_LEVEL.Unknown
    Public port_checked As TYPE_PROXY_CHECK_STATUS = TYPE_PROXY_CHECK_STATUS.WaitForChecking
    Public hostOK As Boolean
    Public checkCount As Integer
    Public myIP_ As Integer
    Public connectionType As String = String.Empty
End Class

''' <summary>
''' One proxy loaded from a proxy file (ip:port or ip:port:user:pass).
''' </summary>
Friend Class PI
    Public IP As String = String.Empty
    Public Port As String = String.Empty
    Public User As String = String.Empty
    Public Pass As String = String.Empty
    Public Status As TYPE_PROXY_CHECK_STATUS
    Public ProxyType As eProxyType
End Class

Friend Class PI_Result
End Class

''' <summary>
''' A result kept for export (dctResults, keyed ip:port).
''' </summary>
Friend Class ProxyServer
    Public IpAddress As String = String.Empty
    Public Port As String = String.Empty
    Public Anonymity As TYPE_PROXY_ANONYMITY_LEVEL = TYPE_PROXY_ANONYMITY_LEVEL.Unknown
    Public speed As TYPE_PROXY_SPEED_RATING = TYPE_PROXY_SPEED_RATING.Unknown
End Class

''' <summary>
''' An entry of the typed/file proxy list (lstProxyList).
''' </summary>
Friend Class _Proxy
    Public pServer As String = String.Empty
    Public pChecking As Boolean
    Public pStatusText As String = String.Empty
    Public pProxyInfo As String = String.Empty
End Class

''' <summary>
''' An entry of the checker's list (colListProxy).
''' </summary>
Friend Class _ProxyOpener
    Public pIP As String = String.Empty
    Public pPort As String = String.Empty
    Public pCStatus As TYPE_PROXY_CHECK_STATUS = TYPE_PROXY_CHECK_STATUS.WaitForChecking
    Public pResponse As String = String.Empty
    Public pResponseTime As Integer
    Public pErrorStatus As cErrorStatus
    Public pAnonymity As TYPE_PROXY_ANONYMITY_LEVEL = TYPE_PROXY_ANONYMITY_LEVEL.Unknown
    Public pSpeed As TYPE_PROXY_SPEED_RATING = TYPE_PROXY_SPEED_RATING.Unknown
End Class
