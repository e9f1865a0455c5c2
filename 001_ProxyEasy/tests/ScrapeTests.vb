''' <summary>
''' Exercises the scraping side of the main window against pages served on the local machine.
''' StartedForm, which the other test classes share, shows Form1 and waits for the status bar to
''' report SYS_STR_SUCCESS_DETECTED_F2; Cells reads one grid column as strings. Tests run Start
''' until g_ScraperCheckerState returns to READY, stop and continue a run, reset it, and call
''' private members directly through CallPrivate and GetPrivate. Results are read from
''' dgv_proxyPort, dgvProxyPage, dgv_proxyInfo and dctResults, the last under g_resultsLock.
''' </summary>
Public Class ScrapeTests

    Private Shared Function Cells(ByVal grid As DataGridView, ByVal nColumn As Integer) As List(Of String)
        Dim oValues As New List(Of String)
        For Each row As DataGridViewRow In grid.Rows
            oValues.Add(CStr(row.Cells(nColumn).Value))
        Next
        Return oValues
    End Function

    Friend Shared Function StartedForm() As ProxyEasy.Form1
        UseStandIns()
        Dim f As New ProxyEasy.Form1
        f.Show()
        ' Start-up has finished once the first status item shows this text; tests act on the form
        ' only after that, waiting up to 15 s.
        Assert.True(WaitFor(Function() f.stsMain.Items(0).Text = SYS_STR_SUCCESS_DETECTED_F2, 15000))
        Return f
    End Function

    <Fact>
    Public Sub StartScrapesTheServedSourcePagesAndResetClearsThem()
        Dim f As ProxyEasy.Form1 = StartedForm()
        Dim dgvPorts As DataGridView = GetPrivate(f, "dgv_proxyPort")
        Dim dgvInfo As DataGridView = GetPrivate(f, "dgv_proxyInfo")
        ' Two source pages are listed before Start.
        Assert.Equal(2, f.dgvProxyPage.Rows.Count)

        f.cmdStart.PerformClick()
        Assert.Equal(SYS_STR_STOP, f.cmdStart.Text)
        ' The click returns at once with the button reading Stop; the run goes on elsewhere, so
        ' READY is polled for up to 60 s.
        Assert.True(WaitFor(Function() g_ScraperCheckerState = TYPE_PROCESS_STATE.READY, 60000))
        ' Processes pending window messages so updates posted to the grids are applied before the
        ' grids are read.
        Application.DoEvents()
        ' list2.text has CRLF line breaks: its lines stay apart.
        Dim oPairs As List(Of String) = Cells(dgvPorts, 0)
        oPairs.Sort()
        ' Four pairs in all: each page reports 2 (column 4), and dgv_proxyInfo's first row counts
        ' 4.
        Assert.Equal(New String() {"127.0.0.1:18441", "127.0.0.1:18442", "127.0.0.1:18443", "127.0.0.1:18449"}, oPairs.ToArray)
        Assert.Equal(New String() {"Processed", "Processed"}, Cells(f.dgvProxyPage, 3).ToArray)
        Assert.Equal(New String() {"2", "2"}, Cells(f.dgvProxyPage, 4).ToArray)
        Assert.Equal("4", CStr(dgvInfo.Rows(0).Cells(1).Value))
        Assert.Equal(SYS_STR_START, f.cmdStart.Text)
        SyncLock g_resultsLock
            Assert.Equal(4, dctResults.Count)
            Assert.Equal("18443", dctResults("127.0.0.1:18443").Port)
        End SyncLock

        ' Reset asks first; Yes lets it clear the ports, the count, the page states and
        ' dctResults.
        Using oBox As New MsgBoxAnswerer(DialogResult.Yes)
            f.cmdReset.PerformClick()
        End Using
        Assert.Equal(0, dgvPorts.Rows.Count)
        Assert.Equal("0", CStr(dgvInfo.Rows(0).Cells(1).Value))
        Assert.Equal(New String() {"Unprocessed", "Unprocessed"}, Cells(f.dgvProxyPage, 3).ToArray)
        Assert.Equal(0, dctResults.Count)

        ' A new Start works again.
        f.cmdStart.PerformClick()
        Assert.True(WaitFor(Function() g_ScraperCheckerState = TYPE_PROCESS_STATE.READY AndAlso dgvPorts.Rows.Count = 4, 60000))
        CloseDown(f)
    End Sub

    <Fact>
    Public Sub StopPausesTheWorkersAndContinueFinishesTheRun()
        Dim f As ProxyEasy.Form1 = StartedForm()
        Dim dgvPorts As DataGridView = GetPrivate(f, "dgv_proxyPort")
        f.cmdStart.PerformClick()
        ' Once the first page's two pairs are in, the second click stops the run and the button
        ' offers Continue.
        Assert.True(WaitFor(Function() dgvPorts.Rows.Count = 2, 20000))
        f.cmdStart.PerformClick()
        Assert.Equal(TYPE_PROCESS_STATE.STOPPED, g_ScraperCheckerState)
        Assert.Equal(SYS_STR_CONTINUE, f.cmdStart.Text)
        ' While stopped the second page is not read.
        WaitFor(Function() False, 6000)
        Assert.Equal(2, dgvPorts.Rows.Count)
        f.cmdStart.PerformClick()
        Assert.Equal(SYS_STR_STOP, f.cmdStart.Text)
        Assert.True(WaitFor(Function() g_ScraperCheckerState = TYPE_PROCESS_STATE.READY, 60000))
        Assert.Equal(4, dgvPorts.Rows.Count)
        CloseDown(f)
    End Sub

    <Fact>
    Public Sub AWorkerWaitsWhileAnotherThreadReadsAPageOfTheSameHost()
        Dim f As ProxyEasy.Form1 = StartedForm()
        Dim dctQueue As Dictionary(Of String, SourcePage) = GetPrivate(f, "alDic_proxys")
        Dim oLock As Object = GetPrivate(f, "oSyncLock_getProxyCount")
        Dim oBusy As New SourcePage
        oBusy.proxy_key = "127.0.0.1"
        oBusy.proc_status = ProcessStatus.Processing
        Dim strUrl As String = "http://127.0.0.1:18420/list1.html"
        Dim oNext As New SourcePage
        oNext.thread_No = strUrl
        oNext.proxy = strUrl
        oNext.proxy_key = "127.0.0.1"
        dctQueue.Add("busy", oBusy)
        dctQueue.Add(strUrl, oNext)
        Dim oWorker As New Threading.Thread(Sub() CallPrivate(f, "t_checkAnon_Worker", 0))
        oWorker.IsBackground = True
        oWorker.Start()
        WaitFor(Function() False, 4000)
        ' The waiting worker leaves the lock free, and leaves the other thread's entry alone.
        Assert.True(WaitFor(Function() Threading.Monitor.TryEnter(oLock), 5000))
        Assert.Equal(ProcessStatus.Processing, oBusy.proc_status)
        Assert.Equal(ProcessStatus.Unprocessed, oNext.proc_status)
        ' The busy entry is removed while the test holds the lock. The worker then reads the page
        ' and moves only its URL to alDic_proxys_processed.
        dctQueue.Remove("busy")
        Threading.Monitor.Exit(oLock)
        Assert.True(WaitFor(Function() Not oWorker.IsAlive, 30000))
        Assert.Equal(New String() {strUrl}, New List(Of String)(CType(GetPrivate(f, "alDic_proxys_processed"), Dictionary(Of String, SourcePage)).Keys).ToArray)
        CloseDown(f)
    End Sub

    <Fact>
    Public Sub OptionsSourceListFillsTheSourceRows()
        Dim f As ProxyEasy.Form1 = StartedForm()
        WhenDialogOpens(Of frmOptions)(Sub(o)
                                           o.txtProxySourceUrls.Text = "127.0.0.1:18420/list1.html, http://127.0.0.1:18420/list2.text" & vbCrLf & "http://127.0.0.1:18420/list1.html"
                                           o.cmdOkay.PerformClick()
                                       End Sub)
        f.cmdOptions.PerformClick()
        Assert.Equal(New String() {"http://127.0.0.1:18420/list1.html", "http://127.0.0.1:18420/list2.text"}, Cells(f.dgvProxyPage, 1).ToArray)
        CloseDown(f)
    End Sub

    <Fact>
    Public Sub ExtractionTakesIpPortFollowedByANumberOnceEach()
        UseStandIns()
        Dim f As New ProxyEasy.Form1
        Dim oSource As New SourcePage
        oSource.thread_No = "x"
        oSource.proxy = "x"
        CallPrivate(f, "thisList_proxylist_SetData", oSource, _
                    "1.2.3.4:80 80 US" & vbLf & _
                    "5.6.7.8:3128" & vbTab & "3128" & vbLf & _
                    "1.2.3.4:80 80 again" & vbLf & _
                    "9.9.9.9:8080" & vbLf & _
                    "text 10.0.0.1:81 81" & vbLf & _
                    "11.0.0.1:8080:3128 checked 2025" & vbLf & _
                    "12.0.0.1:3128 US")
        Dim oKeys As New List(Of String)(CType(GetPrivate(f, "alDic_proxyPort"), Dictionary(Of String, ProxyPortPair)).Keys)
        oKeys.Sort()
        ' Separated by space, tab or colon; the repeated line adds nothing; a pair at the end of a
        ' line (no port column after it) is skipped; a pair followed by a word takes its own port.
        Assert.Equal(New String() {"1.2.3.4:80:80", "10.0.0.1:81:81", "11.0.0.1:8080:3128", "12.0.0.1:3128:3128", "5.6.7.8:3128:3128"}, oKeys.ToArray)
        ' Five distinct pairs are counted on the source page; the repeated line is not counted
        ' twice.
        Assert.Equal(5, oSource.count_port_connected)
        f.Dispose()
    End Sub

End Class
