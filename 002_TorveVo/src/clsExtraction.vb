''' <summary>
''' One search (scrape area) of the queue: its pages, where paging stands and its counts.
''' </summary>
Public Class clsExtraction
    Public m_iId As Integer
    ''' <summary>
    ''' clsScrapeControl.GetNextKeywords hands out every extraction that is not Completed, and marks
    ''' it in progress.
    ''' </summary>
    Public m_eState As EKeywordsScrapeState = EKeywordsScrapeState.NotStarted
    Public m_szName As String = String.Empty
    Public m_szUrlBase As String = String.Empty
    ''' <summary>
    ''' clsMap.DoneWithHTMLPage resolves the page's next link against this value, or sets it to
    ''' SEARCH_NO_RESULT_FOUND when the page has no next link.
    ''' </summary>
    Public m_szUrlNext As String = String.Empty
    ''' <summary>
    ''' Page numbers are kept as strings and copied as they are into clsKeywords by GetNextKeywords.
    ''' </summary>
    Public m_szPageStart As String = String.Empty
    Public m_szPageEnd As String = String.Empty
    Public m_szIndexPage As String = String.Empty
    Public m_dtStart As Date
    ''' <summary>
    ''' -1 marks a total not read yet. clsMap.GetTotalRecords leaves its target unchanged when a
    ''' page shows no total, so the -1 can survive a read.
    ''' </summary>
    Public m_iRecordsExpected As Integer = -1
    Public m_iRecordsExtracted As Integer
    Public m_iRecordsExtractedUnique As Integer
    Public m_iTotalIndexPageVisited As Integer

    ''' <summary>
    ''' The copy is independent of the original, because every field is a value type or a string.
    ''' </summary>
    Public Function Clone() As clsExtraction
        Return CType(Me.MemberwiseClone(), clsExtraction)
    End Function

    ''' <summary>
    ''' Repeats the field initializers by hand, so a new field needs its default set in both places.
    ''' </summary>
    Public Sub Reset()
        m_iId = 0
        m_eState = EKeywordsScrapeState.NotStarted
        m_szName = String.Empty
        m_szUrlBase = String.Empty
        m_szUrlNext = String.Empty
        m_szPageStart = String.Empty
        m_szPageEnd = String.Empty
        m_szIndexPage = String.Empty
        ' Nothing gives the Date default, Date.MinValue.
        m_dtStart = Nothing
        m_iRecordsExpected = -1
        m_iRecordsExtracted = 0
        m_iRecordsExtractedUnique = 0
        m_iTotalIndexPageVisited = 0
    End Sub
End Class

''' <summary>
''' One keyword set of the website scrape (frmMain.WebsiteScrape.vb).
''' </summary>
Public Class clsKeywords
    ''' <summary>
    ''' One-based position in the extraction list, set by GetNextKeywords. UpdateKeywords uses m_iId
    ''' - 1 and ignores Ids outside 1 to Count, so a reset set with Id 0 updates nothing.
    ''' </summary>
    Public m_iId As Integer
    Public m_szName As String = String.Empty
    ''' <summary>
    ''' The page range defaults to "1", and Reset restores "1" rather than an empty string.
    ''' </summary>
    Public m_szPageStart As String = "1"
    Public m_szPageEnd As String = "1"
    Public m_szUrlBase As String = String.Empty
    Public m_eState As EKeywordsScrapeState = EKeywordsScrapeState.NotStarted
    Public m_iRecordsExtractedUnique As Integer

    Public Sub Reset()
        m_iId = 0
        m_szName = String.Empty
        m_szPageStart = "1"
        m_szPageEnd = "1"
        m_szUrlBase = String.Empty
        m_eState = EKeywordsScrapeState.NotStarted
        m_iRecordsExtractedUnique = 0
    End Sub
End Class

''' <summary>
''' One lead read from an index page.
''' </summary>
Public Class clsLead
    ''' <summary>
    ''' clsMap.GetNextRecord fills only some of these fields; the rest keep their empty-string
    ''' defaults.
    ''' </summary>
    Public m_bIsMobileFriendly As Boolean
    Public m_szName As String = String.Empty
    Public m_szPhone As String = String.Empty
    Public m_szAddress As String = String.Empty
    Public m_szBusinessName As String = String.Empty
    Public m_szContactName As String = String.Empty
    Public m_szExtra As String = String.Empty
    Public m_szCategory As String = String.Empty
    Public m_szCategoryHeading As String = String.Empty
    Public m_szCategoryFull As String = String.Empty
    Public m_szSuburbName As String = String.Empty
    Public m_szPostcode As String = String.Empty
    Public m_szRegionName As String = String.Empty
    Public m_szCountryName As String = String.Empty
    Public m_szUrl As String = String.Empty
    Public m_szBusinessWebSite As String = String.Empty
    Public m_szBusinessKeywords As String = String.Empty
    Public m_szBusinessDescription As String = String.Empty
    Public m_szAdCode As String = String.Empty
    Public m_szAdScript As String = String.Empty
    Public m_szPaymentOptions As String = String.Empty
    Public m_szBusinessHours As String = String.Empty
    Public m_szFax As String = String.Empty
    Public m_szVideoCodes As String = String.Empty
    Public m_szMemberPages As String = String.Empty
    Public m_szBusinessMultiUrls As String = String.Empty
    Public m_szCouponCodes As String = String.Empty
    Public m_szSponsored As String = String.Empty
    Public m_szAdCodeSmallAds As String = String.Empty
    Public m_szAdScriptSmallAds As String = String.Empty
End Class

''' <summary>
''' One proxy of the proxy list ("host:port") with its counts and state.
''' </summary>
Public Class clsProxyListItem
    ''' <summary>
    ''' Passed as szProxy to clsHTTP.GetPage.
    ''' </summary>
    Public m_szProxy As String = String.Empty
    Public m_eProxyState As EProxyStatus = EProxyStatus.Unknown
    Public m_iSuccessCount As Integer
    Public m_iFailCount As Integer
    Public m_iLastAccessWorkerId As Integer
    Public m_dtLastAccess As Date

    Public Sub New()
    End Sub

    Public Sub New(ByVal szProxy As String)
        m_szProxy = szProxy
    End Sub

    ''' <summary>
    ''' Successes as a percentage of all reads through this proxy; 0 before its first read.
    ''' </summary>
    Public Function SuccessRate() As Double
        ' Guards against dividing by zero. For example, 2 successes and 1 failure give 66.666…,
        ' rounded to 66.7.
        If m_iSuccessCount + m_iFailCount = 0 Then Return 0
        Return Math.Round(m_iSuccessCount / (m_iSuccessCount + m_iFailCount) * 100, 1)
    End Function

    ''' <summary>
    ''' Keeps m_szProxy and clears only the state and the counts.
    ''' </summary>
    Public Sub Reset()
        m_eProxyState = EProxyStatus.Unknown
        m_iSuccessCount = 0
        m_iFailCount = 0
        m_iLastAccessWorkerId = 0
        m_dtLastAccess = Nothing
    End Sub
End Class
