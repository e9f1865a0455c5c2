' Runs the website-scraping stage of a keyword job. A main thread takes one keyword set at a time,
' opens the database, starts a keyword incrementer thread and a pool of worker threads, waits for
' them all, and then marks the set complete. Each worker repeatedly takes a website record from
' m_oHelper, fetches its page, and crawls up to five pages of the site for contact details. Before
' each result is written under m_oHelperThreadLock, every empty field is filled with
' ERROR_NOT_FOUND. Workers share m_eAppState for pausing, m_bInSetExitStatus for shutdown, and
' per-worker arrays indexed by the integer passed to each thread.
Imports System.Text
Imports System.IO
Imports System.Threading
Imports System.Web

Imports LanlezaCore
Imports LanlezaCore.modGlobal

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "declares"

    ' Thread lock object for writing results.
    Private m_oHelperThreadLock As Object
    ' Database helper object.
    Private m_oHelper As clsDatabaseHelper
    ' Scrape control object.
    Private m_oScrapeControl As clsScrapeControl

    ' Master keyword incrementor thread.
    Private m_tThreadKeywordsIncrementer As Thread
    ' Helper thread for the free post runner.
    Private m_tThreadGlobalPostRunner As Thread
    ' License check thread.
    Private m_tThreadLicenseCheck As Thread
    ' Website scraping threads.
    Private m_tThreadWebsitePool() As Thread

    ' Worker signal for work arrival.
    Private m_trWorkSignal() As AutoResetEvent
    ' Work item list.
    Private m_szWorkItemWebsiteURL() As String
    ' Worker thread to set main thread work status update.
    Private m_rgWorkStatusResult() As HTTPINET_STATUS
    ' Event signaler on new URL extraction.
    Private m_trNewURLSignal As AutoResetEvent

    ' Event signaler on new post extraction.
    Private m_trNewPostSignal As AutoResetEvent
    ' Indicates the App is in exit status.
    Private m_bInSetExitStatus As Boolean

#End Region

#Region ":: Private Sub Routines"

    '' <summary>
    '' Thread method that does the actual text extraction.
    '' </summary>
    '' <param name="p_oThreadParams">Object that sets the worker index array id.</param>
    '' <remarks></remarks>
    Private Sub _ThreadProcYPExtractOrdinary(ByVal p_oThreadParams As Object)
        ' please wait while the controls are properly initialized.
        Thread.Sleep(2000 * (p_oThreadParams + 1))

        ' The thread parameter is this worker's pool index, from 0 to m_iMaxConcurrentWorker - 1.
        ' The sleep above staggers start-up by 2 seconds per index, so worker 2 waits 6000 ms
        ' before its first request.
        Dim m_eRet As ErrorCode
        Dim m_eGetPageResult As HTTPINET_STATUS
        Dim m_szCurrentURL As String
        Dim m_szOptionalReturnURLMobile As String

        ' Website and HTTP objects.
        Dim m_oWebsiteData As clsWebsiteData = New clsWebsiteData()
        ' One HTTP object per worker, reused for every website. Direct GetPage calls go through
        ' it, while ProcessWorkerItem handles the first fetch and retries.
        Dim m_oHTTP As clsHTTP = New clsHTTP()

        ' Temporary fields.
        Dim m_szContentType As String = String.Empty
        Dim m_szHtml As String = String.Empty
        ' Temporary page variables.
        Dim m_iCurrent As Integer = 0
        Dim m_iLead As Integer = 0
        Dim m_bInDirectLinkExtractionMode As Boolean = False
        Dim m_bGetPageResult As Boolean = False
        Dim m_szMessage As String = String.Empty
        Dim m_szOrderID As String = String.Empty
        Dim m_szState As String = String.Empty
        Dim m_szCaptcha As String = String.Empty
        Dim m_szKeywordsUse As String = String.Empty
        Dim m_nPageExtractCountForThisWebsite As Integer = 0
        ' Set only after a denied, timed-out or server-error page succeeds on retry. From then on
        ' the remaining pages of that website are fetched through ProcessWorkerItem instead of the
        ' plain GetPage. It is cleared again for each new website.
        Dim m_bAdvanceErrorCheck As Boolean = False
        Dim m_iRecordExtracted As Integer = 0
        ' Has base url initialization being done for this website.
        Dim m_bBaseURLInitials As Boolean = False
        Dim m_szWebsiteRootMobile As String = String.Empty

        ' Main worker thread.
        While (True)

            ' Check pause status.
            While (m_eAppState = EAppState.ASPause)
                Thread.Sleep(2000)
            End While

            ' Per-website reset: m_oWebsiteData is reused across sites, so its fields and stacks
            ' must be cleared before the helper fills it again.
            m_szHtml = String.Empty
            m_szWebsiteRootMobile = String.Empty
            m_szMessage = String.Empty
            m_eGetPageResult = HTTPINET_STATUS.ERROR_SUCCESS
            m_bAdvanceErrorCheck = False
            m_bBaseURLInitials = False
            m_oWebsiteData.Reset()

            ' If the global extract limit has reached then exit.
            If (m_iOptionRecordsToExtractMax >= 1) Then
                ' The limit applies only when the option is 1 or more. If the count query fails,
                ' the worker keeps going. For example, with a limit of 100 and 100 unique records
                ' already stored, the thread ends here.
                If (m_oHelper.ExtractedUniqueRecordsCount(False, m_iRecordExtracted) = ErrorCode.ERROR_SUCCESS) Then
                    If m_iRecordExtracted >= m_iOptionRecordsToExtractMax Then
                        Exit While
                    End If
                End If
            End If

            ' The two "search engine file" codes are treated as "no website available right now".
            ' Once the main thread has set the exit flag, this ends the worker. Otherwise it waits
            ' 6 seconds and polls again. Every other return code goes on to processing.
            m_eRet = m_oHelper.GetWebsiteData(m_oWebsiteData)
            If (m_eRet = ErrorCode.ERROR_HOME_SEARCH_ENGINE_FILE_INVALID Or m_eRet = ErrorCode.ERROR_HOME_SEARCH_ENGINE_FILE_DOES_NOT_EXIST) Then

                ' Is this a quit event, then quit the while loop.
                If m_bInSetExitStatus Then
                    Exit While
                End If
                Thread.Sleep(6000)

            Else

                ' Set when a website that failed twice has already been written through
                ' MyUpdateWebsiteDataState, so the normal save further down is skipped for it.
                Dim m_bStateUpdated As Boolean = False

                SetWebsiteDefault(m_oWebsiteData)

                ' add lead display.
                If Not (m_oWebsiteData.m_szURL = String.Empty) Then
                    ' A record whose URL is the ERROR_NOT_FOUND marker is not fetched. It still
                    ' reaches the save block, because its URL is not empty.
                    If Not (m_oWebsiteData.m_szURL = ERROR_NOT_FOUND) Then

                        m_szCurrentURL = m_oWebsiteData.m_szURL

                        If (ValidateForSearchEnginePage() = 0) Then
                            DoStatusText("Searching...")
                        End If

                        ' In index-page-only mode without generic extraction, the worker stops
                        ' entirely at the first website that has a URL. With generic extraction,
                        ' no fetch is made: the status is forced to OK, so content parsing runs on
                        ' the empty HTML.
                        If (m_bOptionExtractIndexPageOnly) Then
                            If (m_bOptionWebsiteGenericExtract = False) Then
                                Exit While
                            Else
                                m_eGetPageResult = HTTPINET_STATUS.HTTP_STATUS_OK
                            End If
                        Else
                            DoStatusText(m_szCurrentURL)
                            ' The worker index selects this thread's slot in the shared work
                            ' arrays. After the call, m_szHtml and m_eGetPageResult are read as
                            ' the page content and status.
                            ProcessWorkerItem(CInt(p_oThreadParams), m_szCurrentURL, m_oSearchEngine.GetSearchEngine(), m_szHtml, m_eGetPageResult, False, False)
                        End If

                        If (m_eGetPageResult = HTTPINET_STATUS.HTTP_STATUS_OK) Then

                            ' Parses the fetched page into the website record, which supplies the
                            ' contact form URL the crawl below starts from.
                            m_oSearchEngine.RetrieveWebpageContent(True, m_szHtml, m_oWebsiteData)

                        ElseIf (m_eGetPageResult = HTTPINET_STATUS.HTTP_STATUS_REQUEST_TIMEOUT) Then

                            ' A timeout is logged and retried exactly once with the same call. If
                            ' the second attempt also fails, the record is written as a failure
                            ' and the normal save is skipped.
                            m_szMessage = String.Concat("Error code ", m_eGetPageResult.ToString())
                            m_szMessage = String.Concat(m_szMessage, " returned from the website ", m_szCurrentURL)
                            m_szMessage += ".  This site cannot be accessed in the lifetime of this program."

                            DebugMsg(CInt(p_oThreadParams), String.Concat(Application.StartupPath, m_cszBackSlash, Now.ToString(m_cszDateTimeFormat)), _
                                String.Concat(m_oKeywords.m_szName, ".txt"), m_szMessage)
                            DoDisplayMain(0, m_szMessage, Color.Black, False, True)

                            ProcessWorkerItem(CInt(p_oThreadParams), m_szCurrentURL, m_oSearchEngine.GetSearchEngine(), m_szHtml, m_eGetPageResult, False, False)
                            If (m_eGetPageResult = HTTPINET_STATUS.HTTP_STATUS_OK) Then

                                m_oSearchEngine.RetrieveWebpageContent(True, m_szHtml, m_oWebsiteData)

                            Else

                                m_szMessage = String.Concat("Forbidden ", m_eGetPageResult.ToString())
                                m_szMessage = String.Concat(m_szMessage, " returned from the website ", m_szCurrentURL)

                                DebugMsg(CInt(p_oThreadParams), String.Concat(Application.StartupPath, m_cszBackSlash, Now.ToString(m_cszDateTimeFormat)), _
                                    String.Concat(m_oKeywords.m_szName, ".txt"), m_szMessage)
                                DoDisplayMain(0, m_szMessage, Color.Black, False, True)
                                ' Writes the failed state immediately; m_bStateUpdated then keeps
                                ' the final save block from writing this website a second time.
                                m_oHelper.MyUpdateWebsiteDataState(m_oWebsiteData)
                                m_bStateUpdated = True

                            End If

                        Else

                            ' Any other non-OK status is only logged. m_bStateUpdated stays False,
                            ' so the record is still saved with ERROR_NOT_FOUND placeholders.
                            m_szMessage = String.Concat("Error code ", m_eGetPageResult.ToString())
                            m_szMessage = String.Concat(m_szMessage, " returned from the website ", m_szCurrentURL)

                            DebugMsg(CInt(p_oThreadParams), String.Concat(Application.StartupPath, m_cszBackSlash, Now.ToString(m_cszDateTimeFormat)), _
                                String.Concat(m_oKeywords.m_szName, ".txt"), m_szMessage)
                            DoDisplayMain(0, m_szMessage, Color.Black, False, True)

                        End If

                        If (m_eGetPageResult = HTTPINET_STATUS.HTTP_STATUS_OK) Then

                            ' Crawling needs a real contact form URL: an empty value or the
                            ' ERROR_NOT_FOUND marker skips both the mobile check and the crawl.
                            If Not ((m_oWebsiteData.m_szContactFormURL = String.Empty) OrElse _
                               (m_oWebsiteData.m_szContactFormURL = ERROR_NOT_FOUND)) Then

#Region "Mobile Friendly Check"
                                If (m_bLeadsDetectMobileFriendly) Then

                                    m_szOptionalReturnURLMobile = String.Empty

                                    ' The status of this fetch is not checked. IsMobileWebpage
                                    ' decides from whatever HTML arrived. The returned URL is kept
                                    ' as the mobile contact URL only when the page is judged
                                    ' mobile friendly.
                                    m_oHTTP.GetPage(m_oWebsiteData.m_szContactFormURL, m_szWebsiteRootMobile, m_eGetPageResult, _
                                                    False, m_szContentType, System.Text.Encoding.UTF8, True, -1, True, m_szOptionalReturnURLMobile, String.Empty)

                                    m_oWebsiteData.m_bIsMobileFriendly = IsMobileWebpage(m_szWebsiteRootMobile)
                                    If (m_oWebsiteData.m_bIsMobileFriendly) Then
                                        m_oWebsiteData.m_szContactFormURLMobile = m_szOptionalReturnURLMobile
                                    Else
                                        m_oWebsiteData.m_szContactFormURLMobile = ERROR_NOT_FOUND
                                    End If

                                End If ' If (m_bLeadsDetectMobileFriendly) Then.
#End Region

                                ' Generic extraction restarts from the contact form URL. The base
                                ' URL is derived from it so that relative links found later can be
                                ' made absolute.
                                If (m_bOptionWebsiteGenericExtract) Then

                                    m_szCurrentURL = m_oWebsiteData.m_szContactFormURL
                                    m_oWebsiteData.m_szBaseURL = GetBaseURL(m_szCurrentURL)
                                    m_szHtml = String.Empty

                                    DoStatusText(m_szCurrentURL)
                                    m_oHTTP.GetPage(m_oWebsiteData.m_szContactFormURL, m_szHtml, m_eGetPageResult, False, m_szContentType, System.Text.Encoding.UTF8, True, -1, False, String.Empty, String.Empty)

                                    ' Scan and add all links to the stack for a particular page.
                                    While (True)
                                        If (m_iOptionRecordsToExtractMax >= 1) Then
                                            If (m_oHelper.ExtractedUniqueRecordsCount(False, m_iRecordExtracted) = ErrorCode.ERROR_SUCCESS) Then
                                                If m_iRecordExtracted >= m_iOptionRecordsToExtractMax Then
                                                    ' Exit Sub ends this worker thread outright, so the
                                                    ' website being crawled does not reach the save
                                                    ' block below.
                                                    Exit Sub
                                                End If
                                            End If
                                        End If

                                        ' Check pause status.
                                        While (m_eAppState = EAppState.ASPause)
                                            Thread.Sleep(2000)
                                        End While

                                        If (m_eGetPageResult = HTTPINET_STATUS.HTTP_STATUS_OK) Then

                                            ' Mark as processed
                                            If Not (m_oWebsiteData.m_oProcessedPages.Contains(m_szCurrentURL)) Then
                                                m_oWebsiteData.m_oProcessedPages.Add(m_szCurrentURL)
                                            End If

                                            ' If the preprocessed text begins with "http", it is
                                            ' treated as a bare redirect target rather than a
                                            ' page. Extraction is skipped, but the URL still
                                            ' counts as processed and the crawl moves on.
                                            m_szHtml = PreprocessHtmlPage(m_szHtml)

                                            ' If there are no scripts and other code then check if this is a page at all.
                                            ' Some JS redirected website this becomes an issue.
                                            If (m_szHtml.Length >= 4) AndAlso (m_szHtml.Substring(0, 4).ToLower = "http") Then
                                                ' This means there is no page
                                            ElseIf Not (m_szHtml = String.Empty) Then
                                                ' This must be a page.

                                                If (m_oWebsiteData.m_szKeywordsLink = String.Empty) Then
                                                    ' The keyword-link search runs only until a link has
                                                    ' been found, and it sees the HTML before entity
                                                    ' decoding.
                                                    ValidateForSearchEngine_Keywords(m_oWebsiteData, m_szHtml)
                                                End If

                                                ' Decoding happens after the keyword-link scan and
                                                ' before the extractors, so names, emails and
                                                ' addresses are matched on plain characters.
                                                m_szHtml = HttpUtility.HtmlDecode(m_szHtml)
                                                FixHtmlChar(m_szHtml)

                                                If m_bBaseURLInitials = False Then
                                                    m_bBaseURLInitials = True
                                                    ' Only the first real page of a website sets up base
                                                    ' URLs, keywords and page info; later pages only add
                                                    ' to what was found.
                                                    m_oWebsiteData.SetupBaseURLs(m_szCurrentURL, m_szHtml)
                                                    m_oWebsiteData.ExtractKeywords(m_szCurrentURL, m_szHtml)
                                                    m_oWebsiteData.ExtractPageInfo(m_szCurrentURL, m_szHtml)
                                                End If

                                                ' Find the most unique contact page url if not already found.
                                                If (m_oWebsiteData.m_szContactPageURL = String.Empty) Then
                                                    ' The first contact page URL found is kept; later
                                                    ' pages do not replace it.
                                                    m_oWebsiteData.FindContactPageURL(m_szCurrentURL, m_szHtml)
                                                End If

                                                ' Find the most unique contact email if not already found.
                                                If (m_oWebsiteData.m_szContactEmail = String.Empty) Then
                                                    ' The first contact email found is kept; later pages
                                                    ' do not replace it.
                                                    m_oWebsiteData.FindContactEmail(m_szCurrentURL, m_szHtml)
                                                End If

                                                ' Queues this page's links for the crawl and
                                                ' collects mailto links and any text containing "@"
                                                ' as candidate items.
                                                m_oWebsiteData.AddRangePageLinks(m_szCurrentURL, m_szHtml, True)
                                                m_oWebsiteData.ExtractPageInfo(m_szCurrentURL, m_szHtml, True)
                                                m_oWebsiteData.AddRangePageItems(m_szHtml, "mailto:")
                                                m_oWebsiteData.AddRangePageItems(m_szHtml, "@")
                                            End If

                                            ' Get the next url in queue to be scanned and do the same thing except add to the links collection.
                                            If (m_oWebsiteData.m_oProcessedPages.Count >= 5) Then
                                                Exit While
                                            End If

                                            If (m_oWebsiteData.m_oSearchPageStack.Count > 0) Then
                                                ' The status is reset before the fetch, so an OK
                                                ' from the previous page cannot carry over if the
                                                ' fetch leaves the status untouched.
                                                m_eGetPageResult = HTTPINET_STATUS.ERROR_SUCCESS

                                                ' The next URL is removed from the queue before it
                                                ' is fetched, so a failed page is not taken again.
                                                m_szCurrentURL = CStr(m_oWebsiteData.m_oSearchPageStack(0))
                                                m_oWebsiteData.m_oSearchPageStack.RemoveAt(0)

                                                m_szHtml = String.Empty
                                                DoStatusText(m_szCurrentURL)

                                                ' After a successful recovery, later pages of the
                                                ' same site are fetched with ProcessWorkerItem,
                                                ' passing an empty engine name and True as the last
                                                ' argument.
                                                If (m_bAdvanceErrorCheck) Then
                                                    ProcessWorkerItem(CInt(p_oThreadParams), m_szCurrentURL, String.Empty, m_szHtml, m_eGetPageResult, False, True)
                                                Else
                                                    m_oHTTP.GetPage(m_szCurrentURL, m_szHtml, m_eGetPageResult, False, m_szContentType, System.Text.Encoding.UTF8, True, -1, False, String.Empty, String.Empty)
                                                End If
                                            Else
                                                Exit While
                                            End If

                                        ElseIf (m_eGetPageResult = HTTPINET_STATUS.HTTP_STATUS_DENIED Or _
                                                m_eGetPageResult = HTTPINET_STATUS.HTTP_STATUS_REQUEST_TIMEOUT Or _
                                                m_eGetPageResult = HTTPINET_STATUS.HTTP_STATUS_SERVER_ERROR) Then

                                            ' Try the page again.
                                            m_eGetPageResult = HTTPINET_STATUS.ERROR_SUCCESS
                                            ' Denied, timed-out and server-error pages get one
                                            ' more attempt. On success the same page is processed
                                            ' on the next pass and later pages take the recovery
                                            ' path; on failure the crawl stops and the site is
                                            ' saved with what was found so far.
                                            m_szHtml = String.Empty
                                            ProcessWorkerItem(CInt(p_oThreadParams), m_szCurrentURL, String.Empty, m_szHtml, m_eGetPageResult, False, True)
                                            If (m_eGetPageResult <> HTTPINET_STATUS.HTTP_STATUS_OK) Then
                                                Exit While
                                            End If
                                            m_bAdvanceErrorCheck = True

                                        Else
                                            ' Any other status, such as not found, ends the crawl
                                            ' for this website.
                                            Exit While

                                        End If

                                    End While

                                End If ' If (m_bOptionWebsiteGenericExtract) Then

                            End If

                        End If

                    End If
                End If

                ' Save the current result of valid base post of interest.
                If (Not m_bStateUpdated) AndAlso Not (m_oWebsiteData.m_szURL = String.Empty) Then
                    ' Every empty field is replaced by ERROR_NOT_FOUND, so a stored record marks
                    ' data as searched but absent rather than blank. This block runs for error
                    ' cases too, unless the failure was already written.
                    With m_oWebsiteData
                        If (.m_szContactFormURL = ERROR_NOT_FOUND Or .m_szContactFormURL = String.Empty) Then
                            .m_szContactFormURL = ERROR_NOT_FOUND
                        End If
                        If (.m_szContactPageTitle = String.Empty) Then
                            .m_szContactPageTitle = ERROR_NOT_FOUND
                        End If
                        If (.m_szHomePageTitle = String.Empty) Then
                            .m_szHomePageTitle = ERROR_NOT_FOUND
                        End If
                        If (.m_szHomePageTitleKeywords = String.Empty) Then
                            .m_szHomePageTitleKeywords = ERROR_NOT_FOUND
                        End If
                        If (.m_szContactPageTitleKeywords = String.Empty) Then
                            .m_szContactPageTitleKeywords = ERROR_NOT_FOUND
                        End If
                        If (.m_szHomePageKeywords = String.Empty) Then
                            .m_szHomePageKeywords = ERROR_NOT_FOUND
                        End If
                        If (.m_szHomePageDescription = String.Empty) Then
                            .m_szHomePageDescription = ERROR_NOT_FOUND
                        End If
                        If (.m_szHomePageRobots = String.Empty) Then
                            .m_szHomePageRobots = ERROR_NOT_FOUND
                        End If
                        If (.m_szHomePageSubject = String.Empty) Then
                            .m_szHomePageSubject = ERROR_NOT_FOUND
                        End If
                        If (.m_szFirstName = String.Empty) Then
                            .m_szFirstName = ERROR_NOT_FOUND
                        End If
                        If (.m_szLastName = String.Empty) Then
                            .m_szLastName = ERROR_NOT_FOUND
                        End If
                        If (.m_szFullName = String.Empty) Then
                            .m_szFullName = ERROR_NOT_FOUND
                        End If
                        If (.m_szJobTitle = String.Empty) Then
                            .m_szJobTitle = ERROR_NOT_FOUND
                        End If
                        If (.m_szCompany = String.Empty) Then
                            .m_szCompany = ERROR_NOT_FOUND
                        End If
                        If (.m_szAddress = String.Empty) Then
                            .m_szAddress = ERROR_NOT_FOUND
                        End If
                        If (.m_szCity = String.Empty) Then
                            .m_szCity = ERROR_NOT_FOUND
                        End If
                        If (.m_szState = String.Empty) Then
                            .m_szState = ERROR_NOT_FOUND
                        End If
                        If (.m_szContactFormURLMobile = String.Empty) Then
                            .m_szContactFormURLMobile = ERROR_NOT_FOUND
                        End If
                        If (.m_szZip = String.Empty) Then
                            .m_szZip = ERROR_NOT_FOUND
                        End If
                        If (.m_szCountry = String.Empty) Then
                            .m_szCountry = ERROR_NOT_FOUND
                        End If
                        If (.m_szPhoneNumber = String.Empty) Then
                            .m_szPhoneNumber = ERROR_NOT_FOUND
                        End If
                        If (.m_szContactPageURL = String.Empty) Then
                            .m_szContactPageURL = ERROR_NOT_FOUND
                        End If
                        If (.m_szFaxNumber = String.Empty) Then
                            .m_szFaxNumber = ERROR_NOT_FOUND
                        End If
                        If (.m_szFacebookURL = String.Empty) Then
                            .m_szFacebookURL = ERROR_NOT_FOUND
                        End If
                        If (.m_szTwitterURL = String.Empty) Then
                            .m_szTwitterURL = ERROR_NOT_FOUND
                        End If
                        If (.m_szLinkedInURL = String.Empty) Then
                            .m_szLinkedInURL = ERROR_NOT_FOUND
                        End If
                        If (.m_szGooglePlusURL = String.Empty) Then
                            .m_szGooglePlusURL = ERROR_NOT_FOUND
                        End If
                        If (.m_szContactEmail = String.Empty) Then
                            .m_szContactEmail = ERROR_NOT_FOUND
                        End If
                        If (.m_szAlternateEmail = String.Empty) Then
                            .m_szAlternateEmail = ERROR_NOT_FOUND
                        End If
                    End With

                    ' Commit the data in the database.
                    ' Write all information to the database.
                    ' and update the current state.
                    PrepareWebsiteForSave(m_oWebsiteData)
                    ' Fetches the order, state, captcha and keywords-use values for this website,
                    ' which are then passed into the result string, the result write and the debug
                    ' log.
                    m_oHelper.GetWebsiteDataCaptchas(m_oWebsiteData, m_szOrderID, m_szState, m_szCaptcha, m_szKeywordsUse)
                    SetWebsiteDefault(m_oWebsiteData)

                    ' The lock serializes display, result writing, debug logging and the
                    ' m_iTotalRecords increment across workers; the counter increment is a
                    ' read-modify-write that concurrent workers could otherwise interleave.
                    SyncLock m_oHelperThreadLock
                        m_szMessage = m_oSearchEngine.GetScrapeResultStr(m_oWebsiteData, m_szOrderID, m_szState, m_szCaptcha, m_szKeywordsUse)
                        DoDisplayMain(0, m_szMessage, Color.Black, False, True)
                        MySetResult(m_oWebsiteData, m_szOrderID, m_szState, m_szCaptcha, m_szKeywordsUse)
                        m_szMessage = m_oSearchEngine.GetDebugScrapeResultStr(m_oWebsiteData, m_szOrderID, m_szState, m_szCaptcha, m_szKeywordsUse)
                        DebugMsg(CInt(p_oThreadParams), String.Concat(Application.StartupPath, m_cszBackSlash, Now.ToString(m_cszDateTimeFormat)), _
                            String.Concat(m_oKeywords.m_szName, ".txt"), m_szMessage)
                        m_iTotalRecords = m_iTotalRecords + 1
                    End SyncLock

                    ' Update the state if required.
                    SetKeywordsScrapeControlState(EKeywordsScrapeState.stateScrape)

                End If

                ' Without proxies, each website is followed by a random pause of several seconds
                ' to slow requests to the same network. For example, a draw of 4 sleeps 4000 ms.
                If (m_eProxyOption = EProxyOption.NoProxy) Then
                    ' this thread has a more heavy page load.
                    Thread.Sleep(GenerateRandomNumber(3, 6) * 1000)
                End If

            End If

        End While

    End Sub

    '-----------------------------
    ' LEAD LOOK AHEAD MODULES
    '-----------------------------

    Private Function ValidateForSearchEngine_Keywords(ByRef rp_oWebsiteData As clsWebsiteData, ByVal rp_szHtml As String) As ErrorCode

        ' Finds one keyword link in the page and queues it for the crawl. It first collects every
        ' fragment from m_cszKeywordQuery to the next m_cszEndTag. For each fragment it takes the
        ' href value and makes it absolute against m_szBaseURL. The first link not already in
        ' m_oSearchLinkStack is queued and recorded in m_szKeywordsLink, returning success. All
        ' other outcomes return ERROR_SEARCHENGINE_DOMAIN_NOT_FOUND, which the caller ignores.
        Dim m_iStartIndex As Integer = 0
        Dim m_iEndIndex As Integer = 0

        Dim m_oResults As ArrayList

        m_oResults = New ArrayList()

        Try

            Dim m_szResult As String
            Do
                ' Each search resumes at the previous end tag, so fragments do not overlap. If a
                ' query has no closing tag, the end index is -1, Substring throws, and the Catch
                ' returns the not-found code.
                m_iStartIndex = rp_szHtml.ToLower().IndexOf(m_cszKeywordQuery, m_iStartIndex)
                If (m_iStartIndex >= 0) Then
                    m_iEndIndex = rp_szHtml.ToLower().IndexOf(m_cszEndTag, m_iStartIndex)
                    m_szResult = rp_szHtml.Substring(m_iStartIndex, m_iEndIndex - m_iStartIndex)
                    m_oResults.Add(m_szResult)
                    m_iStartIndex = m_iEndIndex
                End If
            Loop While (m_iStartIndex >= 0)

            For Each m_szResult In m_oResults

                Dim m_lower As String = m_szResult.ToLower

                ' A match at position 0 is treated the same as no match, because the test is
                ' greater than zero.
                m_iStartIndex = m_lower.IndexOf(m_cszHrefTag)
                If (m_iStartIndex > 0) Then

                    m_iStartIndex = m_lower.IndexOf(m_cszDoubleQuote, m_iStartIndex)
                    If (m_iStartIndex > 0) Then

                        ' The start moves on through a quote marker and an equals sign, and the
                        ' value begins one character after the equals sign. It ends at the next
                        ' end tag and is trimmed.
                        m_iStartIndex = m_lower.IndexOf(m_cszQuotes, m_iStartIndex)
                        m_iStartIndex = m_lower.IndexOf(m_cszEquals, m_iStartIndex)
                        m_iStartIndex = m_iStartIndex + 1

                        m_iEndIndex = m_lower.IndexOf(m_cszEndTag, m_iStartIndex)

                        Dim m_szPotentialResult As String = m_szResult.Substring(m_iStartIndex, (m_iEndIndex - m_iStartIndex)).Trim

                        ' Three cases by prefix. An external-prefix link pointing outside the base
                        ' URL abandons the whole search. An internal-prefix link gets the base URL
                        ' prepended. Anything else gets the base URL plus the internal prefix, so
                        ' a value Foo becomes base & internal prefix & "Foo".
                        If (m_szPotentialResult.ToLower.StartsWith(m_cszWindipediaPageExternal)) Then
                            If Not (m_szPotentialResult.StartsWith(rp_oWebsiteData.m_szBaseURL)) Then
                                Return ErrorCode.ERROR_SEARCHENGINE_DOMAIN_NOT_FOUND
                            End If

                        ElseIf (m_szPotentialResult.ToLower.StartsWith(m_cszWindipediaPageInternal)) Then
                            m_szPotentialResult = (rp_oWebsiteData.m_szBaseURL & m_szPotentialResult)

                        Else
                            m_szPotentialResult = (rp_oWebsiteData.m_szBaseURL & m_cszWindipediaPageInternal & m_szPotentialResult)

                        End If

                        ' m_oSearchLinkStack acts as the set of keyword links already queued for
                        ' this website, so the same link is not queued twice.
                        If Not (rp_oWebsiteData.m_oSearchLinkStack.Contains(m_szPotentialResult)) Then

                            ' m_szKeywordsLink keeps the relative form, not the absolute URL. A
                            ' value with neither prefix is stored with the internal prefix in
                            ' front.
                            rp_oWebsiteData.m_szKeywordsLink = m_szResult.Substring(m_iStartIndex, (m_iEndIndex - m_iStartIndex)).Trim

                            If Not rp_oWebsiteData.m_szKeywordsLink.ToLower.StartsWith(m_cszWindipediaPageExternal) AndAlso _
                               Not rp_oWebsiteData.m_szKeywordsLink.ToLower.StartsWith(m_cszWindipediaPageInternal) Then
                                rp_oWebsiteData.m_szKeywordsLink = m_cszWindipediaPageInternal & rp_oWebsiteData.m_szKeywordsLink
                            End If

                            ' Adding to m_oSearchPageStack is what makes the crawl loop fetch this
                            ' link later.
                            rp_oWebsiteData.m_oSearchLinkStack.Add(m_szPotentialResult)
                            rp_oWebsiteData.m_oSearchPageStack.Add(m_szPotentialResult)

                            Return ErrorCode.ERROR_SUCCESS

                        End If ' If Not rp_oWebsiteData.m_oSearchLinkStack.Contains(m_szPotentialResult) Then

                    End If ' If (m_iStartIndex > 0) Then

                End If ' If (m_iStartIndex > 0) Then

            Next ' For Each m_szResult In m_oResults

        Catch ex As Exception
            Return ErrorCode.ERROR_SEARCHENGINE_DOMAIN_NOT_FOUND

        End Try

        ' Reached when no fragment produced a new, usable link, including when the page contains
        ' no keyword query at all.
        Return ErrorCode.ERROR_SEARCHENGINE_DOMAIN_NOT_FOUND

    End Function

    Private Sub StartGlobalPostRunner()
        ' Reads the post list, creates the post signal, then hands the list to the background
        ' post-runner thread as its start parameter. The signal exists before the thread starts.
        Dim m_oPostList As ArrayList = New ArrayList()

        m_oScrapeControl.GetPostList(m_oPostList)

        m_trNewPostSignal = New AutoResetEvent(False)
        m_tThreadGlobalPostRunner = New Thread(AddressOf _ThreadProcYPFreeRunner)
        m_tThreadGlobalPostRunner.IsBackground = True
        m_tThreadGlobalPostRunner.Start(m_oPostList)
    End Sub

    ''' <summary>
    ''' Runs one keyword set per outer pass. The post runner and SetupNoIE start once, before the
    ''' loop. Each pass opens the database, runs the incrementer and worker threads until they
    ''' finish, records completion and closes the database.
    ''' </summary>
    Private Sub _ThreadProcYPScrapeMain()
        Dim m_eRet As ErrorCode
        Dim m_iIndex As Integer = 0
        Dim m_iCount As Integer = 0

        StartGlobalPostRunner()
        SetupNoIE()

        While (True)

            ' When paused, no new keyword set is fetched: the state is switched back to running
            ' and the current m_oKeywords is processed again.
            If (m_eAppState <> EAppState.ASPause) Then

                m_eRet = m_oScrapeControl.GetNextKeywords(m_oKeywords)
                ' This code means no keyword sets remain. The controls are disabled, completion is
                ' signalled, the proxy list status is optionally saved, the NoIE thread is
                ' aborted, and the scrape thread ends.
                If (m_eRet = ErrorCode.ERROR_HOME_SEARCH_ENGINE_FILE_DOES_NOT_EXIST) Then

                    SetControlsState(False, False, False, False, False, True, False, False, False)
                    SendSpecialEventMessageToMainWindow(ESpecialEventMessage.SEMScrapeComplete)
                    DoStatusText("All keywords have been processed.")

                    If (m_eProxyOption = EProxyOption.ProxyList And m_bProxyListUpdateStatus) Then
                        UpdateProxyListFileStatus()
                    End If

                    If Not (m_tNoIE Is Nothing) Then
                        Try
                            m_tNoIE.Abort()
                            m_tNoIE = Nothing
                        Catch ex As Exception
                        End Try
                    End If

                    Exit While

                End If

                If (m_eRet = ErrorCode.ERROR_SUCCESS) Then
                    ' Old logs for this keyword name are deleted only when a keyword set was
                    ' actually obtained.
                    DeleteOldLogFiles(m_oKeywords.m_szName)
                End If

                SaveEmbeddedFile("noie.htm", Application.StartupPath & "\noie.htm")

            Else
                m_eAppState = EAppState.ASRun
            End If

            ' The exit flag is cleared before new workers start; it is set again only after the
            ' incrementer has finished. Workers end only when they see the flag set while no
            ' website is available.
            m_bInSetExitStatus = False

            ' If the database cannot be opened, the whole scrape thread returns, with no
            ' completion state recorded for the keyword set.
            If (m_oHelper.OpenDatabase(Application.StartupPath & "\Data.mdb") <> ErrorCode.ERROR_SUCCESS) Then
                MsgBox("Unable to open the database.", MsgBoxStyle.OkOnly)
                Return
            End If

            m_oHelper.Initialize()

            ' The URL signal is created before the incrementer starts, so the thread and the
            ' workers find a valid event.
            m_trNewURLSignal = New AutoResetEvent(False)
            m_tThreadKeywordsIncrementer = New Thread(AddressOf _ThreadProcYPKeywordsIncrementer)
            m_tThreadKeywordsIncrementer.IsBackground = True
            m_tThreadKeywordsIncrementer.Start()

            SetControlsState(False, False, False, True, False, False, False, True, False)

            ' The trial license check thread is started once per application run, because the test
            ' requires it not to exist yet.
            If (m_oLicense.m_eLicenseMode = ELicenseMode.LMTrial AndAlso m_tThreadLicenseCheck Is Nothing) Then
                m_tThreadLicenseCheck = New Thread(AddressOf _ThreadProcLicenseCheck)
                m_tThreadLicenseCheck.IsBackground = True
                m_tThreadLicenseCheck.Start()
            End If

            ' In index-page-only mode without generic extraction, no worker pool is created; only
            ' the incrementer runs, and the scrape waits for it.
            If (m_bOptionExtractIndexPageOnly And Not m_bOptionWebsiteGenericExtract) Then

                m_tThreadKeywordsIncrementer.Join()
                m_bInSetExitStatus = True

            Else

                ' All four arrays share one index space, 0 to m_iMaxConcurrentWorker - 1. Worker i
                ' receives i as its start parameter and uses it for its slot. For example, 4
                ' workers use slots 0 to 3.
                ReDim m_tThreadWebsitePool(m_iMaxConcurrentWorker - 1)
                ReDim m_trWorkSignal(m_iMaxConcurrentWorker - 1)
                ReDim m_szWorkItemWebsiteURL(m_iMaxConcurrentWorker - 1)
                ReDim m_rgWorkStatusResult(m_iMaxConcurrentWorker - 1)

                For i As Integer = 0 To m_iMaxConcurrentWorker - 1
                    m_trWorkSignal(i) = New AutoResetEvent(False)
                    m_szWorkItemWebsiteURL(i) = String.Empty
                    m_rgWorkStatusResult(i) = HTTPINET_STATUS.ERROR_SUCCESS
                    m_tThreadWebsitePool(i) = New Thread(AddressOf _ThreadProcYPExtractOrdinary)
                    m_tThreadWebsitePool(i).IsBackground = True
                    m_tThreadWebsitePool(i).Start(i)
                Next

                ' Join order matters. The incrementer must finish before the exit flag is set;
                ' otherwise workers could quit while websites are still being produced. Only then
                ' are the workers joined one by one.
                m_tThreadKeywordsIncrementer.Join()
                m_bInSetExitStatus = True

                For j As Integer = 0 To m_iMaxConcurrentWorker - 1
                    m_tThreadWebsitePool(j).Join()
                Next

            End If

            ' Marks the keyword set complete both in the UI state and in the stored keyword
            ' record.
            SetKeywordsScrapeControlState(EKeywordsScrapeState.stateComplete)
            SetControlsState(False, False, False, False, False, False, False, True, False)

            m_oKeywords.m_eState = EKeywordsScrapeState.stateComplete
            m_oScrapeControl.UpdateKeywords(m_oKeywords)

            If (m_oLicense.m_eLicenseMode <> ELicenseMode.LMFull) Then
                ShowRegisterReminder(False, CBool(IIf(m_oKeywords.m_iRecordsExtractedUnique > 0, True, False)))
            End If

            ' The summary row is looked up by position m_iId - 1, so an id of 3 uses row index 2
            ' of the keywords table.
            GenerateSummary(GetKeywordsTable().Rows(m_oKeywords.m_iId - 1))
            Thread.Sleep(1000)

            ' The database is closed and the keyword record reset before the next pass reopens
            ' both; the forced collection releases objects from the finished pass.
            m_oHelper.Close()
            m_oKeywords.Reset()
            GC.Collect()

        End While

    End Sub

    ''' <summary>
    ''' Clears leftovers for one keyword name. It removes the .log and .txt files in the folder
    ''' named by the current time format, and the .csv in the export folder. Then it removes
    ''' numbered images name_1.jpg, name_2.jpg and so on, stopping at the first missing number. Each
    ''' delete swallows its own error, so one locked file does not stop the rest.
    ''' </summary>
    Private Sub DeleteOldLogFiles(ByVal p_szName As String)
        Dim m_iPage As Integer
        Dim m_szFolder As String = Application.StartupPath & m_cszBackSlash & Now.ToString(m_cszDateTimeFormat)

        If File.Exists(m_szFolder & "\" & p_szName & ".log") Then
            Try
                File.Delete(m_szFolder & "\" & p_szName & ".log")
            Catch ex As Exception
            End Try
        End If

        If File.Exists(m_szFolder & "\" & p_szName & ".txt") Then
            Try
                File.Delete(m_szFolder & "\" & p_szName & ".txt")
            Catch ex As Exception
            End Try
        End If

        If File.Exists(m_szOptionExportFolder & "\" & p_szName & ".csv") Then
            Try
                File.Delete(m_szOptionExportFolder & "\" & p_szName & ".csv")
            Catch ex As Exception
            End Try
        End If

        m_iPage = 1
        While (True)
            Try
                If File.Exists(m_szFolder & "\" & p_szName & "_" & m_iPage & ".jpg") Then
                    Try
                        ' The image for the start page is kept when index-page image logging is
                        ' on. For example, with pages 1 to 3 present and a start page of "2",
                        ' images 1 and 3 are deleted and the scan stops at 4. A non-numeric start
                        ' page throws in CDbl, and the inner Catch leaves that file in place.
                        If Not (m_bOptionYPIndexPageImageLog AndAlso CDbl(m_oKeywords.m_szPageStart) = m_iPage) Then
                            File.Delete(m_szFolder & "\" & p_szName & "_" & m_iPage & ".jpg")
                        End If
                    Catch ex As Exception
                    End Try
                Else
                    Exit While
                End If

                m_iPage = m_iPage + 1
            Catch ex As Exception
                ' Any other error, such as a bad path, ends the image scan rather than looping
                ' forever.
                Exit While
            End Try
        End While
    End Sub

#End Region

End Class
