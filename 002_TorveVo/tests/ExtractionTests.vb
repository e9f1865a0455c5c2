Imports System.IO
Imports System.Threading
Imports YelloCore.modGlobal

Public Class ExtractionTests

    ''' <summary>
    ''' Removes Data.mdb from the startup folder before the form is built, so no data file left by
    ''' an earlier test is there when the form starts; the form comes back shown, with the messages
    ''' queued by Show already handled.
    ''' </summary>
    Private Shared Function NewMain() As TorveVo.frmMain
        Dim szData As String = Path.Combine(Application.StartupPath, "Data.mdb")
        If File.Exists(szData) Then File.Delete(szData)
        Dim f As New TorveVo.frmMain
        ' The licence mode is set through reflection before Show, so everything Show sets off runs
        ' under LMFull.
        GetF(f, "m_oLicense").m_eLicenseMode = ELicenseMode.LMFull
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Pumps the window's messages until cond holds or nMs have passed; True when it holds.
    ''' </summary>
    Private Shared Function WaitFor(ByVal cond As Func(Of Boolean), ByVal nMs As Integer) As Boolean
        ' The deadline is fixed once and cond is checked before each pump, so a condition already
        ' true returns True at once. Polling every 50 ms can overrun nMs by about one sleep. With
        ' a condition that is never true, it serves as a delay that keeps the form's messages
        ' flowing.
        Dim dtEnd As Date = Now.AddMilliseconds(nMs)
        Do Until cond()
            If Now > dtEnd Then Return False
            Application.DoEvents()
            Thread.Sleep(50)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Queues searches as ButtonStart_Click does behind its blank-literal line, starts the run
    ''' thread (CAStart) and sets the buttons as that click does; returns the thread.
    ''' </summary>
    Friend Shared Function StartRun(ByVal f As TorveVo.frmMain, ByVal site As StubSite, ByVal ParamArray szClues() As String) As Thread
        ' The queue is held as Object, so Add is bound at run time. Ids run from 1 in clue order.
        ' For plumber+sydney the base is BaseUrl plus /search/listings?clue=plumber+sydney, the
        ' pages run 1 to 3, and the first URL to read comes from GetScrapeUrl with page 1.
        Dim oQueue As Object = GetF(f, "m_oScrapeQueue")
        Dim i As Integer = 0
        For Each szClue As String In szClues
            i += 1
            Dim o As New TorveVo.clsExtraction
            o.m_iId = i
            o.m_szName = szClue
            o.m_szUrlBase = site.BaseUrl & "/search/listings?clue=" & szClue
            o.m_szPageStart = "1"
            o.m_szPageEnd = "3"
            o.m_szUrlNext = TorveVo.YPDataEngine.s_oYPEngine.GetScrapeUrl(o.m_szUrlBase, o.m_szPageStart)
            o.m_eState = EKeywordsScrapeState.SCRAPE_STATE_QUEUED
            oQueue.Add(o)
        Next
        ' RUNNING is set before the thread starts, so CAStart never begins under an earlier state.
        SetF(f, "m_eAppState", EAppState.APP_STATE_RUNNING)
        ' CAStart is reached through CallM's reflection call on a background thread, which cannot
        ' keep the test process alive. The thread is stored in m_oThread, the field the pause test
        ' waits to see cleared.
        Dim th As New Thread(Sub() CallM(f, "CAStart"))
        th.IsBackground = True
        SetF(f, "m_oThread", th)
        th.Start()
        ' Nine flags are passed, with only the eighth True, because CallM picks the first method
        ' whose name and argument count match.
        CallM(f, "EnableToolbarButtons", False, False, False, False, False, False, False, True, False)
        Return th
    End Function

    ''' <summary>
    ''' Starts a run as StartRun does and returns when it is back to idle.
    ''' </summary>
    Friend Shared Sub Run(ByVal f As TorveVo.frmMain, ByVal site As StubSite, ByVal ParamArray szClues() As String)
        ' Waits at most 120 s and keeps pumping the form's messages while the thread works. On
        ' timeout it returns without failing, and the caller's asserts then see the unfinished
        ' run.
        Dim th As Thread = StartRun(f, site, szClues)
        Dim dtEnd As Date = Now.AddSeconds(120)
        Do While th.IsAlive AndAlso Now < dtEnd
            Application.DoEvents()
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>
    ''' Two clues should give twelve distinct rows. m_oExtraction is left on the last search, which
    ''' has 6 expected, 6 unique and 3 index pages visited, so the first search also gave six.
    ''' </summary>
    <Fact>
    Public Sub RunShowsEveryServedLeadOnceAndStopsAtLastPage()
        Using site As New StubSite
            Dim f As TorveVo.frmMain = NewMain()
            Run(f, site, "plumber+sydney", "cafe+melbourne")
            Dim g As DataGridView = GetF(f, "dgvDisplay")
            Assert.Equal(12, g.Rows.Count)
            ' Columns are found by header text, so the checks hold whatever order the grid gives
            ' them.
            Dim iName As Integer = g.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.HeaderText = "Name").Index
            Dim iPhone As Integer = g.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.HeaderText = "Phone").Index
            Dim names As New List(Of String)
            For Each r As DataGridViewRow In g.Rows
                names.Add(CStr(r.Cells(iName).Value))
            Next
            ' Twelve distinct names in twelve rows means no lead was added twice.
            Assert.Equal(12, names.Distinct().Count())
            Assert.Equal("03 9000 0012", CStr(g.Rows(names.IndexOf("Cafe Melbourne 12")).Cells(iPhone).Value))
            Assert.Equal(12, GetF(f, "m_iTotalRecords"))
            Assert.Equal(EAppState.APP_STATE_IDLE, GetF(f, "m_eAppState"))
            Dim o As TorveVo.clsExtraction = GetF(f, "m_oExtraction")
            Assert.Equal(6, o.m_iRecordsExpected)
            Assert.Equal(6, o.m_iRecordsExtractedUnique)
            Assert.Equal(3, o.m_iTotalIndexPageVisited)
            f.Dispose()
        End Using
    End Sub

    ''' <summary>
    ''' With the record cap at 3, the test expects four rows in all. The run ends on the no-result
    ''' search, whose next URL is replaced by SEARCH_NO_RESULT_FOUND and whose expected count stays
    ''' 0.
    ''' </summary>
    <Fact>
    Public Sub RecordCapAndNoResultPageEndASearch()
        Using site As New StubSite
            Dim f As TorveVo.frmMain = NewMain()
            SetF(f, "m_iOptionRecordsToExtractMax", 3)
            Run(f, site, "plumber+sydney", "nothing+here")
            Assert.Equal(4, CType(GetF(f, "dgvDisplay"), DataGridView).Rows.Count)
            Dim o As TorveVo.clsExtraction = GetF(f, "m_oExtraction")
            Assert.Equal("nothing+here", o.m_szName)
            Assert.Equal(SEARCH_NO_RESULT_FOUND, o.m_szUrlNext)
            Assert.Equal(0, o.m_iRecordsExpected)
            f.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub StartButtonPausesAndResumesARunAndStopEndsIt()
        Using site As New StubSite
            Dim f As TorveVo.frmMain = NewMain()
            Dim cmdStart As Button = GetF(f, "cmdStart")
            Dim g As DataGridView = GetF(f, "dgvDisplay")
            CType(GetF(f, "GridMain"), DataGridView).Rows.Add(1, "x", "search")
            ' Resuming a pause that has no run thread starts one, which reads the queued search
            ' and runs back to idle; Start can be clicked again.
            Dim szList As String = Path.GetTempFileName()
            File.WriteAllText(szList, "127.0.0.1:3128" & vbNewLine)
            SetF(f, "m_szProxyListPath", szList)
            Dim o As New TorveVo.clsExtraction With {.m_iId = 1, .m_szName = "nothing+here", .m_szUrlBase = site.BaseUrl & "/search/listings?clue=nothing+here", .m_szPageStart = "1", .m_szPageEnd = "1"}
            o.m_szUrlNext = TorveVo.YPDataEngine.s_oYPEngine.GetScrapeUrl(o.m_szUrlBase, "1")
            GetF(f, "m_oScrapeQueue").Add(o)
            ' PAUSED is set while m_oThread is still empty, and page end 1 keeps this run to a
            ' single page.
            SetF(f, "m_eAppState", EAppState.PAUSED)
            cmdStart.PerformClick()
            ' Done means both that the thread field is cleared and that the state is back at idle,
            ' waited for up to 20 s.
            Assert.True(WaitFor(Function() GetF(f, "m_oThread") Is Nothing AndAlso GetF(f, "m_eAppState") = EAppState.APP_STATE_IDLE, 20000))
            Assert.Equal(SEARCH_NO_RESULT_FOUND, o.m_szUrlNext)
            File.Delete(szList)

            Dim th As Thread = StartRun(f, site, "plumber+sydney", "cafe+melbourne")
            ' Clicking Start during a run pauses it: the state already reads PAUSED when the click
            ' returns.
            cmdStart.PerformClick()
            Assert.Equal(EAppState.PAUSED, GetF(f, "m_eAppState"))
            ' A one-second pump lets a page read already under way land before the row count is
            ' taken as the baseline.
            WaitFor(Function() False, 1000)
            Dim iRows As Integer = g.Rows.Count
            ' No page is read while paused.
            WaitFor(Function() False, 3000)
            Assert.Equal(iRows, g.Rows.Count)
            ' Fewer than twelve rows shows the pause came before both searches were read.
            Assert.True(iRows < 12)
            ' A second click resumes. The state is RUNNING at once, and new rows must appear
            ' within 20 s.
            cmdStart.PerformClick()
            Assert.Equal(EAppState.RUNNING, GetF(f, "m_eAppState"))
            Assert.True(WaitFor(Function() g.Rows.Count > iRows, 20000))
            ' Start pauses again, and Stop (answered Yes) ends the run.
            cmdStart.PerformClick()
            Assert.Equal(EAppState.PAUSED, GetF(f, "m_eAppState"))
            ' The Yes-answering timer starts before the click, because Stop's question blocks the
            ' click until it is answered.
            Dim t As Windows.Forms.Timer = CloseDialogs("Yes")
            CType(GetF(f, "tbrStop"), Button).PerformClick()
            t.Stop()
            Assert.Equal(EAppState.APP_STATE_IDLE, GetF(f, "m_eAppState"))
            ' The state is already idle when the click returns, but the thread may still be
            ' ending, hence the wait.
            Assert.True(WaitFor(Function() Not th.IsAlive, 20000))
            Assert.True(g.Rows.Count < 12)
            f.Dispose()
        End Using
    End Sub

    ''' <summary>
    ''' No run thread is used here: the state is set directly, so only the question and the reset
    ''' are exercised. No keeps the state and the single GridMain row; Yes gives idle and an empty
    ''' grid.
    ''' </summary>
    <Fact>
    Public Sub StopAsksAndResets()
        Dim f As TorveVo.frmMain = NewMain()
        Dim g As DataGridView = GetF(f, "GridMain")
        g.Rows.Add(1, "x", "search")
        SetF(f, "m_eAppState", EAppState.APP_STATE_RUNNING)
        Dim t As Windows.Forms.Timer = CloseDialogs("No")
        CallM(f, "tbrStop_Click", Nothing, EventArgs.Empty)
        Assert.Equal(EAppState.RUNNING, GetF(f, "m_eAppState"))
        Assert.Equal(1, g.Rows.Count)
        ' Each answer timer is stopped before the next is made, so only one answer is pending at a
        ' time.
        t.Stop()
        t = CloseDialogs("Yes")
        CallM(f, "tbrStop_Click", Nothing, EventArgs.Empty)
        t.Stop()
        Assert.Equal(EAppState.APP_STATE_IDLE, GetF(f, "m_eAppState"))
        Assert.Equal(0, g.Rows.Count)
        f.Dispose()
    End Sub

End Class
