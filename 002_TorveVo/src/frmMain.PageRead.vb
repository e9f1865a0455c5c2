' Fetches pages for the main form by starting an external helper executable for each read and
' waiting for its reply through shared fields and AutoResetEvents. The same code also runs the
' trial-edition prompt and the proxy rotation that the reads depend on. ReadHTMLPageInet builds a
' pipe-delimited command line, gets a proxy through ReSyncProxyList, clears the result slot for
' the read, starts the helper with Shell and waits on the matching event for up to 70 seconds. If
' the wait times out, KillAppMainThreadWindow ends the helper by its process ID. ReSyncProxyList
' makes its choice under m_oSyncLockProxyInUseAddress, so concurrent readers share one current
' proxy address.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Threading
Imports YelloCore
Imports YelloCore.clsUtility
Imports YelloCore.modGlobal

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created on first use by CheckTrialEdition and then kept, so later calls refill and reshow
    ''' the same dialog instance.
    ''' </summary>
    Private m_oFormTrialEdition As YelloCore.frmTrialEdition
    ''' <summary>
    ''' ReadHTMLPageInet queries this for the running total of extracted records when a maximum
    ''' record count is set.
    ''' </summary>
    Private m_oDatabaseAdapter As cDatabaseAdapter

    ''' <summary>
    ''' ReSyncProxyList starts this when no non-rogue proxy remains. The field stays assigned
    ''' afterwards, so later empty-list cases do not start a second monitor.
    ''' </summary>
    Private m_oStartProxyListMonitorThread As System.Threading.Thread

    ''' <summary>
    ''' Per-slot handshake for indexed reads: slot iIndex holds the event that the helper's reply
    ''' signals, and the two arrays below hold that reply's page text and status.
    ''' </summary>
    Private m_arrReadPageInetEvent() As Threading.AutoResetEvent
    Private m_arrReadPageInetMainPageText() As String
    Private m_arrReadPageInetMainPageStatus() As modGlobal.HTTPINET_STATUS

    ''' <summary>
    ''' Reply handshake used only for iIndex = -1, when the main page is not found in the cache
    ''' folder.
    ''' </summary>
    Private m_oGetHtmlPageResultEvent As System.Threading.AutoResetEvent
    Private m_szGetHtmlPageResultPageText As String
    Private m_eGetHtmlPageResultPageStatus As modGlobal.HTTPINET_STATUS

    ''' <summary>
    ''' Reply handshake used only for iIndex = -99. It is kept apart from the -1 set so the two
    ''' kinds of read do not overwrite each other's result.
    ''' </summary>
    Private m_oGetHtmlPageResultEventDoNotUseCache As System.Threading.AutoResetEvent
    Private m_szGetHtmlPageResultPageTextDoNotUseCache As String
    Private m_eGetHtmlPageResultPageStatusDoNotUseCache As modGlobal.HTTPINET_STATUS


    ''' <summary>
    ''' Fills the edition comparison grid and shows it modally until the user picks an edition,
    ''' exits, or the license is no longer in trial mode.
    ''' </summary>
    Private Sub CheckTrialEdition()
        If (m_oFormTrialEdition Is Nothing) Then
            m_oFormTrialEdition = New YelloCore.frmTrialEdition
        End If

        Dim iRow As Integer = 0

        ' Rows are cleared first so repeated calls do not stack duplicate rows on the reused form.
        m_oFormTrialEdition.dgvEdition.Rows.Clear()

        m_oFormTrialEdition.dgvEdition.Rows.Add(x("18739"), x("18739"))                 'Row 0
        m_oFormTrialEdition.dgvEdition.Rows.Add(5, x("18739"))                          'Row 1
        m_oFormTrialEdition.dgvEdition.Rows.Add(5, 10)                                  'Row 2
        m_oFormTrialEdition.dgvEdition.Rows.Add(x("18741"), x("18763"))                 'Row 3
        m_oFormTrialEdition.dgvEdition.Rows.Add(x("18791"), x("18791"))                 'Row 4

        ' iRow holds the index of the next row to label. After the five fixed rows it is 5, which
        ' is the index the optional price row gets when it is appended.
        m_oFormTrialEdition.dgvEdition.Rows(iRow).HeaderCell.Value = x("18796")         'Row 0
        iRow += 1
        m_oFormTrialEdition.dgvEdition.Rows(iRow).HeaderCell.Value = x("18829")         'Row 1
        iRow += 1
        m_oFormTrialEdition.dgvEdition.Rows(iRow).HeaderCell.Value = x("18851")         'Row 2
        iRow += 1
        m_oFormTrialEdition.dgvEdition.Rows(iRow).HeaderCell.Value = x("18813")         'Row 3
        m_oFormTrialEdition.dgvEdition.Rows(iRow).Height = 50                           'Row 3
        iRow += 1
        m_oFormTrialEdition.dgvEdition.Rows(iRow).HeaderCell.Value = x("18781")         'Row 4
        iRow += 1

        ' The price row is added only when all three price strings are non-empty. The first two go
        ' into the two columns with a dollar sign in front, so a price of 29 shows as "$29"
        ' followed by the x suffix.
        If m_oNewVersion.m_szAppEditionPrice0 <> String.Empty AndAlso _
            m_oNewVersion.m_szAppEditionPrice1 <> String.Empty AndAlso _
            m_oNewVersion.m_szAppEditionPrice2 <> String.Empty Then

            m_oFormTrialEdition.dgvEdition.Rows.Add("$" & m_oNewVersion.m_szAppEditionPrice0 & YelloCore.clsUtility.x("18831"), "$" & m_oNewVersion.m_szAppEditionPrice1 & YelloCore.clsUtility.x("18831"))
            'Row 5
            m_oFormTrialEdition.dgvEdition.Rows(iRow).HeaderCell.Value = x("18877")         'Row 5
            iRow += 1
        End If

        ' The loop lets the dialog be shown again after a refresh. An edition value of -1 means
        ' nothing was picked yet.
        Do
            m_oFormTrialEdition.ShowDialog()

            ' End terminates the application at once, so nothing after it in this branch runs.
            If m_oFormTrialEdition.m_bExit = True Then
                End
                Exit Sub
            Else
                ' On -1, pending UI messages are pumped, the scroll handler runs with no sender
                ' and the license mode is checked again. If the mode is no longer trial, the
                ' method returns without storing an edition; otherwise the title is updated and
                ' the dialog is shown again.
                If m_oFormTrialEdition.m_eTrialEdition = -1 Then
                    Application.DoEvents()
                    frmMain_ScrollValueChanged(Nothing, Nothing)
                    If m_oLicense.m_eLicenseMode <> ELicenseMode.TRIAL_EDITION_MODE Then
                        Exit Sub
                    Else
                        Me.Text = m_szAppProductName & x("18923") & m_szAppProductVersion
                    End If
                Else
                    Exit Do
                End If
            End If
        Loop

        ' Reached only when an edition other than -1 was picked. That edition is copied into the
        ' license before the dialog is hidden.
        m_oLicense.m_eAppEdition = m_oFormTrialEdition.m_eTrialEdition
        m_oFormTrialEdition.Hide()
    End Sub

    ''' <summary>
    ''' Reads one page through the helper process and returns its HTML and HTTP status through the
    ''' ByRef arguments. iIndex picks the channel: -1 is the main page with a cache-folder check
    ''' first, -99 is a read that skips the cache, and any other value is a worker slot in the
    ''' per-read arrays. The return is SUCCESS even when the page read failed, so callers must check
    ''' eHTTPINETStatus. The generic error comes back only when the record cap has been reached or
    ''' an exception is thrown.
    ''' </summary>
    Private Function ReadHTMLPageInet(ByVal iIndex As Integer, _
                                        ByVal szUrlBase As String, _
                                        ByVal szUrlNext As String, _
                                        ByRef szHTML As String, _
                                        ByRef eHTTPINETStatus As modGlobal.HTTPINET_STATUS, _
                                        ByVal bNoProxy As Boolean, _
                                        ByVal bUseIEProxySettings As Boolean) As modGlobal.ErrorCode

        ' Set only when a proxy comes from the list. UpdateProxyStatus receives it to time that
        ' proxy's attempt.
        Dim dtTimeStarted As Date
        Dim iRecordsExtracted As Integer
        Try
            Dim nShellResult As Integer = -1
            Dim szProxy As String = String.Empty
            Dim szLOGFile As String
            Dim bUseCache As Boolean
            Dim szCookieJar As String
            Dim szOptionYPIndexPageImageLogFolder As String
            Dim szUserAgent As String
            Dim iProxyRetries As Integer

            szUserAgent = "none"
            iProxyRetries = 5
            ' Pipe characters are replaced because the helper's arguments are joined with "|". A
            ' raw pipe in the cookie jar would split it into extra fields.
            szCookieJar = m_oYPParser.GetCookieJar().Replace("|", "<---")

            bUseCache = False
            ' Attempt budget: the loop stops once iProxyRetries drops below zero. A budget of 5
            ' therefore allows up to 6 reads, and a budget equal to a proxy count N allows up to
            ' N+1.
            If bUseIEProxySettings = True Then
                iProxyRetries = 5
            Else
                If m_bOptionExtractIndexPageOnly = True AndAlso _
                    m_eProxyOption = EProxyOption.PROXY_OPTION_ENTERED_IP_ADDRESS Then
                    iProxyRetries = m_dicProxyList.Count       'if using a proxy list, then try each proxy once
                Else
                    iProxyRetries = 5
                End If
            End If

            Do
                ' Polls every two seconds while the app is paused, so no new attempt starts during
                ' a pause. A read already in flight is not stopped.
                Do While (m_eAppState = EAppState.PAUSED)
                    'if application is paused, then sleep and wait for it to resume
                    System.Threading.Thread.Sleep(2000)
                Loop

                'do while we have proxies to read
                If m_iOptionRecordsToExtractMax >= 1 Then
                    'if we are extracting a fixed tot # of records
                    If (m_oDatabaseAdapter.GetDatabaseTotalPuiCount(False, iRecordsExtracted) = ErrorCode.SUCCESS) Then
                        'if we read yp total records, then see if we got this many already from all proxies
                        If iRecordsExtracted >= m_iOptionRecordsToExtractMax Then
                            'yes, abort now
                            Return ErrorCode.ERR_APP_FUNCTION_GENERIC_ERROR
                        End If
                    End If
                End If

                ' DeleteYPCache runs before every attempt, retries included.
                Call DeleteYPCache(False, False)

                ' This runs inside the loop, so on a retry the strings are processed again. Since
                ' "<---" contains no pipe, a second replace changes nothing.
                szUrlNext = szUrlNext.Replace("|", "<---")
                szUrlBase = szUrlBase.Replace("|", "<---")

                If szUrlNext = String.Empty Then
                    szUrlNext = CST_HOME_PAGE
                End If

                ' Proxy choice: IE settings when asked for, a rotated list entry for the
                ' proxy-list option, the fixed address for the single-proxy option, and IE
                ' settings otherwise.
                If bUseIEProxySettings Then
                    szProxy = CST_USE_IE_PROXY_SETTINGS_ONLY

                ElseIf m_eProxyOption = EProxyOption.PROXY_OPTION_ENTERED_IP_ADDRESS Then
                    Dim eSyncRetVal As modGlobal.ErrorCode
                    eSyncRetVal = ReSyncProxyList(iIndex)
                    ' The address is read right after ReSyncProxyList sets it. Any result other
                    ' than the two handled here leaves szProxy as it was after the previous
                    ' attempt, which is empty on the first attempt.
                    If eSyncRetVal = ErrorCode.SUCCESS Then
                        szProxy = m_szProxyInUseAddress
                        dtTimeStarted = Now

                    ElseIf eSyncRetVal = modGlobal.ErrorCode.ERR_ALL_PROXIES_NO_AVAILABLE_WILL_KILL_IE Then
                        ' With no usable proxy left, the thread parks here for good, waking every
                        ' five seconds and never returning. By this point the list monitor thread
                        ' has been created.
                        Do While (1 = 1)
                            System.Threading.Thread.Sleep(5000)
                        Loop
                    End If

                ElseIf m_eProxyOption = EProxyOption.PROXY_OPTION_SINGLE_PROXY Then
                    szProxy = m_szProxyInUseAddress
                Else
                    szProxy = CST_USE_IE_PROXY_SETTINGS_ONLY
                End If

                ' For -1, a copy saved in the cache folder for the current search term and
                ' location is used if found, and the helper starts only when that lookup fails.
                ' The lookup uses m_oYPResults' URLs, not szUrlBase and szUrlNext.
                If iIndex = -1 Then
                    If ReadHtmlPageFromCacheFolder(m_oYPParser.GetSearchTerm(m_oYPResults.m_szUrlBase), _
                                                   m_oYPParser.GetSearchLocation(m_oYPResults.m_szUrlNext), _
                                                    szHTML) = ErrorCode.SUCCESS Then
                        eHTTPINETStatus = HTTPINET_STATUS.HTTPINET_STATUS_200_OK

                    Else
                        ' With image logging on, the helper gets a per-day log folder path: the
                        ' startup path, then the logs folder, then today's date in
                        ' CST_DATE_FORMAT_YYYYMMDD. Any earlier log file for the same term and
                        ' location is deleted so the new read replaces it, and delete errors are
                        ' ignored.
                        If (m_bOptionYPIndexPageImageLog = True) Then
                            szOptionYPIndexPageImageLogFolder = Application.StartupPath & _
                                                        CST_FOLDER_LOGS & _
                                                        Now.ToString(CST_DATE_FORMAT_YYYYMMDD)

                            If Not Directory.Exists(szOptionYPIndexPageImageLogFolder) Then
                                Directory.CreateDirectory(szOptionYPIndexPageImageLogFolder)
                            End If

                            szLOGFile = szOptionYPIndexPageImageLogFolder & CST_BACK_SLASH & _
                                "MainPageImage-" & _
                                m_oYPParser.GetSearchTerm(szUrlBase) & "-" & _
                                m_oYPParser.GetSearchLocation(szUrlBase) & _
                                ".htm"

                            szLOGFile = szLOGFile.Replace("|", "<---")

                            If File.Exists(szLOGFile) Then
                                Try
                                    File.Delete(szLOGFile)
                                Catch
                                End Try
                            End If
                        Else
                            szLOGFile = "none"
                        End If

                        ' The reply fields are cleared before Shell so a result left from an
                        ' earlier read cannot be taken for this one.
                        bUseCache = False
                        m_szGetHtmlPageResultPageText = String.Empty
                        m_eGetHtmlPageResultPageStatus = HTTPINET_STATUS.UNKNOWN

                        'we are reading Main YP Pg and we don t have it in cache
                        nShellResult = Shell(Application.StartupPath & _
                                             CST_READPAGEINET_PATH & _
                                             CStr(m_iMainWindowHandle) & "|" & _
                                             CStr(iIndex) & "|" & _
                                             szUrlBase & "|" & _
                                             szUrlNext & "|" & szCMD_OPERATION_READ_MAIN_PAGE & _
                                             szUserAgent & "|" & _
                                             IIf(bNoProxy, "", "none") & "" & _
                                             szLOGFile & "|" & _
                                             szProxy & "|" & _
                                             szCookieJar & "|" & _
                                             IIf(bUseCache, "", "none") & "|" & _
                                             m_szUserAgent1, AppWinStyle.MinimizedNoFocus, False, -1)

                        ' Waits up to 70 seconds for the helper's result, then kills it. The
                        ' result fields were cleared before the helper started, so a read with
                        ' no reply gives an empty page and an unknown status.
                        If m_oGetHtmlPageResultEvent.WaitOne(70000) = False Then
                            'Did not get a result, extracton process locked
                            'kill process
                            Call KillAppMainThreadWindow(nShellResult)
                        End If
                        szHTML = m_szGetHtmlPageResultPageText
                        eHTTPINETStatus = m_eGetHtmlPageResultPageStatus
                    End If

                ElseIf iIndex = -99 Then
                    ' The -99 path mirrors the -1 path, with an "SRPImage-" log name and its own
                    ' reply fields, but it never checks the cache folder.
                    If (m_bOptionYPIndexPageImageLog = True) Then
                        szOptionYPIndexPageImageLogFolder = Application.StartupPath & _
                                                    CST_FOLDER_LOGS & _
                                                    Now.ToString(CST_DATE_FORMAT_YYYYMMDD)

                        If Not Directory.Exists(szOptionYPIndexPageImageLogFolder) Then
                            Directory.CreateDirectory(szOptionYPIndexPageImageLogFolder)
                        End If

                        szLOGFile = szOptionYPIndexPageImageLogFolder & CST_BACK_SLASH & _
                            "SRPImage-" & _
                            m_oYPParser.GetSearchTerm(szUrlBase) & "-" & _
                            m_oYPParser.GetSearchLocation(szUrlBase) & _
                            ".htm"

                        szLOGFile = szLOGFile.Replace("|", "<---")

                        If File.Exists(szLOGFile) Then
                            Try
                                File.Delete(szLOGFile)
                            Catch
                            End Try
                        End If
                    Else
                        szLOGFile = "none"
                    End If

                    bUseCache = False
                    m_szGetHtmlPageResultPageTextDoNotUseCache = String.Empty
                    m_eGetHtmlPageResultPageStatusDoNotUseCache = HTTPINET_STATUS.UNKNOWN

                    'we are reading the page without using the cache
                    nShellResult = Shell(Application.StartupPath & _
                                         CST_READPAGEINET_PATH & _
                                         CStr(m_iMainWindowHandle) & "|" & _
                                         CStr(iIndex) & "|" & _
                                         szUrlBase & "|" & _
                                         szUrlNext & "|" & szCMD_OPERATION_READ_MAIN_PAGE & _
                                         szUserAgent & "|" & _
                                         IIf(bNoProxy, "", "none") & "" & _
                                         szLOGFile & "|" & _
                                         szProxy & "|" & _
                                         szCookieJar & "|" & _
                                         IIf(bUseCache, "", "none") & "|" & _
                                         m_szUserAgent1, AppWinStyle.MinimizedNoFocus, False, -1)

                    If m_oGetHtmlPageResultEventDoNotUseCache.WaitOne(70000) = False Then
                        'Did not get a result, extracton process locked
                        'kill process
                        Call KillAppMainThreadWindow(nShellResult)
                    End If
                    szHTML = m_szGetHtmlPageResultPageTextDoNotUseCache
                    eHTTPINETStatus = m_eGetHtmlPageResultPageStatusDoNotUseCache
                Else
                    m_arrReadPageInetMainPageText(iIndex) = String.Empty
                    m_arrReadPageInetMainPageStatus(iIndex) = HTTPINET_STATUS.UNKNOWN

                    nShellResult = Shell(Application.StartupPath & _
                                         CST_READPAGEINET_PATH & _
                                         CStr(m_iMainWindowHandle) & "|" & _
                                         CStr(iIndex) & "|" & _
                                         szUrlBase & "|" & _
                                         szUrlNext & "|" & szCMD_OPERATION_READ_MAIN_PAGE & _
                                         szUserAgent & "|" & _
                                         IIf(bNoProxy, "", "none") & "" & _
                                         szProxy & "|" & _
                                         szCookieJar & "" & "|" & _
                                         m_szUserAgent1, AppWinStyle.MinimizedNoFocus, False, -1)

                    ' Each helper signals its own slot's event, so iIndex must be a valid index
                    ' into all three per-read arrays. The slot was cleared before the helper
                    ' started, so a timeout gives an empty page and an unknown status.
                    If m_arrReadPageInetEvent(iIndex).WaitOne(70000) = False Then
                        'Did not get a result, extracton process locked
                        'kill process
                        Call KillAppMainThreadWindow(nShellResult)
                    End If

                    szHTML = m_arrReadPageInetMainPageText(iIndex)
                    eHTTPINETStatus = m_arrReadPageInetMainPageStatus(iIndex)
                End If

                ' Only the proxy-list option retries. Every other mode returns after one attempt
                ' and does not record proxy status.
                If m_eProxyOption <> EProxyOption.PROXY_OPTION_ENTERED_IP_ADDRESS Then
                    'not using proxy lists, do not retry
                    Exit Do
                End If

                ' Each attempt's outcome is recorded against the proxy it used before the success
                ' check, so failing proxies are tracked even when a retry follows.
                Call UpdateProxyStatus(iIndex, szProxy, dtTimeStarted, eHTTPINETStatus)

                ' Only NORMAL ends the retry loop early. Any other status, including the UNKNOWN
                ' left by a timed-out read, spends one attempt and loops to the next proxy.
                If eHTTPINETStatus = HTTPINET_STATUS.NORMAL Then
                    'success
                    Exit Do
                End If

                iProxyRetries -= 1
                If iProxyRetries < 0 Then
                    'finished with the proxies, exit
                    Exit Do
                End If
            Loop

            Return ErrorCode.SUCCESS
        Catch ex As Exception
            ' On an exception, the outputs are reset to an empty page and status 0 so the caller
            ' does not get a partial result.
            szHTML = String.Empty
            eHTTPINETStatus = 0
            Return ErrorCode.ERR_APP_FUNCTION_GENERIC_ERROR
        End Try
    End Function

    ''' <summary>
    ''' Picks the proxy address for the next read and stores it in m_szProxyInUseAddress. The static
    ''' flag makes the first call on this form use the primary proxy; later calls pick from the
    ''' non-rogue entries of m_dicProxyList. It returns ERR_ALL_PROXIES_NO_AVAILABLE_WILL_KILL_IE
    ''' when the list is empty or every entry is rogue, and SUCCESS otherwise.
    ''' </summary>
    Private Function ReSyncProxyList(ByVal iIndex As Integer) As ErrorCode
        Static bFirstTimeToUseProxyFromList As Boolean = True
        ' The whole choice happens under the shared lock, so two readers cannot read and advance
        ' the current address at the same time.
        SyncLock m_oSyncLockProxyInUseAddress
            If bFirstTimeToUseProxyFromList = True Then
                bFirstTimeToUseProxyFromList = False
                'First time using a proxy from the list, so we use the primary proxy first
                m_szProxyInUseAddress = m_szPrimaryProxyAddress

            Else

                Dim arrayListProxies As ArrayList

                Dim arrProxies As clsProxyListItem()
                Dim oProxy As clsProxyListItem

                Dim nProxyInProgressCnt As Integer
                Dim bFoundProxy As Boolean
                '-----------------------------------------------
                'copy list of proxies to an array
                arrProxies = New clsProxyListItem(m_dicProxyList.Count - 1) {}
                arrayListProxies = New Collections.ArrayList
                nProxyInProgressCnt = 0
                m_dicProxyList.Values.CopyTo(arrProxies, 0)


                ' Rogue entries are dropped. In-progress entries stay selectable but are counted,
                ' because the count decides the path taken below.
                For Each oProxy In arrProxies
                    If oProxy.m_eProxyState = EProxyStatus.PROXY_STATE_ROGUE Then
                        'do not add rogue proxies to list of proxies to choose
                    Else
                        If oProxy.m_eProxyState = EProxyStatus.PROXY_STATE_INPROGRESS Then
                            nProxyInProgressCnt += 1
                        End If
                        arrayListProxies.Add(oProxy)
                    End If
                Next

                If arrayListProxies.Count = 0 Then
                    If m_oStartProxyListMonitorThread Is Nothing Then
                        m_oStartProxyListMonitorThread = New Thread(AddressOf StartProxyListMonitor)
                        m_oStartProxyListMonitorThread.IsBackground = True

                        m_oStartProxyListMonitorThread.Start()
                    End If

                    'All proxies are busy, so stop this thread and try to restart it
                    Return ErrorCode.ERR_ALL_PROXIES_NO_AVAILABLE_WILL_KILL_IE
                End If

                ' With ten or fewer usable proxies, the user is warned once, as tracked by
                ' m_bLowProxyCountWarningShown. The warning runs on a background thread, not
                ' inside this lock.
                If arrayListProxies.Count <= 10 Then
                    If m_bLowProxyCountWarningShown = False Then
                        m_bLowProxyCountWarningShown = True
                        Dim th As System.Threading.Thread

                        th = New System.Threading.Thread(AddressOf Me.WarnUserOfProxyCountLow)
                        'Set the thread as a background thread
                        th.IsBackground = True

                        'Start the warning thread
                        th.Start()
                    End If
                End If

                ' Best-success-rate selection is used only for indexed reads, and only when at
                ' least ten usable proxies are in progress, the expected record count is positive
                ' and at most two records are still missing (for example, 100 expected and 98
                ' unique extracted).
                If iIndex = -1 Or iIndex = -99 Then
                    'we are just about to read first page, do not select proxy here
                ElseIf nProxyInProgressCnt >= 10 Then
                    If m_oYPResults.m_iRecordsExpected > 0 And _
                        m_oYPResults.m_iRecordsExtractedUnique >= 0 Then
                        If m_oYPResults.m_iRecordsExpected - m_oYPResults.m_iRecordsExtractedUnique <= 2 Then
                            'Only a few records are missing: look for a proxy with the best success rate

                            Dim oProxyItem As clsProxyListItem
                            Dim i As Integer, j As Integer
                            Dim dbSuccessRateBestProxy As Double
                            Dim counterProxiesOnArrayList As Integer

                            bFoundProxy = False

                            ' The search starts just after the current proxy and wraps round to
                            ' the start, so among proxies at the best rate the next one in list
                            ' order wins. The wrap includes the current entry, so it is picked
                            ' again when it alone has the best rate.
                            dbSuccessRateBestProxy = FindBestProxySuccessRate(arrayListProxies)
                            For counterProxiesOnArrayList = 0 To arrayListProxies.Count - 1
                                oProxyItem = arrayListProxies(counterProxiesOnArrayList)

                                If oProxyItem.m_szProxy = m_szProxyInUseAddress Then
                                    bFoundProxy = True
                                    Exit For
                                End If
                            Next

                            ' If the current address is not among the usable entries, this branch
                            ' is skipped and the round-robin below applies.
                            If bFoundProxy = True Then
                                'check if any proxy has the best success rate
                                bFoundProxy = False
                                For i = counterProxiesOnArrayList + 1 To arrayListProxies.Count - 1
                                    oProxyItem = arrayListProxies(i)
                                    If oProxyItem.SuccessRate >= dbSuccessRateBestProxy Then
                                        bFoundProxy = True
                                        Exit For
                                    End If
                                Next
                                If bFoundProxy = False Then
                                    For j = 0 To counterProxiesOnArrayList
                                        oProxyItem = arrayListProxies(j)
                                        If oProxyItem.SuccessRate >= dbSuccessRateBestProxy Then
                                            bFoundProxy = True
                                            Exit For
                                        End If
                                    Next
                                End If
                                If bFoundProxy = True Then
                                    m_szProxyInUseAddress = oProxyItem.m_szProxy
                                    Return ErrorCode.SUCCESS
                                End If
                            End If
                        End If
                    End If
                End If

                ' Round-robin picks the proxy after the current one and wraps to the first. For
                ' example, with A, B, C and current C, the next read uses A.
                bFoundProxy = False
                Dim counter As Integer
                For counter = 0 To arrayListProxies.Count - 1
                    oProxy = arrayListProxies(counter)
                    If oProxy.m_szProxy = m_szProxyInUseAddress Then
                        bFoundProxy = True

                        '-------------------------------------------------------------------------------------
                        '  Now lets select a new proxy for next read
                        '-------------------------------------------------------------------------------------

                        If counter < arrayListProxies.Count - 1 Then
                            oProxy = arrayListProxies(counter + 1)
                            m_szProxyInUseAddress = oProxy.m_szProxy
                        Else
                            oProxy = arrayListProxies(0)
                            m_szProxyInUseAddress = oProxy.m_szProxy
                        End If

                        Exit For
                    End If

                Next
                ' The current address is not among the usable entries, for example because it was
                ' marked rogue, so one is picked with GenerateRandomNumber over 0 to Count - 1.
                If bFoundProxy = False Then
                    oProxy = arrayListProxies(GenerateRandomNumber(0, arrayListProxies.Count - 1))
                    m_szProxyInUseAddress = oProxy.m_szProxy
                End If

            End If
            Return ErrorCode.SUCCESS
        End SyncLock
    End Function

    ''' <summary>
    ''' Ends a helper process by the ID that Shell returned, after finding one of its top-level
    ''' windows. A process that owns no top-level window is left running.
    ''' </summary>
    Private Sub KillAppMainThreadWindow(ByVal iProcessId As Integer)
        Dim bFound As Boolean = False
        Dim hProcess As Integer
        Dim hWnd As Integer
        Dim iWindowProcessId As Integer
        Dim iThreadId As Integer

        'look for the top level window that belongs to the process
        hWnd = FindWindow(vbNullString, vbNullString)
        Do While hWnd <> 0
            bFound = False
            If GetParent(hWnd) = 0 Then
                ' GetWindowThreadProcessId writes the owning process ID into iWindowProcessId. The
                ' thread ID it returns is not used.
                iThreadId = GetWindowThreadProcessId(hWnd, iWindowProcessId)
                If iWindowProcessId = iProcessId Then
                    bFound = True
                    Exit Do
                End If
            End If
            hWnd = GetWindow(hWnd, 2)
        Loop

        If bFound Then
            ' &H100001 asks for SYNCHRONIZE and PROCESS_TERMINATE access, which is enough for
            ' TerminateProcess. The handle is closed right after.
            hProcess = OpenProcess(&H100001, 0, iProcessId)
            TerminateProcess(hProcess, 0)
            CloseHandle(hProcess)
        End If
    End Sub
End Class
