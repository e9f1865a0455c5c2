Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' The drivers that join the start button to the scraper (Form1.Scraper.vb) and checker
''' (Form1.Checker.vb) workers, and the list and grid helpers those workers call.
''' </summary>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Keys of lstProxyList already taken by a socket-check worker.
    ''' </summary>
    Private lstClaimed As New List(Of String)

#Region " Scrape "
    ''' <summary>
    ''' Queues every source row for the scraper workers, runs them until the queue is empty, and
    ''' keeps each extracted pair as a result. Stop and Continue pause and resume the workers at
    ''' their waiting points. With validation on, the pairs are then checked.
    ''' </summary>
    Private Sub DoScrapeProxyServers_Threaded()
        ' The driving thread is kept in t_checkAnon, and the load driver below stores its own
        ' thread in the same field, so the field names whichever driver ran last.
        t_checkAnon = Thread.CurrentThread
        Try
            ' Invoke waits for the UI thread, so every source row is queued from dgvSource before
            ' any worker thread starts.
            Me.Invoke(New MethodInvoker(AddressOf QueueSourceRows))
            ' One thread per simultaneous slot, and the reply slots are sized to the same count;
            ' with proxies_countSimultaneous = 8, the workers get indices 0 to 7, each passed as
            ' the Start argument.
            ReDim theShellerProxy(proxies_countSimultaneous - 1)
            SizeReplySlots(proxies_countSimultaneous)
            For i As Integer = 0 To proxies_countSimultaneous - 1
                theShellerProxy(i) = New Thread(AddressOf t_checkAnon_Worker)
                ' Background threads do not keep the process alive if the form closes while they
                ' still run.
                theShellerProxy(i).IsBackground = True
                theShellerProxy(i).Start(i)
            Next
            Dim bAlive As Boolean
            ' The driver polls every half second, and each pass sets ei_gotException from the run
            ' state: STOPPED gives general_SavingProxyData, and any other state gives none.
            Do
                Thread.Sleep(500)
                If g_ScraperCheckerState = TYPE_PROCESS_STATE.STOPPED Then
                    ei_gotException = Exceptions.general_SavingProxyData
                Else
                    ei_gotException = Exceptions.none
                End If
                ' bAlive is reset on each pass, so the loop ends only once no worker thread is
                ' still alive.
                bAlive = False
                For Each oThread As Thread In theShellerProxy
                    If oThread.IsAlive Then bAlive = True
                Next
            Loop While bAlive

            ' The lock order is results first, then the pair dictionary. Pairs already in
            ' dctResults are skipped, so an entry stored earlier (for example one with a rating)
            ' is not replaced.
            SyncLock g_resultsLock
                SyncLock oSyncLock_proxy_getPort
                    For Each o_port As ProxyPortPair In alDic_proxyPort.Values
                        If Not dctResults.ContainsKey(o_port.ip_port) Then
                            Dim oServer As New ProxyServer
                            oServer.IpAddress = o_port.ip_port.Split(":"c)(0)
                            oServer.Port = o_port.ip_port.Split(":"c)(1)
                            dctResults.Add(o_port.ip_port, oServer)
                        End If
                    Next
                End SyncLock
            End SyncLock
            ' The count shown is every scraped pair, including those that were already in the
            ' results.
            DoStatusText(SYS_STR_STATUS_SCRAPE_COMPLETE & alDic_proxyPort.Count)

            ' With validation on, the check runs on this same thread, so the ready state below
            ' comes only after checking ends.
            If g_ValidateClientCheck Then
                DoCheckProxyServers()
            End If
        Finally
            ' This runs even if scraping or checking throws; BeginInvoke queues the UI reset
            ' without waiting for it.
            ei_gotException = Exceptions.none
            g_ScraperCheckerState = TYPE_PROCESS_STATE.READY
            Me.BeginInvoke(New MethodInvoker(AddressOf SetReadyState))
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread through Invoke. A URL already in alDic_proxys is skipped, so duplicate
    ''' rows and rows queued in an earlier run are not added again.
    ''' </summary>
    Private Sub QueueSourceRows()
        SyncLock oSyncLock_getProxyCount
            For Each row As DataGridViewRow In dgvSource.Rows
                Dim strUrl As String = CStr(row.Cells(columnIndex_proxyList_proxy).Value)
                If alDic_proxys.ContainsKey(strUrl) Then Continue For
                Dim i_proxy As New SourcePage
                i_proxy.thread_No = strUrl
                i_proxy.proxy = strUrl
                i_proxy.proxy_key = fs_getProxyKey(strUrl)
                alDic_proxys.Add(strUrl, i_proxy)
                thisList_proxy_SetChecked(i_proxy, ProcessStatus.Unprocessed)
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' Buttons and panels as they are when nothing runs.
    ''' </summary>
    Private Sub SetReadyState()
        btnStartStop.Text = SYS_STR_START
        pnlSelectiveStartStop_SetState(True, False, True, True)
        pnlOptions_SetState(True, True, True, True)
        pnlUrls_SetState(True, True, True, True, True)
    End Sub

    ''' <summary>
    ''' Each collection is cleared under the lock its writers use, and the start page URL is
    ''' refreshed afterwards.
    ''' </summary>
    Private Sub ma_clearProxyList()
        SyncLock g_resultsLock
            dctResults.Clear()
        End SyncLock
        SyncLock colProxyOpenerSystem
            colListProxy.Clear()
        End SyncLock
        UpdateDownloadUrlToStartPage()
    End Sub

    Private Sub ma_clearProxyInfo()
        SyncLock oSyncLock_thisList_proxy_SetData
            dgv_proxyInfo.Rows.Clear()
            ' After clearing, one row with an empty name and "0" is put back, so the info grid is
            ' not left empty.
            dgv_proxyInfo.Rows.Add(String.Empty, "0")
        End SyncLock
    End Sub

    Private Sub ma_tableLayoutPanelControlsEnabled(ByVal bVal1 As Boolean, ByVal bVal2 As Boolean, ByVal bVal3 As Boolean, ByVal bVal4 As Boolean)
        pnlSelectiveStartStop_SetState(bVal1, bVal2, bVal3, bVal4)
    End Sub

    ''' <summary>
    ''' Visibility is set in a fixed order: start/stop, scrape-only stop, check-only stop, then save
    ''' all.
    ''' </summary>
    Private Sub ma_tableLayoutPanelControlsVisible(ByVal bVal1 As Boolean, ByVal bVal2 As Boolean, ByVal bVal3 As Boolean, ByVal bVal4 As Boolean)
        btnStartStop.Visible = bVal1
        btnStop_ScrapeOnly.Visible = bVal2
        btnStop_CheckOnly.Visible = bVal3
        btnSaveAll.Visible = bVal4
    End Sub

    Private Sub ma_tableLayoutPanelColumnEnabled(ByVal bVal1 As Boolean, ByVal bVal2 As Boolean, ByVal bVal3 As Boolean, ByVal bVal4 As Boolean, ByVal bVal5 As Boolean)
        pnlUrls_SetState(bVal1, bVal2, bVal3, bVal4, bVal5)
    End Sub
#End Region

#Region " Check "
    ''' <summary>
    ''' Fills the checker's list (colListProxy) with the scraped pairs and clears the totals.
    ''' </summary>
    Private Sub VInitProxyList()
        ' Any value other than bFreeMode.True selects Pro.
        If cnXF.ek = bFreeMode.True Then
            itClassType = iClassType.Lite
        Else
            itClassType = iClassType.Pro
        End If
        ' The lock order is colProxyOpenerSystem, then the pair dictionary. AddToListProxy drops
        ' repeated keys, so each address is listed once.
        SyncLock colProxyOpenerSystem
            colListProxy.Clear()
            SyncLock oSyncLock_proxy_getPort
                For Each o_port As ProxyPortPair In alDic_proxyPort.Values
                    AddToListProxy(o_port.ip_port)
                Next
            End SyncLock
        End SyncLock
        ' The totals restart at zero for every check run.
        ResetTotals()
    End Sub

    Private Sub ResetTotals()
        intTransparentProxy = 0
        intAnonymityProxy = 0
        intEliteProxy = 0
        intDeadProxy = 0
    End Sub

    Private Sub AddToListProxy(ByVal strServer As String)
        Dim astrParts() As String = strServer.Trim.Split(":"c)
        If astrParts.Length < 2 Then Exit Sub
        Dim strKey As String = astrParts(0) & ":" & astrParts(1)
        If colListProxy.ContainsKey(strKey) Then Exit Sub
        Dim oProxy As New _ProxyOpener
        oProxy.pIP = astrParts(0)
        oProxy.pPort = astrParts(1)
        colListProxy.Add(strKey, oProxy)
    End Sub

    ''' <summary>
    ''' Checks the scraped proxies, when there are any, against the proxy judge.
    ''' </summary>
    Private Sub DoCheckProxyServers()
        VInitProxyList()
        ' With nothing to check, the address lookup and check are skipped entirely.
        If colListProxy.Count = 0 Then Exit Sub
        ' The machine's own address is fetched once, before any check starts; if the lookup fails,
        ' the previous strMyIP is kept.
        strMyIP = FGetMyIP()
        FMStartCheckAll()
    End Sub

    ''' <summary>
    ''' Checks the loaded list: the file's entries (gridMain) and the typed ones, merged by the
    ''' load option, are socket-checked and then rated.
    ''' </summary>
    Private Sub DoLoadProxyServers_Threaded()
        t_checkAnon = Thread.CurrentThread
        Try
            ' Runs synchronously on the UI thread, so strListProxyInput is built before the list
            ' is cleared below.
            Me.Invoke(New MethodInvoker(AddressOf PrepareLoadList))
            SyncLock colProxyOpenerSystem
                colListProxy.Clear()
            End SyncLock
            ' lstClaimed is cleared under the same lock the socket workers claim under, so every
            ' entry can be claimed again in this run.
            SyncLock objProxyList
                lstClaimed.Clear()
            End SyncLock
            ResetTotals()
            strMyIP = FGetMyIP()
            FMStartCheckSelected()
        Finally
            g_ScraperCheckerState = TYPE_PROCESS_STATE.READY
            Me.BeginInvoke(New MethodInvoker(AddressOf SetReadyState))
        End Try
    End Sub

    Private Sub PrepareLoadList()
        SyncLock All_PIs_Lock
            ' The keys come from the dictionary, so repeated addresses are already collapsed, and
            ' user and password are not carried into the input string.
            Dim oKeys As New List(Of String)
            For Each p As PI In All_PIs.Values
                oKeys.Add(p.IP & SYS_STR_COLON & p.Port)
            Next
            strListProxyInput = String.Join(SYS_STR_COMMA, oKeys.ToArray)
        End SyncLock
        FMClearListProxy()
    End Sub

    ''' <summary>
    ''' Socket-check worker: takes entries of the load list one by one, tries a connection to
    ''' each (in process, filling the same reply slots that DefWndProc fills for a helper reply)
    ''' and hands each to the rating workers through colListProxy.
    ''' </summary>
    Private Sub VSocketStarCheck(ByVal bindex As Object)
        ' nIndex picks this worker's own reply slot, so workers never write each other's slots.
        Dim nIndex As Integer = CInt(bindex)
        While True
            Dim P As _Proxy = Nothing
            ' Claiming happens under objProxyList, so no two workers take the same key. The worker
            ' ends once every key has been claimed.
            SyncLock objProxyList
                For Each kvp As KeyValuePair(Of String, _Proxy) In lstProxyList
                    If Not lstClaimed.Contains(kvp.Key) Then
                        lstClaimed.Add(kvp.Key)
                        P = kvp.Value
                        Exit For
                    End If
                Next
            End SyncLock
            If P Is Nothing Then Exit While

            Dim astrParts() As String = P.pServer.Trim.Split(":"c)
            ' The slots are reset before the attempt, so a failed or timed-out connection leaves
            ' the result at Proxy.None with the server text still recorded.
            mSocketProxyID(nIndex) = Proxy.None
            mSocketResult(nIndex) = P.pServer.Trim
            mSocketAuth(nIndex) = String.Empty
            If astrParts.Length >= 2 Then
                Try
                    Using oClient As New TcpClient
                        ' Wait returns False when the connection is not finished within
                        ' g_ClientCheckTimeoutMS. A non-numeric port or a refused connection
                        ' throws and lands in the empty Catch, which also leaves None.
                        If oClient.ConnectAsync(astrParts(0), CInt(astrParts(1))).Wait(g_ClientCheckTimeoutMS) AndAlso oClient.Connected Then
                            mSocketProxyID(nIndex) = Proxy.OK
                        End If
                    End Using
                Catch ex As Exception
                End Try
            End If
            ' The entry is handed on whatever the socket outcome; only text without a port is
            ' dropped by AddToListProxy.
            SyncLock colProxyOpenerSystem
                AddToListProxy(mSocketResult(nIndex))
            End SyncLock
        End While
    End Sub

    ''' <summary>
    ''' This machine's address as the proxy judge sees it when asked directly (its sixth value).
    ''' </summary>
    Private Function FGetMyIP() As String
        Dim oHttp As New Util_ProxyEasy
        Dim strBody As String = String.Empty
        Dim nStatus As TYPE_HTTP_STATUS_CODE
        oHttp.QueryClientcheck(g_oAppSettings.ProxyJudgeUrl, strBody, nStatus, False, String.Empty, Encoding.UTF8, True, -1, False, String.Empty, String.Empty, g_ClientCheckTimeoutMS, g_ClientCheckTimeoutMS, 0)
        ' The body is lowercased, and each occurrence of the marker text becomes a single
        ' separator character. Exactly six occurrences give seven pieces, and the sixth piece
        ' (index 5) is taken.
        Dim astrParts() As String = strBody.ToLower().Replace("discuz.net", Chr(254)).Split(Chr(254))
        If nStatus = TYPE_HTTP_STATUS_CODE.OK AndAlso astrParts.Length = 7 Then
            Return astrParts(5).Trim
        End If
        ' On a non-OK status or a different piece count, the address already held is returned
        ' unchanged.
        Return strMyIP
    End Function

    Private Sub SetProxyOpenerTotal(ByVal strName As String, ByVal strValue As String)
        ' Invoke blocks the worker until the UI thread has written the value.
        If lvPInfo.InvokeRequired Then
            Me.Invoke(New Action(Of String, String)(AddressOf SetProxyOpenerTotal), strName, strValue)
        Else
            SyncLock objProxyInfo
                ' Only the first row whose first cell equals strName is updated; if no row
                ' matches, nothing changes.
                For Each row As DataGridViewRow In lvPInfo.Rows
                    If CStr(row.Cells(0).Value) = strName Then
                        row.Cells(1).Value = strValue
                        Exit For
                    End If
                Next
            End SyncLock
        End If
    End Sub

    Private Sub FUpdateProxyTotals(ByVal bTransparent As Boolean, ByVal bAnonymity As Boolean, ByVal bElite As Boolean, ByVal bDead As Boolean)
        If bTransparent Then SetProxyOpenerTotal(c_TransparentProxy, CStr(intTransparentProxy))
        If bAnonymity Then SetProxyOpenerTotal(c_AnonymityProxy, CStr(intAnonymityProxy))
        If bElite Then SetProxyOpenerTotal(c_EliteProxy, CStr(intEliteProxy))
        If bDead Then SetProxyOpenerTotal(c_DeadProxy, CStr(intDeadProxy))
    End Sub

    ''' <summary>
    ''' Status bar after a check: the mode text, the totals.
    ''' </summary>
    Private Sub FSetStatusText(ByVal b1 As Boolean, ByVal bModeText As Boolean, ByVal bTotals As Boolean, ByVal b4 As Boolean)
        If bModeText Then DoModeText()
        ' Counts 3, 5, 2 and 10 produce the four names, each followed by the colon constant and
        ' its count, joined by the space constant.
        If bTotals Then DoStatusText(c_TransparentProxy & SYS_STR_COLON & intTransparentProxy & SYS_STR_SPACE & c_AnonymityProxy & SYS_STR_COLON & intAnonymityProxy & SYS_STR_SPACE & c_EliteProxy & SYS_STR_COLON & intEliteProxy & SYS_STR_SPACE & c_DeadProxy & SYS_STR_COLON & intDeadProxy)
    End Sub

    ''' <summary>
    ''' Results columns and info rows: the toolstrip state, then each rating column shown only
    ''' when its flag is set.
    ''' </summary>
    Private Sub FUpdateListView(ByVal bAnonymity As Boolean, ByVal bCheckTime As Boolean, ByVal bSpeed As Boolean, ByVal bCountry As Boolean, ByVal bStatus As Boolean)
        ' Marshalled with Invoke, so the caller waits until the columns are updated.
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of Boolean, Boolean, Boolean, Boolean, Boolean)(AddressOf FUpdateListView), bAnonymity, bCheckTime, bSpeed, bCountry, bStatus)
            Exit Sub
        End If
        FUpdateToolStrip()
        ' Combining with And means these columns can only be hidden here, never shown again.
        ' colStatus alone is set directly and can reappear.
        tcSItems.Columns(c_Anonymity).Visible = tcSItems.Columns(c_Anonymity).Visible And bAnonymity
        tcSItems.Columns(c_CheckTime).Visible = tcSItems.Columns(c_CheckTime).Visible And bCheckTime
        tcSItems.Columns(c_Speed).Visible = tcSItems.Columns(c_Speed).Visible And bSpeed
        tcSItems.Columns(c_Country).Visible = tcSItems.Columns(c_Country).Visible And bCountry
        tcSItems.Columns("colStatus").Visible = bStatus
    End Sub

    ''' <summary>
    ''' Shows a checked proxy in the results grid (its row, added when missing) and keeps its
    ''' rating with the results for export.
    ''' </summary>
    Private Sub VAddListProxy(ByVal p As _ProxyOpener)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of _ProxyOpener)(AddressOf VAddListProxy), p)
            Exit Sub
        End If
        Dim oRow As DataGridViewRow = Nothing
        ' The row is found by a linear scan matching both IP and port text, so a re-checked proxy
        ' updates its existing row.
        For Each row As DataGridViewRow In tcSItems.Rows
            If CStr(row.Cells("colIpAddress").Value) = p.pIP AndAlso CStr(row.Cells("colPort").Value) = p.pPort Then
                oRow = row
                Exit For
            End If
        Next
        If oRow Is Nothing Then
            ' Rows.Add returns the new row's index, which is used to fetch the row itself.
            oRow = tcSItems.Rows(tcSItems.Rows.Add(p.pIP, p.pPort))
        End If
        oRow.Cells(c_Anonymity).Value = p.pAnonymity.ToString
        oRow.Cells("colStatus").Value = p.pCStatus.ToString
        oRow.Cells(c_CheckTime).Value = p.pResponseTime
        ' An Unknown speed leaves any earlier speed text in the cell, though the results entry
        ' below still stores Unknown.
        If p.pSpeed <> TYPE_PROXY_SPEED_RATING.Unknown Then
            oRow.Cells(c_Speed).Value = p.pSpeed.ToString
        End If
        SyncLock g_resultsLock
            Dim oServer As New ProxyServer
            oServer.IpAddress = p.pIP
            oServer.Port = p.pPort
            oServer.Anonymity = p.pAnonymity
            oServer.speed = p.pSpeed
            ' The indexer replaces any earlier entry for this address, such as an unrated one
            ' copied in after scraping.
            dctResults(p.pIP & SYS_STR_COLON & p.pPort) = oServer
        End SyncLock
    End Sub
#End Region

#Region " Load list "
    Private Sub AddProxyRow(ByVal p As PI)
        ' Calls from worker threads are marshalled with Invoke and wait for the row to be added.
        ' The two empty cells sit between the password and the status columns.
        If gridMain.InvokeRequired Then
            Me.Invoke(New Action(Of PI)(AddressOf AddProxyRow), p)
        Else
            gridMain.Rows.Add(p.IP, p.Port, p.User, p.Pass, String.Empty, String.Empty, p.Status.ToString)
        End If
    End Sub

    Private Sub txtProxyInput_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProxyInput.TextChanged
        ' Only line feeds are stripped, so text with CR-LF line ends keeps its carriage returns as
        ' separators.
        strProxyInput = txtProxyInput.Text.Replace(vbLf, String.Empty)
    End Sub

    Private Sub cboLoadOption_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLoadOption.SelectedIndexChanged
        ' The combo index is cast straight to LoadOption, so the order of its items must match the
        ' order of the enum.
        intLoadOption = CType(cboLoadOption.SelectedIndex, LoadOption)
    End Sub
#End Region

#Region " Controls "
    Private Sub OnOffControls(ByVal bFilePath As Boolean, ByVal bRemoveSource As Boolean, ByVal bHelp As Boolean, ByVal bLicense As Boolean)
        cmdCheckerFilePath.Enabled = bFilePath
        btnRemove_Source.Enabled = bRemoveSource
        cmdHelp.Enabled = bHelp
        cmdLicense.Enabled = bLicense
    End Sub

    ''' <summary>
    ''' Refreshing the license info reruns the whole startup setup.
    ''' </summary>
    Private Sub UpdateLicenseInfo()
        OnceStartupSetup()
    End Sub
#End Region

End Class
