' Runs the background loop that walks an extraction's index (listing) pages, classifies each page
' by marker strings, and turns its records into leads that are shown in the form. Each pass takes
' the page from the cache folder when it is there and fetches it otherwise. A page with results
' goes to ProcessYPIndexPage, which pulls leads from m_oMap, looks each one up through m_oDb, and
' feeds the grid and the counters. SetExtractionState refreshes the counts and the title, and the
' m_dicProxyList health is tracked per proxy. Worker threads reach the controls only through
' Invoke with callback delegates, and shared counters and the grid are guarded by the sync-lock
' objects below.
Imports System.Data.OleDb
Imports System.Threading
Imports System.IO
Imports System.Web
Imports YelloCore
Imports YelloCore.modGlobal

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Class Level Member Variables"

    ''' <summary>
    ''' Held while ProcessYPIndexPage emits one lead to the log view and grid in index-only mode.
    ''' SetExtractionState is called inside it, so the lock order is this lock, then
    ''' m_oSyncLockTotalRecords.
    ''' </summary>
    Private m_oSyncLockYPIndex As Object
    ''' <summary>
    ''' Serializes the add, trim and scroll steps on dgvDisplay so the row cap and the scroll index
    ''' stay consistent.
    ''' </summary>
    Private m_oSyncLockMainGrid As Object
    ''' <summary>
    ''' Shared by SetExtractionState and DoSetTotalCount so that count refreshes and title updates
    ''' never interleave.
    ''' </summary>
    Private m_oSyncLockTotalRecords As Object

    ''' <summary>
    ''' Source of the extracted-record counts and the per-lead lookups; it is closed when the form
    ''' closes.
    ''' </summary>
    Private m_oDb As clsDataBase
    ''' <summary>
    ''' Persists the extraction row after each page or terminal result; it is closed when the form
    ''' closes.
    ''' </summary>
    Private m_oPeople As clsPeople

#End Region

#Region "YP Index Pages - Thread Procedure"

    ''' <summary>
    ''' Leaves the loop only when the record cap is reached, m_szUrlNext is the
    ''' SEARCH_NO_RESULT_FOUND sentinel, or a no-result or unavailable page is seen. A page that
    ''' fails to load falls through to the delay and is tried again on the next pass.
    ''' </summary>
    Private Sub ThreadProc_YP_Index_Pages()

        Dim oHTTP As clsHTTP

        Dim sHtmlPage As String = String.Empty

        Dim iTotalRecords As Integer = 0

        Dim szHttpStatus As HTTPINET_STATUS

        Dim bReadIndexPageFromCache As Boolean = False

        oHTTP = New clsHTTP

        sHtmlPage = String.Empty

        iTotalRecords = 0

        bReadIndexPageFromCache = False

        Do

            ' Reset on every pass so that a 200 status or the HTML left over from the previous
            ' page is never reused when the next fetch fails.
            szHttpStatus = HTTPINET_STATUS.UNKNOWN
            sHtmlPage = String.Empty

            ' If Paused...or..Pause Request, then sleep
            Do While m_eAppState = EAppState.PAUSED
                ' Polls every 2 seconds while paused. DisplayAppStatePause and
                ' DisplayAppStateClosing set the state from the UI thread.
                Threading.Thread.Sleep(2000)
            Loop

            DisplayActivity(m_oExtraction.m_szUrlNext)
            DoStatusText(m_oExtraction.m_szUrlNext)

            ' Refreshes the counters and the title before each page is handled.
            SetExtractionState(EKeywordsScrapeState.INITIAL)

            ' A cap of 0 or less disables the limit. With a cap of 500, the loop stops once the
            ' count returned for the False argument (the unique total, as used in
            ' SetExtractionState) reaches 500.
            If m_iOptionRecordsToExtractMax >= 1 Then
                If m_oDb.GetRecordsExtractedCount(False, iTotalRecords) = ErrorCode.SUCCESS Then
                    If iTotalRecords >= m_iOptionRecordsToExtractMax Then Exit Do
                End If
            End If

            ' The sentinel marks that no further page exists, whether set here, by
            ' ProcessYPIndexPage, or by the page-range and trial checks.
            If m_oExtraction.m_szUrlNext = SEARCH_NO_RESULT_FOUND Then
                Exit Do
            End If

            ' The cache is keyed by the base URL path and the page number taken from the next URL.
            ' A hit is treated as 200 OK so that cached and fetched pages go through the same
            ' classification.
            If ReadHtmlPageFromCacheFolder(m_oMap.GetMapUrlIndexPageBase(m_oExtraction.m_szUrlBase), m_oMap.GetPageFromUrl(m_oExtraction.m_szUrlNext), sHtmlPage) = ErrorCode.SUCCESS Then
                bReadIndexPageFromCache = True
                szHttpStatus = HTTPINET_STATUS.HTTPINET_STATUS_200_OK
            Else
                bReadIndexPageFromCache = False
                ' Fills sHtmlPage and szHttpStatus. Any status other than 200 skips the
                ' classification below.
                GetInetFile(-1, m_oExtraction.m_szUrlNext, m_oMap.GetMapUrlIndexPage1stPageResultFound(), sHtmlPage, szHttpStatus, False, False)
            End If

            If szHttpStatus = HTTPINET_STATUS.HTTPINET_STATUS_200_OK Then

                ' Entities are decoded before the marker searches so that the markers match the
                ' plain text.
                sHtmlPage = HttpUtility.HtmlDecode(sHtmlPage)

                ' The branches are tested in order. A page containing a no-result marker is
                ' treated as empty even if it also contains the result marker.
                If sHtmlPage.ToLower.IndexOf(m_oMap.GetMapUrlIndexPage1stPageNoResultFound) >= 0 Or _
                    sHtmlPage.ToLower.IndexOf(m_oMap.GetMapUrlIndexPageNoResultFound) >= 0 Then

                    ' Only freshly fetched pages are written, so a page read from the cache is not
                    ' written again.
                    If Not bReadIndexPageFromCache Then
                        WriteIndexPageToCacheFolder(m_oExtraction, sHtmlPage)
                    End If

                    ' The counters are zeroed and the sentinel is stored so that the persisted row
                    ' records this category as having no results.
                    m_oExtraction.m_iRecordsExpected = 0
                    m_oExtraction.m_iTotalIndexPageVisited = 0
                    m_oExtraction.m_iRecordsExtracted = 0
                    m_oExtraction.m_iRecordsExtractedUnique = 0
                    m_oExtraction.m_szUrlNext = SEARCH_NO_RESULT_FOUND

                    m_oPeople.UpdateExtractionRow(m_oExtraction)

                    Exit Do

                ElseIf sHtmlPage.ToLower.IndexOf(m_oMap.GetMapUrlIndexPage1stPageResultFound) >= 0 Then

                    If Not bReadIndexPageFromCache Then
                        WriteIndexPageToCacheFolder(m_oExtraction, sHtmlPage)
                    End If

                    ' Parses and emits every record on this page, and may set the sentinel itself.
                    ProcessYPIndexPage(sHtmlPage, m_oExtraction.m_szName)

                    ' Page-range stop: with start 3 and end 5, the third visit gives 3 + 3 - 1 = 5
                    ' >= 5, so the sentinel is set. A non-numeric end means no page limit, but
                    ' m_szPageStart must then be numeric for Convert.ToInt32.
                    m_oExtraction.m_iTotalIndexPageVisited += 1
                    If IsNumeric(m_oExtraction.m_szPageEnd) Then
                        If Convert.ToInt32(m_oExtraction.m_szPageStart) + m_oExtraction.m_iTotalIndexPageVisited - 1 >= Convert.ToInt32(m_oExtraction.m_szPageEnd) Then
                            'Loop break condition....all total pages for this category extracted
                            m_oExtraction.m_szUrlNext = SEARCH_NO_RESULT_FOUND
                        End If
                    End If

                    ' In trial mode the sentinel is set once 3 pages have been visited, which ends
                    ' the loop on the next pass.
                    If m_oLicense.m_eLicenseMode = ELicenseMode.FREE_TRIAL Then
                        If m_oExtraction.m_iTotalIndexPageVisited >= 3 Then
                            m_oExtraction.m_szUrlNext = SEARCH_NO_RESULT_FOUND
                            MsgBox("Free trial mode is limited to 2xpages only." & vbNewLine & vbNewLine & "To extract all pages, convert to paid version." & vbNewLine, MsgBoxStyle.Information, m_szAppProductName)
                        End If
                    End If

                    ' Progress is persisted after every page so that the visited count survives a
                    ' stop.
                    m_oPeople.UpdateExtractionRow(m_oExtraction)

                ElseIf sHtmlPage.ToLower.IndexOf(m_oMap.GetMapUrlIndexPageErrorWebPageUnavailable) >= 0 And sHtmlPage.ToLower.IndexOf(m_oMap.GetMapUrlIndexPageResultFound) >= 0 Then

                    ' An unavailable-page marker combined with the result marker is handled
                    ' exactly like the no-result branch: cache, zero, persist, exit.
                    If Not bReadIndexPageFromCache Then
                        WriteIndexPageToCacheFolder(m_oExtraction, sHtmlPage)
                    End If

                    m_oExtraction.m_iRecordsExpected = 0
                    m_oExtraction.m_iTotalIndexPageVisited = 0
                    m_oExtraction.m_iRecordsExtracted = 0
                    m_oExtraction.m_iRecordsExtractedUnique = 0
                    m_oExtraction.m_szUrlNext = SEARCH_NO_RESULT_FOUND

                    m_oPeople.UpdateExtractionRow(m_oExtraction)

                    Exit Do

                End If

            End If

            ' A short fixed pause comes first, followed by a random paging delay for direct or
            ' single-proxy connections.
            Threading.Thread.Sleep(100)

            '--------------- PAGING DELAY BEGIN -------------------------------------------------
            If m_eProxyOption = EProxyOption.DIRECT_CONNECTION Or _
               m_eProxyOption = EProxyOption.PROXY_SERVER_SINGLE Then
                ' Waits GenerateRandomNumber(3, 10) seconds; for example, a draw of 7 gives 7000
                ' ms. In proxy-list mode no paging delay is applied.
                System.Threading.Thread.Sleep(GenerateRandomNumber(3, 10) * 1000)
            End If
            '--------------- PAGING DELAY END -------------------------------------------------

            Application.DoEvents()

        Loop

    End Sub

#End Region

#Region "YP Index Pages - Worker Methods"

    ''' <summary>
    ''' Writes only when the next URL equals the URL built from the base and the page-start value,
    ''' and stores the page under that start number, so only the first page of the range is cached
    ''' here.
    ''' </summary>
    Private Sub WriteIndexPageToCacheFolder(ByVal oExtraction As clsExtraction, ByVal sHtmlPage As String)

        If m_oMap.BuildIndexPageUrl(oExtraction.m_szUrlBase, oExtraction.m_szPageStart) = oExtraction.m_szUrlNext Then
            modGlobal.WriteIndexPageToCacheFolder(m_oMap.GetMapUrlIndexPageBase(oExtraction.m_szUrlBase), oExtraction.m_szPageStart, sHtmlPage)
        End If

    End Sub

    ''' <summary>
    ''' Records the requested state on m_oExtraction and reloads both record counts under
    ''' m_oSyncLockTotalRecords, then refreshes the title. It runs before every page and after every
    ''' emitted lead.
    ''' </summary>
    Private Sub SetExtractionState(ByVal eExtractionState As EKeywordsScrapeState)

        Dim iRecordsExtractedTotal As Integer
        Dim iRecordsExtractedUniqueTotal As Integer

        SyncLock m_oSyncLockTotalRecords

            With m_oExtraction

                ' A date of Nothing, or a year of 2011 or earlier, counts as unset, so the start
                ' time is stamped once and then kept.
                If .m_dtStart = Nothing Or .m_dtStart.Year <= 2011 Then
                    'NOTE: Set only once when Extraction.Start() is called
                    .m_dtStart = Now
                End If

                ' The True argument yields the total count. A count of 0, or a failed query,
                ' leaves the previous value in place rather than zeroing it.
                If m_oDb.GetRecordsExtractedCount(True, iRecordsExtractedTotal) = ErrorCode.SUCCESS Then
                    If iRecordsExtractedTotal > 0 Then
                        .m_iRecordsExtracted = iRecordsExtractedTotal
                    End If
                End If

                ' The False argument yields the unique count; the same rule of updating only on a
                ' positive count applies.
                If m_oDb.GetRecordsExtractedCount(False, iRecordsExtractedUniqueTotal) = ErrorCode.SUCCESS Then
                    If iRecordsExtractedUniqueTotal > 0 Then
                        .m_iRecordsExtractedUnique = iRecordsExtractedUniqueTotal
                    End If
                End If

                .m_eState = eExtractionState

            End With

            ' Called while the lock is still held so that the title reflects the counts just read.
            UpdateFormTitleState()

        End SyncLock

    End Sub

    ''' <summary>
    ''' Walks the page record by record through m_oMap.GetNextRecord, which advances iCharNumber and
    ''' iLineNumber; a negative iCharNumber ends the walk. Each lead is looked up through m_oDb and,
    ''' in index-only mode, shown and counted.
    ''' </summary>
    Private Sub ProcessYPIndexPage(ByVal sHtmlPage As String, ByVal sExtractionName As String)

        Dim eError As ErrorCode

        Dim sHtmlPageLower As String = String.Empty

        Dim oLead As clsLead = Nothing

        Dim iLineNumber As Integer = 0
        Dim iCharNumber As Integer = 0

        Dim sRecordName As String = String.Empty
        Dim sRecordPhone As String = String.Empty

        Dim sRecordLeadItem As String = String.Empty

        Dim szLeadDetailPageUrlGuess As String = String.Empty

        sHtmlPageLower = sHtmlPage.ToLower

        ' The page is checked again here, and the sentinel is set so that the calling loop stops
        ' after this page.
        If sHtmlPageLower.IndexOf(m_oMap.GetMapUrlIndexPage1stPageNoResultFound) > 0 Then
            m_oExtraction.m_szUrlNext = SEARCH_NO_RESULT_FOUND
            Return
        End If

        ' The value -1 means the expected total has not been read yet, so it is parsed from the
        ' first result page only and pushed to the UI.
        If m_oExtraction.m_iRecordsExpected = -1 Then
            m_oMap.GetTotalRecords(sHtmlPageLower, m_oExtraction.m_iRecordsExpected)
            DoSetTotalCount(CStr(m_oExtraction.m_iId), CStr(m_oExtraction.m_iRecordsExpected))
            Application.DoEvents()
        End If

        Do

            oLead = Nothing
            ' oLead is cleared before each call, so Nothing afterwards means this step produced no
            ' record and only the position moved.
            m_oMap.GetNextRecord(oLead, iCharNumber, iLineNumber, sHtmlPage)

            If oLead IsNot Nothing Then

                ' A name or phone carrying the no-result or access-denied sentinel marks a
                ' non-record; it is skipped without any lookup or display.
                If oLead.m_szPhone.IndexOf(SEARCH_NO_RESULT_FOUND) >= 0 Or _
                    oLead.m_szPhone.IndexOf(SEARCH_ACCESS_DENIED) >= 0 Or _
                    oLead.m_szName.IndexOf(SEARCH_NO_RESULT_FOUND) >= 0 Or _
                    oLead.m_szName.IndexOf(SEARCH_ACCESS_DENIED) >= 0 Then
                    GoTo SkipPagingLoop
                End If

                ' The replacement is applied only around the database lookup and undone right
                ' after, so the displayed lead keeps its original text.
                ProcessPageCharacterReplacement(oLead)

                If m_bOptionExtractIndexPageOnly And Not m_bOptionWebsiteGenericExtract Then
                    ' The last argument is True only in index-only mode without generic website
                    ' extraction, matching the display condition below.
                    eError = m_oDb.GetRecord(oLead, sRecordName, sRecordPhone, szLeadDetailPageUrlGuess, True)
                Else
                    eError = m_oDb.GetRecord(oLead, sRecordName, sRecordPhone, szLeadDetailPageUrlGuess, False)
                End If

                ProcessPageCharacterReplacementUndo(oLead)

                ' Leads are shown here only in that same mode. Otherwise this method only performs
                ' the lookup.
                If m_bOptionExtractIndexPageOnly And Not m_bOptionWebsiteGenericExtract Then

                    SyncLock m_oSyncLockYPIndex

                        sRecordLeadItem = m_oMap.CreateLeadItem(oLead, sRecordName, sRecordPhone, szLeadDetailPageUrlGuess)
                        DoDisplayMain(0, sRecordLeadItem, Color.Black, False, True)

                        DisplayMainDataGrid(oLead, sRecordName, sRecordPhone, SEARCH_NO_RESULT_FOUND, szLeadDetailPageUrlGuess)

                        ' m_iTotalRecords counts only those leads whose lookup returned SUCCESS,
                        ' even though every lead is displayed.
                        If eError = ErrorCode.SUCCESS Then
                            m_iTotalRecords += 1
                        End If

                        ' Refreshes the counts after each lead while m_oSyncLockYPIndex is held.
                        SetExtractionState(EKeywordsScrapeState.INITIAL)

                    End SyncLock

                End If

            End If

SkipPagingLoop:

            ' Throttles the record walk by 50 ms per step, including skipped records.
            Threading.Thread.Sleep(50)

        Loop While iCharNumber >= 0

        ' Called once after the last record, with both the original and the lowercased page.
        m_oMap.DoneWithHTMLPage(sHtmlPage, sHtmlPageLower)

        ' When the option is on, the next URL is logged to a per-day path under the startup
        ' folder, named after the extraction.
        If m_bOptionYPIndexPageTextLog Then
            sRecordLeadItem = "NextUrl:" & m_oExtraction.m_szUrlNext & vbNewLine
            DebugMsg(-1, Application.StartupPath & "\yp_indexpage_log_" & Now.ToString(CST_DATE_FORMAT_YYYYMMDD), m_oExtraction.m_szName & ".url", sRecordLeadItem)
        End If

    End Sub

#End Region

#Region "Form Main Events"

    ''' <summary>
    ''' Unless a forced restart is in progress, the user must confirm the exit. Cleanup then saves
    ''' proxy status, closes both data objects and clears the cache.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' If any cleanup step fails, it is skipped and the remaining steps still run.
        On Error Resume Next

        If Not m_bForceRestartApp Then
            ' Answering No cancels the close and leaves everything running.
            If MsgBox("Exit Application?" & vbNewLine, MsgBoxStyle.Information Or MsgBoxStyle.YesNo, m_szAppProductName) = MsgBoxResult.No Then
                e.Cancel = True
                Return
            End If
        End If

        ' Proxy status is written back only in proxy-list mode and only when the list file still
        ' exists.
        If m_eProxyOption = EProxyOption.PROXY_SERVER_LIST Then
            If System.IO.File.Exists(m_szProxyListPath) Then
                UpdateProxyListFileStatus()
            End If
        End If

        m_oDb.Close()
        m_oPeople.Close()

        ' Both flags are passed as False.
        DeleteYPCache(False, False)

    End Sub

#End Region

#Region "Form Main Methods"

#Region "Thread Safe Methods"

    ''' <summary>
    ''' Callable from any thread. Off the UI thread it re-invokes itself on the form thread; on the
    ''' UI thread it refreshes the title under the count lock.
    ''' </summary>
    Public Sub DoSetTotalCount(ByVal szId As String, ByVal szCount As String)

        If lblTotalCount.InvokeRequired Then
            Dim d As New DoSetTotalCountCallback(AddressOf DoSetTotalCount)
            Me.Invoke(d, New Object() {szId, szCount})
        Else

            SyncLock m_oSyncLockTotalRecords
                UpdateFormTitleState()
            End SyncLock

        End If

    End Sub

#End Region

#Region "Display Methods"

#Region "Thread Safe Methods"

#Region "DataBase Display Methods"

    ''' <summary>
    ''' Adds one row per lead. The argument order in Rows.Add must match the column order of
    ''' dgvDisplay.
    ''' </summary>
    Private Sub DisplayMainDataGrid(ByVal oLead As clsLead, ByVal szName As String, ByVal szPhone As String, ByVal szPhoneSource As String, ByVal szLeadDetailPageUrlGuess As String)

        ' Caps the visible rows to keep the form responsive, since only recent leads are
        ' displayed.
        Const MAX_ROWS_MAIN_DATAGRID As Integer = 20

        ' Worker threads marshal the call with all five arguments to the form thread and wait for
        ' it to finish.
        If dgvDisplay.InvokeRequired Then

            Dim d As New DisplayMainDbCallBack(AddressOf DisplayMainDataGrid)
            Me.Invoke(d, New Object() {oLead, szName, szPhone, szPhoneSource, szLeadDetailPageUrlGuess})

        Else

            Dim szMobileFriendly As String = String.Empty

            SyncLock m_oSyncLockMainGrid

                With oLead

                    ' The column shows Yes or No only when mobile-friendly detection is enabled;
                    ' otherwise it shows the sentinel.
                    If m_bLeadsDetectMobileFriendly Then
                        If .m_bIsMobileFriendly Then
                            szMobileFriendly = "Yes"
                        Else
                            szMobileFriendly = "No"
                        End If
                    Else
                        szMobileFriendly = SEARCH_NO_RESULT_FOUND
                    End If

                    dgvDisplay.Rows.Add( _
                            .m_szCategory, _
                            .m_szSuburbName, _
                            .m_szPostcode, _
                            .m_szRegionName, _
                            .m_szCountryName, _
                            .m_szUrl, _
                            szName, _
                            szPhone, _
                            szPhoneSource, _
                            szLeadDetailPageUrlGuess, _
                            .m_szName, _
                            .m_szPhone, _
                            .m_szAddress, _
                            .m_szBusinessName, _
                            .m_szContactName, _
                            .m_szExtra, _
                            .m_szCategoryHeading, _
                            .m_szBusinessWebSite, _
                            .m_szBusinessKeywords, _
                            .m_szBusinessDescription, _
                            .m_szAdCode, _
                            .m_szAdScript, _
                            .m_szPaymentOptions, _
                            szMobileFriendly, _
                            .m_szCategoryFull, _
                            "No", _
                            .m_szBusinessHours, _
                            .m_szFax, _
                            .m_szVideoCodes, _
                            .m_szMemberPages, _
                            .m_szBusinessMultiUrls, _
                            .m_szCouponCodes, _
                            .m_szSponsored, _
                            .m_szAdCodeSmallAds, _
                            .m_szAdScriptSmallAds)

                    'Display grid only 20 rows at a time....helps with application response time
                    If dgvDisplay.Rows.Count >= MAX_ROWS_MAIN_DATAGRID Then
                        ' The oldest row is trimmed after each add. For example, an add that
                        ' brings the count to 20 removes row 0, leaving 19.
                        dgvDisplay.Rows.RemoveAt(0)
                    End If

                    ' Scrolls to the newest row after every add.
                    dgvDisplay.FirstDisplayedScrollingRowIndex = dgvDisplay.RowCount - 1

                End With

            End SyncLock

        End If

    End Sub

#End Region

#Region "AppState Display Methods"

    ''' <summary>
    ''' Runs on the form thread: hides the main and trial windows, and turns RUNNING into PAUSED so
    ''' that the worker loop parks in its sleep loop.
    ''' </summary>
    Private Sub DisplayAppStateClosing()

        If Me.InvokeRequired Then

            Dim d As New DisplayAppStateClosingCallBack(AddressOf DisplayAppStateClosing)
            Me.Invoke(d, New Object() {})

        Else

            Me.Visible = False
            If m_oFormTrialEdition IsNot Nothing Then m_oFormTrialEdition.Visible = False

            ' Only RUNNING is changed, so any other state is kept as it is.
            If m_eAppState = EAppState.RUNNING Then m_eAppState = EAppState.PAUSED

            ' Delete Exit File
            If File.Exists(Application.StartupPath & EXIT_FILE) Then
                Try
                    ' A failed delete is ignored, and closing continues.
                    File.Delete(Application.StartupPath & EXIT_FILE)
                Catch ex As Exception

                End Try

            End If

        End If

    End Sub

    ''' <summary>
    ''' Shows the status box according to bValue, labels it PAUSED, and sets the state that
    ''' ThreadProc_YP_Index_Pages polls.
    ''' </summary>
    Private Sub DisplayAppStatePause(ByVal bValue As Boolean)

        If grpboxStatus.InvokeRequired Then

            Dim d As New DisplayAppStatePauseCallBack(AddressOf DisplayAppStatePause)
            Me.Invoke(d, New Object() {bValue})

        Else
            grpboxStatus.Visible = bValue
            grpboxStatus.Text = "PAUSED"

            m_eAppState = EAppState.PAUSED

            ' Nine-argument overload for the buttons: start, stop, clear and exit are disabled;
            ' the status box, pause, resume, export and settings are enabled.
            ToggleUI(False, False, False, True, True, True, True, True, False)

            ' Eight-argument overload for the options: every input control is re-enabled while
            ' paused.
            ToggleUI(True, True, True, True, True, True, True, True)

        End If

    End Sub

#End Region

#Region "Enable Disable UI Common Methods"

    ''' <summary>
    ''' Sets the button and status-box states. It is chosen over the other ToggleUI overload by its
    ''' nine arguments and marshals through its own delegate type.
    ''' </summary>
    Private Sub ToggleUI(ByVal bBtnStart As Boolean, ByVal bBtnStop As Boolean, ByVal bBtnClear As Boolean, ByVal bGrpboxStatus As Boolean, ByVal bBtnPause As Boolean, ByVal bBtnResume As Boolean, ByVal bBtnExport As Boolean, ByVal bBtnSettings As Boolean, ByVal bBtnExit As Boolean)

        If grpboxStatus.InvokeRequired Then

            Dim d As New ToggleUIButtonsCallBack(AddressOf ToggleUI)
            Me.Invoke(d, New Object() {bBtnStart, bBtnStop, bBtnClear, bGrpboxStatus, bBtnPause, bBtnResume, bBtnExport, bBtnSettings, bBtnExit})

        Else

            btnStart.Enabled = bBtnStart
            btnStop.Enabled = bBtnStop
            btnClear.Enabled = bBtnClear
            grpboxStatus.Enabled = bGrpboxStatus
            btnResume.Enabled = bBtnResume
            btnPause.Enabled = bBtnPause
            btnExport.Enabled = bBtnExport
            btnSettings.Enabled = bBtnSettings
            btnExit.Enabled = bBtnExit

        End If

    End Sub

    ''' <summary>
    ''' Sets the extraction-option inputs. It has eight arguments and uses a separate delegate so
    ''' that the Invoke target matches this overload.
    ''' </summary>
    Private Sub ToggleUI(ByVal bCategory As Boolean, ByVal bLocation As Boolean, ByVal bPageStart As Boolean, ByVal bPageEnd As Boolean, ByVal bRecordsMax As Boolean, ByVal bProxyOption As Boolean, ByVal bIndexPageOnly As Boolean, ByVal bWebsiteExtract As Boolean)

        If grpboxStatus.InvokeRequired Then

            Dim d As New ToggleUIOptionsCallBack(AddressOf ToggleUI)
            Me.Invoke(d, New Object() {bCategory, bLocation, bPageStart, bPageEnd, bRecordsMax, bProxyOption, bIndexPageOnly, bWebsiteExtract})

        Else

            txtCategory.Enabled = bCategory
            txtLocation.Enabled = bLocation
            txtPageStart.Enabled = bPageStart
            txtPageEnd.Enabled = bPageEnd
            txtRecordsMax.Enabled = bRecordsMax
            cboProxyOption.Enabled = bProxyOption
            chkIndexPageOnly.Enabled = bIndexPageOnly
            chkWebsiteExtract.Enabled = bWebsiteExtract

        End If

    End Sub

#End Region

    ' Allow the user to see an explanation because a feature is disabled.
    Private Sub DisplayMessageFeatureExpired()

        ' Marshals to the form thread, then switches to the license tab and restores the window
        ' before showing the message.
        If tabMain.InvokeRequired Then
            Me.Invoke(New DisplayMessageFeatureExpiredCallBack(AddressOf DisplayMessageFeatureExpired))
        Else

            tabMain.SelectedTab = tabPageLicense
            Me.WindowState = FormWindowState.Normal

            MsgBox("Trial Period has expired." & vbNewLine & vbNewLine & _
                   "The Feature is disabled." & vbNewLine & vbNewLine & _
                   "Convert to paid version to access this feature." & vbNewLine, MsgBoxStyle.Critical, m_szAppProductName)


        End If

    End Sub

    ''' <summary>
    ''' Adds only proxies that are not already in the grid. A proxy counts as present when its
    ''' m_szProxy equals a row's IP column, and it is shown as its first two colon-separated
    ''' parts.
    ''' </summary>
    Private Sub DisplayProxyListFile()

        If dgvProxy.InvokeRequired Then
            Me.Invoke(New DisplayProxyListFileCallBack(AddressOf DisplayProxyListFile))
        Else

            Dim bFound As Boolean = False
            Dim szProxySource As String() = Nothing

            For Each oProxy As KeyValuePair(Of String, clsProxyListItem) In m_dicProxyList

                bFound = False
                For Each oRow As DataGridViewRow In dgvProxy.Rows()
                    ' Scans every grid row for each dictionary entry, so the cost grows with the
                    ' product of list size and row count.
                    If oProxy.Value.m_szProxy = oRow.Cells(_COLUMN_PROXY_IP_ADDRESS).Value.ToString Then
                        bFound = True
                        Exit For
                    End If
                Next

                If bFound = False Then
                    ' m_szProxy must contain at least one colon, because parts 0 and 1 are both
                    ' read.
                    szProxySource = oProxy.Value.m_szProxy.Split(":")
                    With dgvProxy.Rows
                        .Add(szProxySource(0) & ":" & szProxySource(1))
                    End With
                End If

            Next

            ' The total reflects the grid rows, including rows that were present before this call.
            txtProxyTotal.Text = dgvProxy.Rows.Count

        End If

    End Sub

    ''' <summary>
    ''' Updates one proxy's statistics and state from a request result under m_oSyncLockProxyList,
    ''' refreshes its grid row and recomputes the online, offline and overall success totals.
    ''' </summary>
    Private Sub DisplayProxyListItem(ByVal iWorkerId As Integer, ByVal szProxy As String, ByVal dtProxyDate As Date, ByVal szHttpStatus As HTTPINET_STATUS)

        ' The sentinel is not a real proxy, so the call returns before any marshalling.
        If szProxy.ToLower = SEARCH_NO_RESULT_FOUND Then
            Return
        End If

        If dgvProxy.InvokeRequired Then

            Dim d As New DisplayProxyListItemCallBack(AddressOf DisplayProxyListItem)
            Me.Invoke(d, New Object() {iWorkerId, szProxy, dtProxyDate, szHttpStatus})

        Else

            Dim bSuccess As Boolean = False
            ' A fixed en-US culture keeps the AM/PM text of the access time the same on every
            ' machine.
            Dim dateCulture As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("en-US")

            Dim oProxySource As String()
            Dim oProxyDest As clsProxyListItem = Nothing
            Dim oProxyKeyValuePair As KeyValuePair(Of String, clsProxyListItem)

            Dim iProxyOnlineCount As Integer = 0
            Dim iProxyOfflineCount As Integer = 0

            Dim iSuccessCountTotal As Integer = 0
            Dim iFailCountTotal As Integer = 0

            Dim iProxyActiveCount As Integer = 0

            If szHttpStatus = HTTPINET_STATUS.HTTPINET_STATUS_200_OK Then
                bSuccess = True
            End If

            SyncLock m_oSyncLockProxyList

                'Calculate active proxies
                iProxyActiveCount = 0
                ' The active count is taken before this update, so the proxy being updated is
                ' counted in its previous state.
                For Each oProxy In m_dicProxyList
                    If oProxy.Value.m_eProxyState = EProxyStatus.ONLINE Then
                        iProxyActiveCount += 1
                    End If
                Next

                ' A proxy missing from the dictionary leaves all statistics unchanged, but the
                ' totals below are still recomputed.
                If m_dicProxyList.ContainsKey(szProxy) Then

                    oProxyDest = m_dicProxyList.Item(szProxy)

                    ' The entry is removed here and stored again under the same key once it has
                    ' been updated.
                    m_dicProxyList.Remove(szProxy)

                    With oProxyDest
                        .m_iLastAccessWorkerId = iWorkerId
                        .m_dtLastAccess = dtProxyDate

                        If bSuccess Then
                            .m_iSuccessCount += 1
                            .m_eProxyState = EProxyStatus.ONLINE

                        Else
                            ' Access denied blacklists the proxy at once, setting the fail count
                            ' to the cap of 5 and marking it OFFLINE.
                            If szHttpStatus = HTTPINET_STATUS.HTTPINET_STATUS_FAILED_DUE_TO_ACCESS_DENIED Then
                                .m_iFailCount = 5
                                .m_eProxyState = EProxyStatus.OFFLINE
                                DoDisplayProxyList(0, "[Black Listed] " & .m_szProxy & " - [OFFLINE]", Color.Black, True, True)

                            Else
                                ' On other failures, a proxy with any past success stays ONLINE.
                                ' Otherwise, for example, 4 prior fails plus this one make 5,
                                ' which marks it OFFLINE; fewer fails leave it CONNECTING.
                                .m_iFailCount += 1
                                If .m_iSuccessCount > 0 Then
                                    .m_eProxyState = EProxyStatus.ONLINE

                                ElseIf .m_iFailCount >= 5 Then
                                    .m_iFailCount = 5
                                    .m_eProxyState = EProxyStatus.OFFLINE
                                    DoDisplayProxyList(0, "[Black Listed] " & .m_szProxy & " - [OFFLINE]", Color.Black, True, True)

                                Else
                                    .m_eProxyState = EProxyStatus.CONNECTING

                                End If

                            End If

                        End If

                        'if the current working proxy active count exceeds threshold and this proxy is ONLINE with a success rate below the threshold percent, mark it as OFFLINE
                        If iProxyActiveCount > 10 Then
                            If .m_eProxyState = EProxyStatus.ONLINE Then
                                If .SuccessRate() < m_iProxyOfflineForSuccessRateBelow Then
                                    .m_eProxyState = EProxyStatus.OFFLINE
                                End If
                            End If
                        End If

                    End With

                    m_dicProxyList.Add(szProxy, oProxyDest)

                End If

                ' Success and fail totals are summed over ONLINE proxies only, so offline proxies
                ' do not affect the overall rate.
                iProxyOnlineCount = 0
                iProxyOfflineCount = 0
                iSuccessCountTotal = 0
                iFailCountTotal = 0
                For Each oProxyKeyValuePair In m_dicProxyList
                    If oProxyKeyValuePair.Value.m_eProxyState = EProxyStatus.ONLINE Then
                        iProxyOnlineCount += 1
                        iSuccessCountTotal = iSuccessCountTotal + oProxyKeyValuePair.Value.m_iSuccessCount
                        iFailCountTotal = iFailCountTotal + oProxyKeyValuePair.Value.m_iFailCount
                    ElseIf oProxyKeyValuePair.Value.m_eProxyState = EProxyStatus.OFFLINE Then
                        iProxyOfflineCount += 1
                    End If
                Next

                oProxySource = szProxy.Split(":")

                For Each oProxyRow As DataGridViewRow In dgvProxy.Rows()

                    ' The row is matched on the first two colon-separated parts, the same form
                    ' that DisplayProxyListFile writes.
                    If oProxyRow.Cells(_COLUMN_PROXY_IP_ADDRESS).Value.ToString = oProxySource(0) & ":" & oProxySource(1) Then

                        ' The value -99 labels the listener and -1 labels a plain HTTP request;
                        ' any other ID is shown as is.
                        If iWorkerId = -99 Then
                            oProxyRow.Cells(_COLUMN_PROXY_WORKER_ID).Value = "Listener"

                        ElseIf iWorkerId = -1 Then
                            oProxyRow.Cells(_COLUMN_PROXY_WORKER_ID).Value = "HTTP/None"

                        Else
                            oProxyRow.Cells(_COLUMN_PROXY_WORKER_ID).Value = iWorkerId.ToString

                        End If

                        oProxyRow.Cells(_COLUMN_PROXY_ACCESS_DATETIME).Value = dtProxyDate.ToString("yyyy-MM-dd hh:mm:ss tt", dateCulture)

                        oProxyRow.Cells(_COLUMN_PROXY_SUCCESS_COUNT).Value = oProxyDest.m_iSuccessCount
                        oProxyRow.Cells(_COLUMN_PROXY_FAIL_COUNT).Value = oProxyDest.m_iFailCount

                        oProxyRow.Cells(_COLUMN_PROXY_SUCCESS_RATE).Value = oProxyDest.SuccessRate

                        oProxyRow.Cells(_COLUMN_PROXY_PROXY_STATUS).Value = oProxyDest.m_eProxyState.ToString.ToUpper

                        If oProxyDest.m_eProxyState = EProxyStatus.OFFLINE Then
                            ' Offline rows are tinted to stand out in the grid.
                            oProxyRow.DefaultCellStyle.BackColor = Color.PeachPuff
                        End If

                        Exit For

                    End If

                Next

            End SyncLock

            ' These text boxes are set after the lock is released, from the totals computed inside
            ' it.
            txtProxyOnline.Text = iProxyOnlineCount
            txtProxyOffline.Text = iProxyOfflineCount

            ' Example: 30 successes and 10 failures over the online proxies give 30 / 40 * 100 =
            ' 75.0%. The division is done in Double, so there is no integer truncation; with no
            ' online proxy the rate is 0.
            Dim doub As Double = 0
            If iSuccessCountTotal + iFailCountTotal > 0 Then doub = iSuccessCountTotal / (iSuccessCountTotal + iFailCountTotal) * 100
            txtProxyOverallSuccess.Text = RoundEx(Convert.ToString(doub), 1) & "%"

        End If

    End Sub

#End Region

#End Region

#End Region

End Class
