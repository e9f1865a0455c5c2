' Runs the main window's commands: starting, pausing and resuming the scrape or load-and-check
' worker, applying the options dialog, finding the proxy list download URL from several sources in
' turn, exporting or copying filtered results, and applying license limits to the UI. Form1_Shown
' fixes the startup order: server initialization, license setup, the updater thread, the UI and
' ping threads, and then the checker thread, which it joins. The global g_ScraperCheckerState is
' the switch shared between the Start/Stop button and the worker threads. Results in dctResults
' are read here only under g_resultsLock. The SetState and status helpers hand their work to the
' UI thread through Invoke, so background threads may call them.
Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Web

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'PI: 2. FORM_VARS:
    Private m_ProxyScraper As Thread
    ''' <summary>
    ''' Runs DoCheckProxyServers; Form1_Shown joins it before it refreshes the start page download
    ''' URL.
    ''' </summary>
    Private m_ProxyChecker As Thread
    ''' <summary>
    ''' Runs LoadProxyListUrls_PingPong_DownloadUrl, which fills g_DownloadUrlForProxyServers from
    ''' the first source that answers.
    ''' </summary>
    Private m_PingProxyServer As Thread
    ''' <summary>
    ''' Runs UpdateApp with a two-element Boolean array, and is started only when the license mode
    ''' is not trial.
    ''' </summary>
    Private m_Updater As Thread




    '!PI: 2.

    'PI: 4. APP_EVENTS:
    Private Sub btn_ClickStartStop(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStart.Click

        ' One button acts as Start, Stop and Continue, chosen by the state. READY starts a worker
        ' picked by the mode index. RUNNING and RUNNING_LOAD move to their STOPPED pair, and the
        ' STOPPED states move back. Pausing and continuing only rewrite g_ScraperCheckerState and
        ' the buttons; no thread is started, joined or aborted in those branches. UNDEFINED, or a
        ' mode index other than 0 or 1, leaves everything as it is.
        Select Case g_ScraperCheckerState
            Case TYPE_PROCESS_STATE.READY
                'START button was clicked.

                If cmbSelectMode.SelectedIndex = 0 Then
                    'Scrape & Check Proxy Servers.

                    If dgvSource.Rows.Count = 0 Then
                        ' With an empty source grid, Start does nothing and shows no message,
                        ' unlike the load branch below.
                        Return
                    End If

                    ' The state is set before Start, so it already reads RUNNING when the new
                    ' thread begins.
                    g_ScraperCheckerState = TYPE_PROCESS_STATE.RUNNING
                    ' m_ProxyScraper holds whichever worker was started last, because the load
                    ' branch reuses the same field.
                    m_ProxyScraper = New Thread(AddressOf DoScrapeProxyServers_Threaded)
                    ' Background threads do not keep the process alive once the foreground threads
                    ' have ended.
                    m_ProxyScraper.IsBackground = True
                    m_ProxyScraper.Start()

                    ' The button now acts as Stop. The panel calls disable the other controls, so
                    ' lists and options cannot change during a run.
                    btnStartStop.Text = SYS_STR_STOP
                    pnlSelectiveStartStop_SetState(True, False, False, False)
                    pnlOptions_SetState(False, False, False, False)
                    pnlUrls_SetState(False, False, False, False, False)

                ElseIf cmbSelectMode.SelectedIndex = 1 Then
                    'Load Proxy Servers from file & Check them...
                    If dgvLoad.Rows.Count = 0 Then
                        MsgBox(SYS_STR_ERROR_NO_ITEMS_IN_LOADLIST, MsgBoxStyle.Information, SYS_STR_APP_NAME)
                        Return
                    End If

                    ' Load mode needs g_ValidateClientCheck, which the options and startup code
                    ' clear for free accounts.
                    If Not g_ValidateClientCheck Then
                        MsgBox(SYS_STR_ERROR_OPT_IS_DISABLED, MsgBoxStyle.Information, SYS_STR_APP_NAME)
                        Return
                    End If

                    ' RUNNING_LOAD keeps a load run apart from a scrape run, so Stop and Continue
                    ' return to the right mode.
                    g_ScraperCheckerState = TYPE_PROCESS_STATE.RUNNING_LOAD
                    m_ProxyScraper = New Thread(AddressOf DoLoadProxyServers_Threaded)
                    m_ProxyScraper.IsBackground = True
                    m_ProxyScraper.Start()

                    btnStartStop.Text = SYS_STR_STOP
                    pnlSelectiveStartStop_SetState(True, False, False, False)
                    pnlOptions_SetState(False, False, False, False)
                    pnlUrls_SetState(False, False, False, False, False)
                End If


            ' Pausing re-enables the per-stage stop buttons and every URL list button except file
            ' browse, while the options stay locked.
            Case TYPE_PROCESS_STATE.RUNNING
                'STOP button was clciked.
                g_ScraperCheckerState = TYPE_PROCESS_STATE.STOPPED


                btnStartStop.Text = SYS_STR_CONTINUE
                pnlSelectiveStartStop_SetState(True, True, True, False)
                pnlOptions_SetState(False, False, False, False)
                pnlUrls_SetState(True, True, True, False, True)

            Case TYPE_PROCESS_STATE.RUNNING_LOAD
                'STOP button was clciked.
                g_ScraperCheckerState = TYPE_PROCESS_STATE.STOPPED_LOAD


                btnStartStop.Text = SYS_STR_CONTINUE
                pnlSelectiveStartStop_SetState(True, True, True, False)
                pnlOptions_SetState(False, False, False, False)
                pnlUrls_SetState(True, True, True, False, True)

            ' Continue restores exactly the button layout of a fresh start.
            Case TYPE_PROCESS_STATE.STOPPED
                'CONTINUE button was clicked.

                g_ScraperCheckerState = TYPE_PROCESS_STATE.RUNNING


                btnStartStop.Text = SYS_STR_STOP
                pnlSelectiveStartStop_SetState(True, False, False, False)
                pnlOptions_SetState(False, False, False, False)
                pnlUrls_SetState(False, False, False, False, False)

            Case TYPE_PROCESS_STATE.STOPPED_LOAD
                'CONTINUE button was clicked.

                g_ScraperCheckerState = TYPE_PROCESS_STATE.RUNNING_LOAD
                btnStartStop.Text = SYS_STR_STOP
                pnlSelectiveStartStop_SetState(True, False, False, False)
                pnlOptions_SetState(False, False, False, False)
                pnlUrls_SetState(False, False, False, False, False)

            Case TYPE_PROCESS_STATE.UNDEFINED

        End Select

    End Sub
    '!PI: 4.

    'PI: 5. OBJ_FUNCS:
    Private Sub pnlSelectiveStartStop_SetState(ByVal bVal1 As Boolean, ByVal bVal2 As Boolean, ByVal bVal3 As Boolean, ByVal bVal4 As Boolean)
        ' Worker threads call this too. Off the UI thread, the call is posted again through
        ' Me.Invoke with the same four flags, and it blocks until the UI thread has applied them.
        ' Flag order: start/stop, scrape-only stop, check-only stop, save all.
        If btnStartStop.InvokeRequired Then
            Me.Invoke(New delegate_pnlSelectiveStartStop_SetState(AddressOf pnlSelectiveStartStop_SetState), bVal1, bVal2, bVal3, bVal4)
        Else

            btnStartStop.Enabled = bVal1
            btnStop_ScrapeOnly.Enabled = bVal2
            btnStop_CheckOnly.Enabled = bVal3
            btnSaveAll.Enabled = bVal4
        End If
    End Sub

    ''' <summary>
    ''' Uses the same Invoke pattern. btnRemove_Source serves only to test which thread is calling.
    ''' </summary>
    Private Sub pnlOptions_SetState(ByVal bVal1 As Boolean, ByVal bVal2 As Boolean, ByVal bVal3 As Boolean, ByVal bVal4 As Boolean)
        If btnRemove_Source.InvokeRequired Then
            Me.Invoke(New delegate_pnlOptions_SetState(AddressOf pnlOptions_SetState), bVal1, bVal2, bVal3, bVal4)
        Else

            btnAdd_Source.Enabled = bVal1
            btnAdd_Load.Enabled = bVal2
            btnClearResults.Enabled = bVal4
        End If
    End Sub

    ''' <summary>
    ''' The five flags, in order, are remove source, remove load, save load list, browse file and
    ''' save source list.
    ''' </summary>
    Private Sub pnlUrls_SetState(ByVal bVal1 As Boolean, ByVal bVal2 As Boolean, ByVal bVal3 As Boolean, ByVal bVal4 As Boolean, ByVal bVal5 As Boolean)
        If btnRemove_Source.InvokeRequired Then
            Me.Invoke(New delegate_pnlUrls_SetState2(AddressOf pnlUrls_SetState), bVal1, bVal2, bVal3, bVal4, bVal5)
        Else

            btnRemove_Source.Enabled = bVal1
            btnRemove_Load.Enabled = bVal2
            btnSaveLoadList.Enabled = bVal3
            btnLoadFileBrowse.Enabled = bVal4
            btnSaveSourceList.Enabled = bVal5
        End If
    End Sub

    ''' <summary>
    ''' optionsForm is created once and reused, so its controls keep their last values from one
    ''' opening to the next. Nothing is applied unless m_bOkay is set when the dialog closes.
    ''' </summary>
    Private Sub btn_ClickOptions(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOptions.Click

        If optionsForm Is Nothing Then
            optionsForm = New frmOptions
        End If
        optionsForm.ShowDialog()

        If optionsForm.m_bOkay Then

            Dim dctParsedUniqueUrls As New Dictionary(Of String, String)
            Dim strProxySourceUrls As String
            ' To normalize the URL list, comma-space runs and CRLF breaks become commas, entries
            ' are split on ',' and trimmed, and blanks are dropped. A missing scheme gets a
            ' prefix, and exact duplicates are removed. For example, "a.com" typed on two lines
            ' ends as one entry, SYS_STR_HTTP_PREFIX & "a.com".
            strProxySourceUrls = optionsForm.txtProxySourceUrls.Text.Trim
            ' Replace does one pass, so repeat until no SYS_STR_COMMA_SPACES sequence is left.
            Do
                strProxySourceUrls = strProxySourceUrls.Replace(SYS_STR_COMMA_SPACES, SYS_STR_COMMA)
            Loop While strProxySourceUrls.IndexOf(SYS_STR_COMMA_SPACES) >= 0
            strProxySourceUrls = strProxySourceUrls.Replace(vbCrLf, SYS_STR_COMMA)

            Dim astrUrls As String()
            astrUrls = strProxySourceUrls.Split(","c)

            Dim strUrl As String
            For Each strUrl In astrUrls

                strUrl = strUrl.Trim
                If strUrl <> String.Empty Then
                    ' The SYS_STR_HTTP test is case-sensitive, while the HTTPS test lower-cases
                    ' the entry first.
                    If Not (strUrl.StartsWith(SYS_STR_HTTP) Or strUrl.ToLower.StartsWith(SYS_STR_HTTPS_PREFIX)) Then
                        strUrl = SYS_STR_HTTP_PREFIX & strUrl
                    End If

                    ' The dictionary compares keys with case sensitivity, so two entries that
                    ' differ only in case both survive.
                    If Not (dctParsedUniqueUrls.ContainsKey(strUrl)) Then
                        dctParsedUniqueUrls.Add(strUrl, strUrl)
                    End If
                End If
            Next

            strProxySourceUrls = String.Empty
            Dim kvpItem As KeyValuePair(Of String, String)
            For Each kvpItem In dctParsedUniqueUrls
                If strProxySourceUrls = String.Empty Then
                    strProxySourceUrls = kvpItem.Key.Trim
                Else
                    strProxySourceUrls = strProxySourceUrls & SYS_STR_SPACE & kvpItem.Key.Trim
                End If
            Next
            ' g_SourceProxyListUrls ends up as one space-separated string, in the dictionary's
            ' enumeration order.
            g_SourceProxyListUrls = strProxySourceUrls
            g_TypeListDownloadUrlForProxyServers = optionsForm.cmbDownloadProxyListFrom.SelectedIndex

            ' This runs after the new download source choice has been stored.
            UpdateDownloadUrlToStartPage()
            ' CInt throws if any of these boxes holds non-numeric text, which ends the handler
            ' before SaveAppSettings. A decimal value is rounded to an integer, with halves going
            ' to even.
            g_MaximumNumberOfDownloadThreads = CInt(optionsForm.txtNumberOfThreads.Text)
            g_MaximumNumberOfCheckThreads = CInt(optionsForm.txtNumberOfThreadsToCheckProxyServers.Text)
            g_ClientCheckTimeoutMS = CInt(optionsForm.txtProxyCheckTimeout.Text)
            g_ValidateClientCheck = optionsForm.chkValidateProxyServersUsingClientCheck.Checked
            g_QCT_IncludeRetries = CInt(optionsForm.txtNumberOfRetriesOnFailure.Text)
            g_QCT_ReadWriteTimeoutMS = CInt(optionsForm.txtReadWriteTimeout.Text)
            g_QCT_ConnectTimeoutMS = CInt(optionsForm.txtConnectTimeout.Text)
            If optionsForm.chbDownloadAllProxyListsUpdates.Checked Then
                ' -1 stands for downloading every list update instead of using an interval.
                g_ProxyListTimespan = -1
            Else
                g_ProxyListTimespan = CInt(optionsForm.txtAutoUpdateInterval.Text)
            End If
            ' This comes after the checkbox has been read, so a free account overrides whatever
            ' the dialog held.
            If g_oAppSettings.AccountType = TYPE_GENERAL_ACCOUNT.Account_Free Then
                g_ValidateClientCheck = False
            End If

            g_CheckProxiesForAnonymityLevel = optionsForm.chkCheckProxiesForAnonymityLevel.Checked
            g_CheckProxiesForSpeedRating = optionsForm.chkCheckProxiesForSpeedRating.Checked
            g_RemoveDuplicateIpAddressInResultsList = optionsForm.chkRemoveDuplicateIpAddressInResultsList.Checked
            g_FindProxiesInChildPages = optionsForm.chkFindProxiesInChildPages.Checked

            ' Settings are saved only after every global has been updated, and UpdateUI then
            ' redraws from those globals.
            SaveAppSettings()
            UpdateUI()
        End If
    End Sub

    ''' <summary>
    ''' Keeps at most 255 characters, so a 300-character message shows only its first 255. The label
    ''' write happens under g_uiLock.
    ''' </summary>
    Public Sub DoStatusText(ByVal szText As String)
        If stsMain.InvokeRequired Then
            Me.Invoke(New delegate_DoStatusText(AddressOf DoStatusText), szText)
        Else
            SyncLock g_uiLock
                If szText.Length >= 255 Then
                    lblStatus.Text = szText.Substring(0, 255)
                Else
                    lblStatus.Text = szText
                End If
            End SyncLock
        End If
    End Sub

    ''' <summary>
    ''' The label comes from the selected tab of cmbSelectMode. If none of the three known tabs is
    ''' selected, the label keeps its old text.
    ''' </summary>
    Public Sub DoModeText()
        If stsMain.InvokeRequired Then
            Me.Invoke(New delegate_DoModeText(AddressOf DoModeText))
        Else
            SyncLock g_uiLock
                If cmbSelectMode.SelectedTab Is tabPageScrape Then
                    lblMode.Text = SYS_STR_MODE_SCRAPE
                ElseIf cmbSelectMode.SelectedTab Is tabPageLoad Then
                    lblMode.Text = SYS_STR_MODE_LOAD
                ElseIf cmbSelectMode.SelectedTab Is tabPageResults Then
                    lblMode.Text = SYS_STR_MODE_RESULTS
                End If
            End SyncLock
        End If
    End Sub

    Private Sub Form1_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        DoStatusText(SYS_STR_STATUS_STARTED)
        ' DoEvents lets the status label paint before the blocking server call.
        System.Windows.Forms.Application.DoEvents()

        Dim result As ApplicationError

        ' If server initialization fails, the form is hidden, two messages are shown and the
        ' process ends, so nothing below runs.
        result = InitializeFromServer(g_oAppSettings.ServerData)
        If result <> SYS_ERROR_CODE_SUCCESS Then
            Me.Visible = False
            MsgBox(SYS_ERROR_FOR_AUTO_UPDATES, MsgBoxStyle.Exclamation, SYS_STR_APP_NAME)
            MsgBox(SYS_ERROR_CONTACT_ADMIN, MsgBoxStyle.Exclamation, SYS_STR_APP_NAME)
            End
        Else

            ' OnceStartupSetup can downgrade the account to free, so the free-account check must
            ' come after it.
            OnceStartupSetup()

            If g_oAppSettings.AccountType = TYPE_GENERAL_ACCOUNT.Account_Free Then
                g_ValidateClientCheck = False
            End If

            If g_oAppSettings.LicenseMode <> TYPE_LICENSE_MODE.License_Trial Then
                Dim args(1) As Boolean

                args(0) = True
                args(1) = True


                m_Updater = New Thread(AddressOf UpdateApp)
                m_Updater.IsBackground = True
                ' Thread.Start(Object) passes the array to UpdateApp as its single parameter.
                m_Updater.Start(args)

            End If
        End If
        UpdateUI()

        ' This thread is not kept in a field. IsBackground lets the process exit while it still
        ' runs.
        Dim m_uiUpdater As New Threading.Thread(AddressOf UiUpdater)
        m_uiUpdater.IsBackground = True
        m_uiUpdater.Start()

        DoStatusText(SYS_STR_STATUS_DOWNLOADING)

        ' The download URL lookup runs on its own thread. Its UI updates go through the
        ' Invoke-based helpers.
        m_PingProxyServer = New Thread(AddressOf LoadProxyListUrls_PingPong_DownloadUrl)
        m_PingProxyServer.IsBackground = True
        m_PingProxyServer.Start()


        DoStatusText(SYS_STR_STATUS_STARTING_ENGINE)

        m_ProxyChecker = New Thread(AddressOf DoCheckProxyServers)
        m_ProxyChecker.IsBackground = True
        m_ProxyChecker.Start()

        ' Join holds this handler, and so the UI thread, until DoCheckProxyServers returns.
        ' UpdateDownloadUrlToStartPage therefore runs only after the checker has finished.
        m_ProxyChecker.Join()

        UpdateDownloadUrlToStartPage()


    End Sub

    ''' <summary>
    ''' Fetches a page, turns it into plain text and reads the value that follows
    ''' strPartialUrlKeyword. For example, an 8-character keyword found at index 100 gives a value
    ''' starting at 109, because one separator character is skipped. The value ends at the next
    ''' SYS_STR_LINE_BREAK. g_DownloadUrlForProxyServers is assigned before the IsUrl test, and
    ''' success is returned only when IsUrl accepts the value.
    ''' </summary>
    Private Function QueryClientcheck_GetPageSourceData_DownloadUrl(ByVal strUrl As String, ByVal strPartialUrlKeyword As String) As ApplicationError

        Dim httpStatus As TYPE_HTTP_STATUS_CODE
        Dim nDownloadUrlKeywordPosition As Integer
        Dim nNextPageAfterDownloadUrlPosition As Integer

        Dim retrieveHttpPage As New Util_ProxyEasy

        Dim htmlBody As String
        Dim strResponseHeaders As String = String.Empty


        htmlBody = String.Empty
        retrieveHttpPage.QueryClientcheck(strUrl, htmlBody, httpStatus, False, strResponseHeaders, Encoding.UTF8, True, -1, False, String.Empty, String.Empty, 20000, 60000, 0)

        If httpStatus = TYPE_HTTP_STATUS_CODE.OK Then
            RemoveHtmlTags(htmlBody)
            htmlBody = HttpUtility.HtmlDecode(htmlBody)
            ' Commas become line breaks, so comma-separated values split the same way lines do.
            ' CR, LF and tab become spaces.
            htmlBody = htmlBody.Replace(SYS_STR_COMMA, SYS_STR_LINE_BREAK).Replace(ControlChars.Cr, " "c).Replace(ControlChars.Lf, " "c).Replace(ControlChars.Tab, " "c)

            ' The loop runs until no repeated break is left, because one Replace pass can leave
            ' new pairs behind.
            Do While htmlBody.IndexOf(SYS_STR_JUST_IN_CASE_MULTIPLE_LINE_BREAKS) >= 0
                htmlBody = htmlBody.Replace(SYS_STR_JUST_IN_CASE_MULTIPLE_LINE_BREAKS, SYS_STR_LINE_BREAK)
            Loop

            ' Positions found in the lower-cased copy are applied to htmlBody itself. This holds
            ' as long as lower-casing does not change the text's length.
            nDownloadUrlKeywordPosition = htmlBody.ToLower.IndexOf(strPartialUrlKeyword.ToLower)
            If nDownloadUrlKeywordPosition >= 0 Then
                nDownloadUrlKeywordPosition = nDownloadUrlKeywordPosition + (strPartialUrlKeyword.Length + 1)

                ' The value runs up to the next SYS_STR_LINE_BREAK after its start, or to the end.
                nNextPageAfterDownloadUrlPosition = htmlBody.ToLower.IndexOf(SYS_STR_LINE_BREAK, nDownloadUrlKeywordPosition)
                If nNextPageAfterDownloadUrlPosition < 0 Then nNextPageAfterDownloadUrlPosition = htmlBody.Length
                g_DownloadUrlForProxyServers = htmlBody.Substring(nDownloadUrlKeywordPosition, nNextPageAfterDownloadUrlPosition - nDownloadUrlKeywordPosition).Trim

                If IsUrl(g_DownloadUrlForProxyServers) Then
                    Return SYS_ERROR_CODE_SUCCESS
                End If
            End If
        End If
        Return SYS_ERROR_CODE_FAIL_TO_QUERY_CLIENTCHECK
    End Function

    ''' <summary>
    ''' Does the same lookup through an external helper process. The shared reply fields are reset,
    ''' the helper is started without waiting, and this thread then waits on m_ResponseDataEvent.
    ''' The fields are read whether the wait was signalled or timed out. If no reply arrives, the
    ''' status stays UNDEFINED and the call fails.
    ''' </summary>
    Private Function QueryClientcheck_Shell_GetPageSourceData_DownloadUrl(ByVal strUrl As String, ByVal strPartialUrlKeyword As String) As ApplicationError

        Dim astrLines As String()
        Dim bUseProxy As Boolean
        Dim httpStatus As TYPE_HTTP_STATUS_CODE
        Dim nDownloadUrlKeywordPosition As Integer
        Dim nProcessId As Integer
        Dim strReply As String
        Dim strReply2 As String
        Dim strProxy As String
        Dim strPostData As String

        strReply = String.Empty
        strReply2 = String.Empty
        strPostData = SYS_STR_NONE
        bUseProxy = False
        strProxy = SYS_STR_NONE

        ' The fields are reset before the helper starts, so a reply left from an earlier call
        ' cannot be read as this one's.
        m_nClientCheckResponse = TYPE_HTTP_STATUS_CODE.UNDEFINED
        m_ResponseDataEvent = New AutoResetEvent(False)
        m_strClientCheckReply = String.Empty
        m_strClientCheckReply2 = String.Empty

        ' Shell is called with Wait = False, so it returns the process id at once. The reply has
        ' to come back through the m_ResponseDataEvent fields.
        ' The helper may be missing (it is not shipped with this build): then no reply comes.
        Try
            nProcessId = Shell(System.Windows.Forms.Application.StartupPath & SYS_STR_CLIENT_CHECK_HELPER_EXE & g_ApplicationInstanceId & SYS_STR_LINE_BREAK & 1001 & SYS_STR_LINE_BREAK & strUrl & SYS_STR_CLIENT_CHECK_ARG_SEPARATOR & strPostData & SYS_STR_LINE_BREAK & IIf(bUseProxy, SYS_STR_CLIENT_CHECK_ARG_USE_PROXY, SYS_STR_NONE) & SYS_STR_CLIENT_CHECK_ARG_PROXY & strProxy, AppWinStyle.MinimizedNoFocus, False, -1)
        Catch ex As IO.FileNotFoundException
        End Try

        ' The limit is 30000 milliseconds, which is 30 seconds.
        m_ResponseDataEvent.WaitOne(30000)

        strReply = m_strClientCheckReply
        strReply2 = m_strClientCheckReply2
        httpStatus = m_nClientCheckResponse

        If httpStatus = TYPE_HTTP_STATUS_CODE.OK Then
            ' Reply lines are split on CR alone. The keyword match ignores case, and the first
            ' line whose value passes IsUrl wins.
            astrLines = strReply2.Split(ControlChars.Cr)

            For Each strLine As String In astrLines
                nDownloadUrlKeywordPosition = strLine.ToLower.IndexOf(strPartialUrlKeyword.ToLower)
                If nDownloadUrlKeywordPosition >= 0 Then
                    ' The value starts after the first SYS_STR_COLON that follows the keyword. If
                    ' there is none, IndexOf gives -1, the start becomes 0 and the whole line is
                    ' taken.
                    nDownloadUrlKeywordPosition = strLine.IndexOf(SYS_STR_COLON, nDownloadUrlKeywordPosition)
                    nDownloadUrlKeywordPosition = nDownloadUrlKeywordPosition + 1
                    g_DownloadUrlForProxyServers = strLine.Substring(nDownloadUrlKeywordPosition, strLine.Length - nDownloadUrlKeywordPosition).Trim

                    If IsUrl(g_DownloadUrlForProxyServers) Then
                        Return SYS_ERROR_CODE_SUCCESS
                    End If
                End If
            Next
        End If

        Return SYS_ERROR_CODE_FAIL_TO_QUERY_CLIENTCHECK
    End Function

    ''' <summary>
    ''' Asks the first server for one comma-separated record, after lower-casing the body and
    ''' replacing SYS_STR_TAG_TRIM with spaces. Only a reply of exactly seven fields is accepted.
    ''' Its sixth field, index 5, becomes the URL without an IsUrl test; for example,
    ''' "a,b,c,d,e,f,g" gives "f".
    ''' </summary>
    Private Function QueryClientcheck_GetPageSourceData_PingPong_DownloadUrl() As ApplicationError

        Dim item_array As String()
        Dim httpStatus As TYPE_HTTP_STATUS_CODE

        Dim pingPongServer1 As New Util_ProxyEasy

        Dim htmlBody As String
        Dim strResponseHeaders As String = String.Empty


        htmlBody = String.Empty
        pingPongServer1.QueryClientcheck(SYS_STR_CLIENT_CHECK_SERVER_1_URL, htmlBody, httpStatus, False, strResponseHeaders, Encoding.UTF8, True, -1, False, String.Empty, String.Empty, 5000, 5000, 0)

        If httpStatus = TYPE_HTTP_STATUS_CODE.OK Then
            htmlBody = htmlBody.ToLower.Replace(SYS_STR_TAG_TRIM, SYS_STR_SPACE)

            item_array = htmlBody.Split(","c)
            If item_array.Length = 7 Then
                g_DownloadUrlForProxyServers = item_array(5)
                Return SYS_ERROR_CODE_SUCCESS
            End If
        End If
        Return SYS_ERROR_CODE_FAIL_TO_QUERY_CLIENTCHECK
    End Function

    Private Sub LoadProxyListUrls_PingPong_DownloadUrl()

        ' The sources are tried in order: the ping-pong server, pages 2 and 3, and then the helper
        ' against servers 2 and 4. AndAlso stops at the first call that returns success. The
        ' result travels only through g_DownloadUrlForProxyServers.
        If QueryClientcheck_GetPageSourceData_PingPong_DownloadUrl() <> SYS_ERROR_CODE_SUCCESS AndAlso
            QueryClientcheck_GetPageSourceData_DownloadUrl(SYS_STR_CLIENT_CHECK_SERVER_2_URL, SYS_STR_CLIENT_CHECK_KEYWORD_2) <> SYS_ERROR_CODE_SUCCESS AndAlso
            QueryClientcheck_GetPageSourceData_DownloadUrl(SYS_STR_CLIENT_CHECK_SERVER_3_URL, SYS_STR_CLIENT_CHECK_KEYWORD_3) <> SYS_ERROR_CODE_SUCCESS AndAlso
            QueryClientcheck_Shell_GetPageSourceData_DownloadUrl(SYS_STR_CLIENT_CHECK_SERVER_2_URL, SYS_STR_CLIENT_CHECK_KEYWORD_2) <> SYS_ERROR_CODE_SUCCESS AndAlso
            QueryClientcheck_Shell_GetPageSourceData_DownloadUrl(SYS_STR_CLIENT_CHECK_SERVER_4_URL, SYS_STR_CLIENT_CHECK_KEYWORD_4) = SYS_ERROR_CODE_SUCCESS Then

        End If

        ' A non-empty URL is shown and enables Start, check-only stop and Save All. These calls
        ' run on the ping thread, so they go through Invoke.
        If g_DownloadUrlForProxyServers <> String.Empty Then
            UpdateSingleUI(SYS_STR_DOWNLOAD_URL_FORMATED, g_DownloadUrlForProxyServers)
            pnlSelectiveStartStop_SetState(True, False, True, True)
            DoStatusText(SYS_STR_SUCCESS_DETECTED_F2)

            DoModeText()
        End If

    End Sub

    ''' <summary>
    ''' Writes the results to the file named in txtLoadFilepath, one line per proxy: address,
    ''' SYS_STR_COLON, then port. btn_LoadFileView also calls this directly with Nothing arguments.
    ''' </summary>
    Private Sub DoScrapeProxy_ClientCheck(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExportFilePathSave.Click
        Dim proxyServerNumberOfData As Integer
        Dim intMaxToScrape As Integer = Int32.MaxValue
        Dim proxyServer As ProxyServer
        Dim arrSortedResults As New ArrayList

        ' The path must end in SYS_STR_HTM. The comparison uses the trimmed, lower-cased path.
        If Not txtLoadFilepath.Text.Trim.ToLower.EndsWith(SYS_STR_HTM) Then
            MsgBox(SYS_STR_ERROR_MISSING_SCRAPE_URL, MsgBoxStyle.OkOnly, SYS_STR_APP_NAME)
            Return
        End If
        ' With validation on, at least one anonymity box and one speed box must be ticked,
        ' otherwise every row would be filtered out.
        If g_ValidateClientCheck Then
            If Not chkLoadListTransparent.Checked And Not chkLoadListAnonymous.Checked And Not chkLoadListElite.Checked Then
                MsgBox(SYS_ERROR_AT_LEAST_ONE_TYPE_F, MsgBoxStyle.OkOnly, SYS_STR_APP_NAME)
                Return
            End If
            If Not chkLoadListSpeedFast.Checked And Not chkLoadListSpeedMedium.Checked And Not chkLoadListSpeedSlow.Checked Then
                MsgBox(SYS_ERROR_AT_LEAST_ONE_TYPE_S, MsgBoxStyle.OkOnly, SYS_STR_APP_NAME)
                Return
            End If
        End If
        ' The row cap depends on license and account: trial free 30, trial other 100, full free
        ' 30, full other uncapped, any other license mode 30. These figures match the ones
        ' SetAccountLimitsUI shows.
        If g_oAppSettings.LicenseMode = TYPE_LICENSE_MODE.License_Trial Then
            If g_oAppSettings.AccountType = TYPE_GENERAL_ACCOUNT.Account_Free Then
                intMaxToScrape = 30
            Else
                intMaxToScrape = 100
            End If

        ElseIf g_oAppSettings.LicenseMode = TYPE_LICENSE_MODE.License_Full Then
            If g_oAppSettings.AccountType = TYPE_GENERAL_ACCOUNT.Account_Free Then
                intMaxToScrape = 30
            Else
                intMaxToScrape = Int32.MaxValue
            End If

        Else
            intMaxToScrape = 30
        End If

        Dim nInsertIndex As Integer

        Try


            ' Results are copied into arrSortedResults under g_resultsLock, so the file is written
            ' without holding the lock.
            SyncLock (g_resultsLock)
                ' With this box checked, each result goes in at a random position from
                ' GetRandomNumber(0, Count), so the file order is shuffled. Otherwise the
                ' dictionary's own order is kept.
                If chkOrderLoadList.Checked Then
                    For Each kvpProxyServer As KeyValuePair(Of String, ProxyServer) In dctResults
                        If arrSortedResults.Count > 0 Then
                            nInsertIndex = GetRandomNumber(0, arrSortedResults.Count)
                        Else
                            nInsertIndex = 0
                        End If
                        arrSortedResults.Insert(nInsertIndex, kvpProxyServer.Value)
                    Next
                Else
                    For Each kvpProxyServer As KeyValuePair(Of String, ProxyServer) In dctResults
                        arrSortedResults.Add(kvpProxyServer.Value)
                    Next
                End If

            End SyncLock

            ' File.CreateText replaces any existing file at that path.
            Using writer As StreamWriter = File.CreateText(txtLoadFilepath.Text)

                For Each proxyServer In arrSortedResults

                    ' Filters apply only when g_ValidateClientCheck is set. Distorting rows,
                    ' unknown anonymity levels and unknown speed ratings are then always skipped.
                    If g_ValidateClientCheck Then
                        Select Case proxyServer.Anonymity

                            Case TYPE_PROXY_ANONYMITY_LEVEL.Transparent
                                If Not chkLoadListTransparent.Checked Then
                                    Continue For
                                End If

                            Case TYPE_PROXY_ANONYMITY_LEVEL.Anonymous
                                If Not chkLoadListAnonymous.Checked Then
                                    Continue For
                                End If

                            Case TYPE_PROXY_ANONYMITY_LEVEL.Elite
                                If Not chkLoadListElite.Checked Then
                                    Continue For
                                End If

                            Case TYPE_PROXY_ANONYMITY_LEVEL.Distorting
                                Continue For
                            Case Else
                                Continue For

                        End Select

                        Select Case proxyServer.speed
                            Case TYPE_PROXY_SPEED_RATING.Fast
                                If Not chkLoadListSpeedFast.Checked Then
                                    Continue For
                                End If
                            Case TYPE_PROXY_SPEED_RATING.Medium
                                If Not chkLoadListSpeedMedium.Checked Then
                                    Continue For
                                End If
                            Case TYPE_PROXY_SPEED_RATING.Slow
                                If Not chkLoadListSpeedSlow.Checked Then
                                    Continue For
                                End If

                            Case Else
                                Continue For
                        End Select

                    End If

                    writer.WriteLine(proxyServer.IpAddress & SYS_STR_COLON & proxyServer.Port)

                    ' Only rows actually written count toward the cap. With a cap of 30, the loop
                    ' exits right after the 30th line.
                    proxyServerNumberOfData = proxyServerNumberOfData + 1
                    If proxyServerNumberOfData >= intMaxToScrape Then
                        Exit For
                    End If
                Next
            End Using

            MsgBox(SYS_STR_SUCCESS_SAVE & txtLoadFilepath.Text & SYS_STR_SUCCESS_COMPLETED, MsgBoxStyle.OkOnly, Nothing)


            Me.pnlUrls_SetState(True, True, True, True, True)

        Catch exception As Exception
            ' A failure while sorting, opening or writing shows the error and still re-enables the
            ' URL buttons.
            MsgBox(SYS_STR_ERROR_SAVE & txtLoadFilepath.Text & SYS_STR_SUCCESS_COMPLETED, MsgBoxStyle.OkOnly, Nothing)


            Me.pnlUrls_SetState(True, True, True, True, True)
        End Try
    End Sub

    ''' <summary>
    ''' FileName is cleared first, so a cancelled dialog leaves it empty and no export runs.
    ''' </summary>
    Private Sub btn_LoadFileView(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExportFilePath.Click

        dlgSingleFilePick.Filter = SYS_STR_FILEDLG_LOADSORT
        dlgSingleFilePick.FileName = String.Empty
        dlgSingleFilePick.InitialDirectory = System.Windows.Forms.Application.StartupPath
        dlgSingleFilePick.ShowDialog()

        If dlgSingleFilePick.FileName <> String.Empty Then
            txtLoadFilepath.Text = dlgSingleFilePick.FileName
            DoScrapeProxy_ClientCheck(Nothing, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Opens the chosen file through Shell with SYS_STR_START_NOTEPAD in front of it. A missing
    ''' file does nothing, and any error from Shell is ignored.
    ''' </summary>
    Private Sub btn_ClickLoadFileView(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExportFilePathView.Click

        Try
            If IO.File.Exists(txtLoadFilepath.Text) Then
                Shell(SYS_STR_START_NOTEPAD & txtLoadFilepath.Text, AppWinStyle.NormalFocus, False, -1)
            End If

        Catch exception As Exception

        End Try
    End Sub
    '!PI: 5.

    Private Sub OnceStartupSetup()
        ' The ValidateLicense result sets the title, account type and limit label. An expired
        ' license shows the limit, downgrades the account to free and reports the license dates. A
        ' valid trial turns validation on and shows the limit. A valid full license hides the
        ' limit.
        Dim result As ApplicationError = g_oAppSettings.ValidateLicense()

        If result = SYS_ERROR_CODE_LICENSE_EXPIRED Then
            SetAccountLimitsUI(True)
            MsgBox(SYS_STR_LICENSE_EXPIRED_PREFIX & g_oAppSettings.LicenseStartDate.ToString(SYS_STR_DATE_FORMAT) & SYS_STR_DATE_RANGE_SEPARATOR & g_oAppSettings.LicenseEndDate.ToString(SYS_STR_DATE_FORMAT) & SYS_STR_LICENSE_EXPIRED_LIMIT & 30 & SYS_STR_LICENSE_EXPIRED_SUFFIX, MsgBoxStyle.Exclamation, SYS_STR_APP_NAME)
            g_oAppSettings.AccountType = TYPE_GENERAL_ACCOUNT.Account_Free
            Me.Text = SYS_STR_APP_NAME & SYS_STR_TITLE_SEPARATOR & SYS_STR_APP_VERSION & SYS_STR_TITLE_EXPIRED
        ElseIf result = SYS_ERROR_CODE_SUCCESS Then
            If g_oAppSettings.LicenseMode = TYPE_LICENSE_MODE.License_Trial Then
                g_ValidateClientCheck = True
                SetAccountLimitsUI(True)
                Me.Text = SYS_STR_APP_NAME & SYS_STR_TITLE_SEPARATOR & SYS_STR_APP_VERSION & SYS_STR_TITLE_TRIAL & g_oAppSettings.LicenseStartDate.ToString(SYS_STR_DATE_FORMAT) & SYS_STR_DATE_RANGE_SEPARATOR & g_oAppSettings.LicenseEndDate.ToString(SYS_STR_DATE_FORMAT) & SYS_STR_TITLE_TRIAL_SUFFIX
            ElseIf g_oAppSettings.LicenseMode = TYPE_LICENSE_MODE.License_Full Then
                Me.Text = SYS_STR_APP_NAME & SYS_STR_TITLE_SEPARATOR & SYS_STR_APP_VERSION & SYS_STR_TITLE_REGISTERED
                SetAccountLimitsUI(False)
            End If
        Else
            ' For any other result, the title separates a license file that failed validation from
            ' having no file at all. Both cases downgrade the account to free.
            If IO.File.Exists(System.Windows.Forms.Application.StartupPath & SYS_STR_LICENSE_FILE) Then
                Me.Text = SYS_STR_APP_NAME & SYS_STR_TITLE_SEPARATOR & SYS_STR_APP_VERSION & SYS_STR_TITLE_INVALID_LICENSE
            Else
                Me.Text = SYS_STR_APP_NAME & SYS_STR_TITLE_SEPARATOR & SYS_STR_APP_VERSION & SYS_STR_TITLE_UNREGISTERED
            End If
            g_oAppSettings.AccountType = TYPE_GENERAL_ACCOUNT.Account_Free
            SetAccountLimitsUI(False)
        End If
    End Sub

    ''' <summary>
    ''' With bShowLimit, the label shows 30 for free accounts and 100 otherwise. Without it, free
    ''' accounts still see 30, while other accounts get an empty label plus the export and load
    ''' tabs. The tabs are added only if absent, so repeated calls do not duplicate them.
    ''' </summary>
    Private Sub SetAccountLimitsUI(ByVal bShowLimit As Boolean)
        If bShowLimit Then
            lblAccountLimit.Visible = True
            If g_oAppSettings.AccountType = TYPE_GENERAL_ACCOUNT.Account_Free Then
                lblAccountLimit.Text = SYS_STR_FREE_ACCOUNT_LIMIT & 30 & SYS_STR_ACCOUNT_LIMIT_SUFFIX
            Else
                lblAccountLimit.Text = SYS_STR_TRIAL_ACCOUNT_LIMIT & 100 & SYS_STR_ACCOUNT_LIMIT_SUFFIX
            End If
        ElseIf g_oAppSettings.AccountType = TYPE_GENERAL_ACCOUNT.Account_Free Then
            lblAccountLimit.Visible = True
            lblAccountLimit.Text = SYS_STR_FREE_ACCOUNT_LIMIT & 30 & SYS_STR_ACCOUNT_LIMIT_SUFFIX
        Else
            lblAccountLimit.Text = String.Empty
            If Not tabControlResults.TabPages.Contains(tabPageExport) Then
                tabControlResults.TabPages.Add(tabPageExport)
            End If
            If Not cmbSelectMode.TabPages.Contains(tabPageLoad) Then
                cmbSelectMode.TabPages.Insert(1, tabPageLoad)
            End If
        End If

        ' Whether the browse button shows depends only on g_ProxyServersInListTimespanNumber,
        ' whatever the account type.
        If g_ProxyServersInListTimespanNumber > 0 Then
            btnLoadFileBrowse.Visible = True
        Else
            btnLoadFileBrowse.Visible = False
        End If
    End Sub

    Private Sub btn_ClickCopyIpList(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExportClipboardCopy.Click
        Dim proxyServer As ProxyServer
        Dim strIpList As String

        ' Only premium accounts copy; other accounts return without a message. The export's
        ' filters apply here as well. The string is built under g_resultsLock, and the clipboard
        ' is used only after the lock is released.
        If g_oAppSettings.AccountType = TYPE_GENERAL_ACCOUNT.Account_Premium Then
            strIpList = String.Empty
            Try
                SyncLock g_resultsLock
                    For Each kvpProxyServer As KeyValuePair(Of String, ProxyServer) In dctResults
                        proxyServer = kvpProxyServer.Value
                        If g_ValidateClientCheck Then
                            Select Case proxyServer.Anonymity
                                Case TYPE_PROXY_ANONYMITY_LEVEL.Transparent
                                    If Not chkLoadListTransparent.Checked Then
                                        Continue For
                                    End If
                                Case TYPE_PROXY_ANONYMITY_LEVEL.Anonymous
                                    If Not chkLoadListAnonymous.Checked Then
                                        Continue For
                                    End If
                                Case TYPE_PROXY_ANONYMITY_LEVEL.Elite
                                    If Not chkLoadListElite.Checked Then
                                        Continue For
                                    End If
                                Case TYPE_PROXY_ANONYMITY_LEVEL.Distorting
                                    Continue For
                                Case Else
                                    Continue For
                            End Select

                            Select Case proxyServer.speed
                                Case TYPE_PROXY_SPEED_RATING.Fast
                                    If Not chkLoadListSpeedFast.Checked Then
                                        Continue For
                                    End If
                                Case TYPE_PROXY_SPEED_RATING.Medium
                                    If Not chkLoadListSpeedMedium.Checked Then
                                        Continue For
                                    End If
                                Case TYPE_PROXY_SPEED_RATING.Slow
                                    If Not chkLoadListSpeedSlow.Checked Then
                                        Continue For
                                    End If
                                Case Else
                                    Continue For
                            End Select
                        End If

                        ' Keys are joined with SYS_STR_COMMA, and no row limit applies here.
                        If strIpList = String.Empty Then
                            strIpList = kvpProxyServer.Key
                        Else
                            strIpList = strIpList & SYS_STR_COMMA & kvpProxyServer.Key
                        End If
                    Next
                End SyncLock

                ' An empty result leaves the clipboard untouched. Any clipboard error falls into
                ' the Catch below.
                If strIpList <> String.Empty Then
                    System.Windows.Forms.Clipboard.Clear()
                    System.Windows.Forms.Clipboard.SetText(strIpList)
                    MsgBox(SYS_STR_SUCCESS_COPIED, MsgBoxStyle.OkOnly, SYS_STR_APP_NAME)
                End If
            Catch exception As Exception
                MsgBox(SYS_STR_ERROR_COPY, MsgBoxStyle.OkOnly, SYS_STR_APP_NAME)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Ticking the transparent box needs confirmation. Cancel unticks it and keeps the flag false,
    ''' so g_LoadListTransparent becomes true only after Ok.
    ''' </summary>
    Private Sub chk_CheckedChangedLoadListTransparent(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkExportTransparent.CheckedChanged
        If chkLoadListTransparent.Checked Then
            If MsgBox(SYS_STR_WARNING_TRANSPARENT, MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, SYS_STR_APP_NAME) = MsgBoxResult.Ok Then
                g_LoadListTransparent = True
            Else
                chkLoadListTransparent.Checked = False
                g_LoadListTransparent = False
            End If
        Else
            g_LoadListTransparent = False
        End If
    End Sub

    ''' <summary>
    ''' The other boxes copy their state straight into the matching global, with no prompt.
    ''' </summary>
    Private Sub chk_CheckedChangedLoadListAnonymous(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkExportAnonymous.CheckedChanged
        g_LoadListAnonymous = chkLoadListAnonymous.Checked
    End Sub

    Private Sub chk_CheckedChangedLoadListElite(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkExportElite.CheckedChanged
        g_LoadListElite = chkLoadListElite.Checked
    End Sub

    Private Sub chk_CheckedChangedLoadListSpeedSlow(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkExportSlow.CheckedChanged
        g_LoadListSpeedSlow = chkLoadListSpeedSlow.Checked
    End Sub

    Private Sub chk_CheckedChangedLoadListSpeedMedium(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkExportMedium.CheckedChanged
        g_LoadListSpeedMedium = chkLoadListSpeedMedium.Checked
    End Sub

    Private Sub chk_CheckedChangedLoadListSpeedFast(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkExportFast.CheckedChanged
        g_LoadListSpeedFast = chkLoadListSpeedFast.Checked
    End Sub

    ''' <summary>
    ''' Acts only when the file exists and g_ProxyServersInListTimespanNumber is positive; otherwise
    ''' nothing happens. It calls TerminateProxyEasy with SELF_UPDATE, the number and the path, then
    ''' starts SYS_STR_STARTPROXYEASY and ends the program.
    ''' </summary>
    Private Sub btn_ProxyServerView(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUpdatePathToHost.Click

        If IO.File.Exists(txtLoadFilepath.Text.Trim) Then
            If g_ProxyServersInListTimespanNumber > 0 Then
                TerminateProxyEasy(TYPE_APPLICATION_EXIT_STATUS.SELF_UPDATE, g_ProxyServersInListTimespanNumber, txtLoadFilepath.Text.Trim)
                ' These DoEvents calls let queued window messages run before the new process is
                ' launched.
                System.Windows.Forms.Application.DoEvents()
                System.Windows.Forms.Application.DoEvents()
                System.Windows.Forms.Application.DoEvents()
                ' End follows the launch, so nothing after it in this handler runs.
                LaunchProcess(SYS_STR_STARTPROXYEASY)
                End
            End If
        End If
    End Sub

End Class
