Imports System.IO

Public Class CheckTests

    ''' <summary>
    ''' Loopback endpoints, one per rating the tests expect; at the DEAD port no working proxy
    ''' answers.
    ''' </summary>
    Private Const TRANSPARENT As String = "127.0.0.1:18441"
    Private Const ANONYMOUS As String = "127.0.0.1:18442"
    Private Const ELITE As String = "127.0.0.1:18443"
    Private Const DEAD As String = "127.0.0.1:18449"

    ''' <summary>
    ''' Runs one opener worker of Form1.Checker.vb over a single proxy on the test's thread and
    ''' hands back the checked entry.
    ''' </summary>
    Private Shared Function Rate(ByVal f As ProxyEasy.Form1, ByVal strProxy As String) As _ProxyOpener
        ' Clears the worker's list first so that worker 0 sees only this one proxy, then runs
        ' VOpenerWebUrl on the calling thread and reads the entry back by its ip:port key.
        Dim colList As Dictionary(Of String, _ProxyOpener) = GetPrivate(f, "colListProxy")
        colList.Clear()
        Dim oProxy As New _ProxyOpener
        oProxy.pIP = strProxy.Split(":"c)(0)
        oProxy.pPort = strProxy.Split(":"c)(1)
        colList.Add(strProxy, oProxy)
        SetPrivate(f, "bSocketChecksDone", True)
        CallPrivate(f, "VOpenerWebUrl", 0)
        Return colList(strProxy)
    End Function

    Private Shared Function PremiumForm() As ProxyEasy.Form1
        UseStandIns()
        Dim f As New ProxyEasy.Form1
        ' The same global settings object serves every test, so this account type stays set for
        ' later tests unless one changes it.
        g_oAppSettings.AccountType = TYPE_GENERAL_ACCOUNT.Account_Premium
        ' Stores on the form what FGetMyIP reports; the first test checks that it is 127.0.0.1.
        SetPrivate(f, "strMyIP", CallPrivate(f, "FGetMyIP"))
        Return f
    End Function

    <Fact>
    Public Sub RatingFollowsWhatTheJudgeSees()
        Dim f As ProxyEasy.Form1 = PremiumForm()
        Assert.Equal("127.0.0.1", GetPrivate(f, "strMyIP"))
        ' Each endpoint yields its own level; the same form is used for every Rate call, so its
        ' counters add up across them.
        Assert.Equal(TYPE_PROXY_ANONYMITY_LEVEL.Transparent, Rate(f, TRANSPARENT).pAnonymity)
        Assert.Equal(TYPE_PROXY_ANONYMITY_LEVEL.Anonymous, Rate(f, ANONYMOUS).pAnonymity)
        Dim oElite As _ProxyOpener = Rate(f, ELITE)
        Assert.Equal(TYPE_PROXY_ANONYMITY_LEVEL.Elite, oElite.pAnonymity)
        Assert.Equal(TYPE_PROXY_CHECK_STATUS.Complete, oElite.pCStatus)
        Assert.Equal(TYPE_PROXY_ANONYMITY_LEVEL.Dead, Rate(f, DEAD).pAnonymity)
        ' An answer that is not the judge's (a source page) cannot be rated.
        g_oAppSettings.ProxyJudgeUrl = "http://127.0.0.1:18420/list1.html"
        Assert.Equal(TYPE_PROXY_ANONYMITY_LEVEL.Unknown, Rate(f, ELITE).pAnonymity)
        ' Five calls ran but each counter is 1: the second ELITE call came back Unknown and did
        ' not raise intEliteProxy.
        Assert.Equal(1, GetPrivate(f, "intTransparentProxy"))
        Assert.Equal(1, GetPrivate(f, "intAnonymityProxy"))
        Assert.Equal(1, GetPrivate(f, "intEliteProxy"))
        Assert.Equal(1, GetPrivate(f, "intDeadProxy"))
        SyncLock g_resultsLock
            ' Rated proxies also land in dctResults under their ip:port key, read here under the
            ' lock.
            Assert.Equal(TYPE_PROXY_ANONYMITY_LEVEL.Anonymous, dctResults(ANONYMOUS).Anonymity)
        End SyncLock
        ' With nothing left to check, a worker ends.
        CType(GetPrivate(f, "colListProxy"), Dictionary(Of String, _ProxyOpener)).Clear()
        ' Runs on its own background thread, so if the worker does not end, Join times out after
        ' 10 seconds and the hung thread does not keep the process alive.
        Dim oWorker As New Threading.Thread(Sub() CallPrivate(f, "VOpenerWebUrl", 0))
        oWorker.IsBackground = True
        oWorker.Start()
        Assert.True(oWorker.Join(10000))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub SpeedClassFollowsTheResponseTime()
        Dim f As ProxyEasy.Form1 = PremiumForm()
        Dim oFast As _ProxyOpener = Rate(f, ELITE)
        ' Speed classes by response time: up to 1000 ms is Fast, 1001 to 5000 is Medium, above
        ' 5000 is Slow; delay=1500 and delay=6000 land in the last two.
        Assert.InRange(oFast.pResponseTime, 0, 1000)
        Assert.Equal(TYPE_PROXY_SPEED_RATING.Fast, oFast.pSpeed)
        g_oAppSettings.ProxyJudgeUrl = "http://127.0.0.1:18430/?delay=1500"
        Dim oMedium As _ProxyOpener = Rate(f, ELITE)
        Assert.InRange(oMedium.pResponseTime, 1001, 5000)
        Assert.Equal(TYPE_PROXY_SPEED_RATING.Medium, oMedium.pSpeed)
        g_oAppSettings.ProxyJudgeUrl = "http://127.0.0.1:18430/?delay=6000"
        Dim oSlow As _ProxyOpener = Rate(f, ELITE)
        Assert.True(oSlow.pResponseTime > 5000)
        Assert.Equal(TYPE_PROXY_SPEED_RATING.Slow, oSlow.pSpeed)
        ' Dead proxies get no speed class.
        Assert.Equal(TYPE_PROXY_SPEED_RATING.Unknown, Rate(f, DEAD).pSpeed)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub ScrapeModeChecksTheScrapedPairsWhenValidationIsOn()
        ' Begins from a form already started by ScrapeTests.StartedForm.
        Dim f As ProxyEasy.Form1 = ScrapeTests.StartedForm()
        g_oAppSettings.AccountType = TYPE_GENERAL_ACCOUNT.Account_Premium
        g_ValidateClientCheck = True
        ' MsgBoxAnswerer answers each box with OK and records its text; the whole scrape and check
        ' is given up to 90 seconds.
        Using oBox As New MsgBoxAnswerer(DialogResult.OK)
            f.cmdStart.PerformClick()
            Assert.True(WaitFor(Function() oBox.SeenText("Search Proxy complete!"), 90000))
        End Using
        ' The state is waited for separately, up to 5 seconds after the message has been seen.
        Assert.True(WaitFor(Function() g_ScraperCheckerState = TYPE_PROCESS_STATE.READY, 5000))
        SyncLock g_resultsLock
            Assert.Equal(TYPE_PROXY_ANONYMITY_LEVEL.Transparent, dctResults(TRANSPARENT).Anonymity)
            Assert.Equal(TYPE_PROXY_ANONYMITY_LEVEL.Anonymous, dctResults(ANONYMOUS).Anonymity)
            Assert.Equal(TYPE_PROXY_ANONYMITY_LEVEL.Elite, dctResults(ELITE).Anonymity)
            Assert.Equal(TYPE_PROXY_ANONYMITY_LEVEL.Dead, dctResults(DEAD).Anonymity)
        End SyncLock
        Assert.Equal(4, f.dgvProxyList.Rows.Count)
        ' Each rating reaches the pair's row of the scrape grid; anonymous shows as Elite on yellow.
        Dim oLevels As New Dictionary(Of String, String)
        For Each row As DataGridViewRow In CType(GetPrivate(f, "dgv_proxyPort"), DataGridView).Rows
            ' Keyed by the pair's text; the value joins the prt_c_ip cell's text and its back
            ' colour's name, for example "Elite/Yellow".
            oLevels(CStr(row.Cells("prt_c_ip_port").Value)) = row.Cells("prt_c_ip").Value & "/" & row.Cells("prt_c_ip").Style.BackColor.Name
        Next
        Assert.Equal("Transparent/LightBlue", oLevels(TRANSPARENT))
        Assert.Equal("Elite/Yellow", oLevels(ANONYMOUS))
        Assert.Equal("Elite/LawnGreen", oLevels(ELITE))
        Assert.Equal("Dead/Red", oLevels(DEAD))
        CloseDown(f)
    End Sub

    <Fact>
    Public Sub LoadModeChecksTheLoadedListAndIsRefusedForFreeAccounts()
        Dim f As ProxyEasy.Form1 = ScrapeTests.StartedForm()
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "pe-check-list.txt")
        ' One proxy a line with CRLF endings, and a line break after the last one too.
        File.WriteAllText(strFile, String.Join(vbCrLf, New String() {TRANSPARENT, ANONYMOUS, ELITE, DEAD}) & vbCrLf)
        f.txtCheckerFilePath.Text = strFile
        ' LoadProxy is called directly to fill the load list from the file.
        CallPrivate(f, "LoadProxy", strFile)
        f.tabMain.SelectedTab = f.tpgChecker

        ' Free (as started: no licence): refused with its message.
        Using oBox As New MsgBoxAnswerer(DialogResult.OK)
            f.cmdStart.PerformClick()
            Assert.True(WaitFor(Function() oBox.SeenText(SYS_STR_ERROR_OPT_IS_DISABLED), 5000))
        End Using
        ' A refused start leaves the state READY.
        Assert.Equal(TYPE_PROCESS_STATE.READY, g_ScraperCheckerState)

        g_oAppSettings.AccountType = TYPE_GENERAL_ACCOUNT.Account_Premium
        g_ValidateClientCheck = True
        Using oBox As New MsgBoxAnswerer(DialogResult.OK)
            f.cmdStart.PerformClick()
            ' Read straight after the click, so the click itself has set RUNNING_LOAD before the
            ' check runs to its end.
            Assert.Equal(TYPE_PROCESS_STATE.RUNNING_LOAD, g_ScraperCheckerState)
            Assert.True(WaitFor(Function() oBox.SeenText("Search Proxy complete!"), 60000))
        End Using
        Assert.True(WaitFor(Function() g_ScraperCheckerState = TYPE_PROCESS_STATE.READY, 5000))
        Dim oLevels As New Dictionary(Of String, String)
        For Each row As DataGridViewRow In f.dgvProxyList.Rows
            ' The key is ip:port, built from two columns; a dead proxy's speed cell gives an empty
            ' part, hence "Dead/".
            oLevels(row.Cells("colIpAddress").Value & ":" & row.Cells("colPort").Value) = row.Cells("colAnonymity").Value & "/" & row.Cells("colSpeed").Value
        Next
        Assert.Equal("Transparent/Fast", oLevels(TRANSPARENT))
        Assert.Equal("Anonymous/Fast", oLevels(ANONYMOUS))
        Assert.Equal("Elite/Fast", oLevels(ELITE))
        Assert.Equal("Dead/", oLevels(DEAD))
        Dim oTotals As New Dictionary(Of String, String)
        For Each row As DataGridViewRow In f.dgvSysParam.Rows
            ' Totals are read by the label text in the first column.
            oTotals(CStr(row.Cells(0).Value)) = CStr(row.Cells(1).Value)
        Next
        Assert.Equal("1", oTotals(c_TransparentProxy))
        Assert.Equal("1", oTotals(c_AnonymityProxy))
        Assert.Equal("1", oTotals(c_EliteProxy))
        Assert.Equal("1", oTotals(c_DeadProxy))
        CloseDown(f)
    End Sub

End Class
