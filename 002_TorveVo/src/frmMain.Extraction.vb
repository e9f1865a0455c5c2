Imports System.IO
Imports System.Threading

''' <summary>
''' The run of the queued searches, the in-process page reads with the proxy option, the proxy
''' list and the website scrape's helpers.
''' </summary>
Partial Public Class frmMain

#Region "Run"

    ''' <summary>
    ''' Runs the queued searches one after another: each is read by ThreadProc_YP_Index_Pages on
    ''' its own worker thread, then marked complete; in the websites mode it runs the website
    ''' scrape instead. Back to idle when the queue is empty.
    ''' </summary>
    Private Sub CAStart()
        ReDim m_threadWorker(Math.Max(m_iMaxConcurrentWorker, 1) - 1)
        ' In the websites mode the run is the website scrape over the imported keyword sets.
        If Not m_bOptionExtractIndexPageOnly Then
            m_oScrapeQueue.Clear()
            _ThreadProcYPScrapeMain()
        End If
        Do
            Dim oExtraction As clsExtraction = m_oScrapeQueue.GetNext()
            If oExtraction Is Nothing Then Exit Do
            m_oExtraction = oExtraction
            m_oDb.m_iExtractionId = oExtraction.m_iId
            oExtraction.m_eState = EKeywordsScrapeState.SCRAPE_STATE_INPROGRESS
            DoSetSearchListRowValues()
            m_threadWorker(0) = New Thread(AddressOf ThreadProc_YP_Index_Pages)
            m_threadWorker(0).IsBackground = True
            m_threadWorker(0).Start()
            m_threadWorker(0).Join()
            oExtraction.m_eState = EKeywordsScrapeState.SCRAPE_STATE_COMPLETE
            m_oPeople.UpdateExtractionRow(oExtraction)
            DoSetSearchListRowValues()
        Loop
        m_oDb.Close()
        m_eAppState = EAppState.APP_STATE_IDLE
        m_oThread = Nothing
        DoStatusText(String.Empty)
        EnableDisableControlForExtract()
        UpdateFormTitleState()
    End Sub

    ''' <summary>
    ''' Reads one page in process with the proxy option in force. In list mode each read takes
    ''' its proxy from ReSyncProxyList and reports its outcome to UpdateProxyStatus, and a failed
    ''' read is tried again through the next proxy, once per proxy of the list.
    ''' </summary>
    Private Function GetInetFile(ByVal iIndex As Integer, ByVal szUrl As String, ByVal szMarker As String, ByRef szHTML As String, ByRef eStatus As HTTPINET_STATUS, ByVal bNoProxy As Boolean, ByVal bUseIEProxySettings As Boolean) As ErrorCode
        Dim oHTTP As New clsHTTP
        Dim szContentType As String = String.Empty
        Dim szReturnUrl As String = String.Empty
        Dim iRetries As Integer = m_dicProxyList.Count
        Do
            Do While m_eAppState = EAppState.PAUSED
                Thread.Sleep(500)
            Loop
            Dim szProxy As String = String.Empty
            Dim dtStarted As Date = Now
            If Not bNoProxy AndAlso Not bUseIEProxySettings Then
                If m_eProxyOption = EProxyOption.PROXY_SERVER_LIST Then
                    If ReSyncProxyList(iIndex) <> ErrorCode.SUCCESS Then
                        eStatus = HTTPINET_STATUS.UNKNOWN
                        Return ErrorCode.ERR_ALL_PROXIES_NO_AVAILABLE_WILL_KILL_IE
                    End If
                    szProxy = m_szProxyInUseAddress
                ElseIf m_eProxyOption = EProxyOption.PROXY_SERVER_SINGLE Then
                    szProxy = m_szProxyInUseAddress
                End If
            End If
            oHTTP.GetPage(szUrl, szHTML, eStatus, False, szContentType, System.Text.Encoding.UTF8, True, -1, False, szReturnUrl, szProxy)
            If szProxy = String.Empty OrElse m_eProxyOption <> EProxyOption.PROXY_SERVER_LIST Then Exit Do
            UpdateProxyStatus(iIndex, szProxy, dtStarted, eStatus)
            If eStatus = HTTPINET_STATUS.NORMAL Then Exit Do
            iRetries -= 1
            If iRetries <= 0 Then Exit Do
        Loop
        Return IIf(eStatus = HTTPINET_STATUS.HTTP_STATUS_OK, ErrorCode.SUCCESS, ErrorCode.ERR_APP_FUNCTION_GENERIC_ERROR)
    End Function

    Private Function GetWebPage(ByVal iIndex As Integer, ByVal szUrl As String, ByVal szMarker As String, ByRef szHTML As String, ByRef eStatus As HTTPINET_STATUS, ByVal bNoProxy As Boolean, ByVal bUseIEProxySettings As Boolean) As ErrorCode
        Return GetInetFile(iIndex, szUrl, szMarker, szHTML, eStatus, bNoProxy, bUseIEProxySettings)
    End Function

    Private Function ProcessWorkerItem(ByVal iIndex As Integer, ByVal szUrl As String, ByVal szMarker As String, ByRef szHTML As String, ByRef eStatus As HTTPINET_STATUS, ByVal bNoProxy As Boolean, ByVal bUseIEProxySettings As Boolean) As ErrorCode
        Return GetInetFile(iIndex, szUrl, szMarker, szHTML, eStatus, bNoProxy, bUseIEProxySettings)
    End Function

    ''' <summary>
    ''' Reports the counts of a search (a search-grid row or a keyword-set row) in the log.
    ''' </summary>
    Private Sub GenerateSummary(ByVal oRow As Object)
        Dim oValues As New List(Of String)
        If TypeOf oRow Is DataGridViewRow Then
            For Each oCell As DataGridViewCell In CType(oRow, DataGridViewRow).Cells
                oValues.Add(CType(oRow, DataGridViewRow).DataGridView.Columns(oCell.ColumnIndex).HeaderText & ": " & Convert.ToString(oCell.Value))
            Next
        ElseIf TypeOf oRow Is DataRow Then
            For Each oColumn As DataColumn In CType(oRow, DataRow).Table.Columns
                oValues.Add(oColumn.ColumnName & ": " & Convert.ToString(CType(oRow, DataRow)(oColumn)))
            Next
        End If
        DoDisplayMain(0, String.Join(", ", oValues.ToArray), Color.Black, True, True)
    End Sub

    ''' <summary>
    ''' Characters of a lead that the duplicate lookup must not see: none in this directory's
    ''' pages, so the lead is only trimmed.
    ''' </summary>
    Private Sub ProcessPageCharacterReplacement(ByVal oLead As clsLead)
        oLead.m_szName = oLead.m_szName.Trim
        oLead.m_szPhone = oLead.m_szPhone.Trim
    End Sub

    Private Sub ProcessPageCharacterReplacementUndo(ByVal oLead As clsLead)
    End Sub

#End Region

#Region "Proxy list"

    ''' <summary>
    ''' Loads the proxy list file ("host:port" lines, optionally followed by "|STATE|successes|
    ''' failures") into m_dicProxyList; the first proxy is the primary one. NoError when the file
    ''' holds at least one proxy.
    ''' </summary>
    Private Function CheckIfProxyListIsGood(ByVal szPath As String) As ErrorCode
        If szPath = String.Empty OrElse Not File.Exists(szPath) Then Return ErrorCode.ERR_APP_FUNCTION_GENERIC_ERROR
        Dim dicList As New Dictionary(Of String, clsProxyListItem)
        For Each szLine As String In File.ReadAllLines(szPath)
            Dim oItem As clsProxyListItem = ParseProxyLine(szLine)
            If oItem IsNot Nothing AndAlso Not dicList.ContainsKey(oItem.m_szProxy) Then dicList.Add(oItem.m_szProxy, oItem)
        Next
        If dicList.Count = 0 Then Return ErrorCode.ERR_APP_FUNCTION_GENERIC_ERROR
        SyncLock m_oSyncLockProxyList
            m_dicProxyList = dicList
            For Each szKey As String In dicList.Keys
                m_szPrimaryProxyAddress = szKey
                Exit For
            Next
        End SyncLock
        Return ErrorCode.NoError
    End Function

    Private Function ParseProxyLine(ByVal szLine As String) As clsProxyListItem
        Dim szParts As String() = szLine.Trim.Split("|"c)
        Dim szAddress As String() = szParts(0).Trim.Split(":"c)
        If szAddress.Length < 2 OrElse szAddress(0) = String.Empty OrElse Not IsNumeric(szAddress(1)) Then Return Nothing
        Dim oItem As New clsProxyListItem(szAddress(0) & ":" & szAddress(1))
        Try
            If szParts.Length >= 4 Then
                oItem.m_eProxyState = [Enum].Parse(GetType(EProxyStatus), szParts(1), True)
                oItem.m_iSuccessCount = CInt(szParts(2))
                oItem.m_iFailCount = CInt(szParts(3))
            End If
        Catch ex As Exception
        End Try
        Return oItem
    End Function

    ''' <summary>
    ''' Writes every proxy with its state and counts back to the list file.
    ''' </summary>
    Private Sub UpdateProxyListFileStatus()
        If m_szProxyListPath = String.Empty Then Return
        Try
            Dim oLines As New List(Of String)
            SyncLock m_oSyncLockProxyList
                For Each oItem As clsProxyListItem In m_dicProxyList.Values
                    oLines.Add(oItem.m_szProxy & "|" & oItem.m_eProxyState.ToString.ToUpper & "|" & oItem.m_iSuccessCount & "|" & oItem.m_iFailCount)
                Next
            End SyncLock
            File.WriteAllLines(m_szProxyListPath, oLines.ToArray)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds the proxies of szFile that the list does not hold yet.
    ''' </summary>
    Private Sub RefillProxyListFile(ByVal szFile As String, ByRef iAdded As Integer)
        iAdded = 0
        If Not File.Exists(szFile) Then Return
        SyncLock m_oSyncLockProxyList
            For Each szLine As String In File.ReadAllLines(szFile)
                Dim oItem As clsProxyListItem = ParseProxyLine(szLine)
                If oItem IsNot Nothing AndAlso Not m_dicProxyList.ContainsKey(oItem.m_szProxy) Then
                    oItem.Reset()
                    m_dicProxyList.Add(oItem.m_szProxy, oItem)
                    iAdded += 1
                End If
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' Shows the proxy list (m_dicProxyList) again: the grid rebuilt from it and the counts.
    ''' </summary>
    Private Sub ReloadConfigureProxyList()
        dgvProxy.Rows.Clear()
        DisplayProxyListOnDataGrid()
        ShowConfigureProxyStatus()
    End Sub

    Private Sub DisplayProxyListOnDataGrid()
        DisplayProxyListFile()
        SyncLock m_oSyncLockProxyList
            For Each oItem As clsProxyListItem In m_dicProxyList.Values
                For Each oRow As DataGridViewRow In dgvProxy.Rows
                    If Convert.ToString(oRow.Cells(_COLUMN_PROXY_IP_ADDRESS).Value) = oItem.m_szProxy Then
                        oRow.Cells(_COLUMN_PROXY_SUCCESS_COUNT).Value = oItem.m_iSuccessCount
                        oRow.Cells(_COLUMN_PROXY_FAIL_COUNT).Value = oItem.m_iFailCount
                        oRow.Cells(_COLUMN_PROXY_SUCCESS_RATE).Value = oItem.SuccessRate
                        oRow.Cells(_COLUMN_PROXY_PROXY_STATUS).Value = oItem.m_eProxyState.ToString.ToUpper
                        oRow.DefaultCellStyle.BackColor = IIf(oItem.m_eProxyState = EProxyStatus.OFFLINE, Color.PeachPuff, Color.White)
                    End If
                Next
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' The file, total, online and offline counts of the proxy tab.
    ''' </summary>
    Private Sub ShowConfigureProxyStatus()
        Dim iOnline As Integer = 0
        Dim iOffline As Integer = 0
        SyncLock m_oSyncLockProxyList
            For Each oItem As clsProxyListItem In m_dicProxyList.Values
                If oItem.m_eProxyState = EProxyStatus.ONLINE Then iOnline += 1
                If oItem.m_eProxyState = EProxyStatus.OFFLINE Then iOffline += 1
            Next
        End SyncLock
        txtProxyListFilePath.Text = m_szProxyListPath
        txtProxyTotal.Text = CStr(m_dicProxyList.Count)
        txtProxyOnline.Text = CStr(iOnline)
        txtProxyOffline.Text = CStr(iOffline)
    End Sub

    Private Sub UpdateProxyStatus(ByVal iWorkerId As Integer, ByVal szProxy As String, ByVal dtProxyDate As Date, ByVal eStatus As HTTPINET_STATUS)
        DisplayProxyListItem(iWorkerId, szProxy, dtProxyDate, eStatus)
    End Sub

    ''' <summary>
    ''' The proxy every later read of this session goes through (one proxy, or the list's primary).
    ''' </summary>
    Private Sub SetSessionProxy(ByVal szProxy As String)
        m_szProxyInUseAddress = szProxy
        slbProxy.Text = szProxy
    End Sub

    Private Function FindBestProxySuccessRate(ByVal alProxies As ArrayList) As Double
        Dim dbBest As Double = 0
        For Each oItem As clsProxyListItem In alProxies
            If oItem.SuccessRate > dbBest Then dbBest = oItem.SuccessRate
        Next
        Return dbBest
    End Function

    ''' <summary>
    ''' With every proxy out of use, waits until the list has a usable proxy again (reset or
    ''' refilled), then lets reads go on.
    ''' </summary>
    Private Sub StartProxyListMonitor()
        DoDisplayMain(0, "No proxy of the list is usable.", Color.Red, True, True)
        Do
            Thread.Sleep(5000)
            SyncLock m_oSyncLockProxyList
                For Each oItem As clsProxyListItem In m_dicProxyList.Values
                    If oItem.m_eProxyState <> EProxyStatus.PROXY_STATE_ROGUE Then
                        m_oStartProxyListMonitorThread = Nothing
                        Return
                    End If
                Next
            End SyncLock
        Loop
    End Sub

    Private Sub WarnUserOfProxyCountLow()
        If m_bProxyListLowProxyCountWarning Then
            MsgBox("Proxies: " & m_dicProxyList.Count, MsgBoxStyle.Exclamation, m_szAppProductName)
        Else
            DoDisplayMain(0, "Proxies: " & m_dicProxyList.Count, Color.Black, True, True)
        End If
    End Sub

#End Region

End Class
