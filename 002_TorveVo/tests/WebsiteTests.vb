Imports System.IO
Imports System.Threading
Imports YelloCore.modGlobal

Public Class WebsiteTests

    ''' <summary>
    ''' A website run over one keyword set (its two index pages name sites a, b, c and one address
    ''' that does not answer): each site is saved with what its pages hold, the dead one as failed,
    ''' site c after five pages, and the data file keeps the records.
    ''' </summary>
    <Fact>
    Public Sub WebsiteRunSavesContactDataAndStopsAtFivePages()
        Using site As New StubSite
            Dim szData As String = Path.Combine(Application.StartupPath, "Data.mdb")
            If File.Exists(szData) Then File.Delete(szData)
            Dim f As New TorveVo.frmMain
            GetF(f, "m_oLicense").m_eLicenseMode = ELicenseMode.LMFull
            GetF(f, "m_oLicense").m_eAppEdition = EAppEdition.EAppEdition_Pro
            f.Show()
            Application.DoEvents()
            Dim szFile As String = Path.GetTempFileName()
            File.WriteAllLines(szFile, New String() {"plumber,sydney,1,2"})
            Dim dlg As New TorveVo.frmAddkeywordsFile
            dlg.m_szKeywordsFilePath = szFile
            SetF(f, "m_oAddScrapeAreasByUserInput", dlg)
            Dim t As Windows.Forms.Timer = CloseDialogs()
            CallM(f, "tsmiScrapeNewScrapeArea_Click", Nothing, EventArgs.Empty)
            SetF(f, "m_bOptionExtractIndexPageOnly", False)
            SetF(f, "m_bOptionWebsiteGenericExtract", True)
            SetF(f, "m_eAppState", EAppState.APP_STATE_RUNNING)
            Dim th As New Thread(Sub() CallM(f, "CAStart"))
            th.IsBackground = True
            th.Start()
            Dim dtEnd As Date = Now.AddSeconds(150)
            Do While th.IsAlive AndAlso Now < dtEnd
                Application.DoEvents()
                Thread.Sleep(50)
            Loop
            t.Stop()
            Assert.False(th.IsAlive)
            Dim ds As New DataSet
            ds.ReadXml(szData)
            Dim w As DataTable = ds.Tables("Websites")
            Assert.Equal(4, w.Rows.Count)
            Dim a As DataRow = w.Select("URL = '" & site.BaseUrl & "/sites/a/index.html'")(0)
            Assert.Equal(site.BaseUrl & "/sites/a/contact.html", a("ContactPage"))
            Assert.Equal("info@ace.example", a("ContactEmail"))
            Assert.Equal("plumbing, pipes", a("HomePageKeywords"))
            Assert.Equal("Done", a("State"))
            Dim b As DataRow = w.Select("URL = '" & site.BaseUrl & "/sites/b/index.html'")(0)
            Assert.Equal("hello@bean.example", b("ContactEmail"))
            Assert.Equal(site.BaseUrl & "/sites/b/contact.html", b("ContactPage"))
            Dim c As DataRow = w.Select("URL = '" & site.BaseUrl & "/sites/c/index.html'")(0)
            Assert.Equal("5", CStr(c("PagesCrawled")))
            Assert.Equal("Failed", w.Select("URL = 'http://127.0.0.1:1/'")(0)("State"))
            Assert.Equal(EKeywordsScrapeState.Completed, GetF(f, "m_alExtractionList")(0).m_eState)
            File.Delete(szFile)
            f.Dispose()
        End Using
    End Sub

    ''' <summary>
    ''' The free runner caches each scrape area's first index page: a page without a marker (no
    ''' results) and a page that is not there are given up, and the next area is still read.
    ''' </summary>
    <Fact>
    Public Sub FreeRunnerGivesUpPagesThatNeverMatchAndReadsTheNextArea()
        Using site As New StubSite
            Dim f As New TorveVo.frmMain
            GetF(f, "m_oLicense").m_eLicenseMode = ELicenseMode.LMFull
            f.Show()
            Dim al As New ArrayList
            For Each szQuery As String In New String() {"clue=nothing+here&page=1", "clue=not+served", "clue=plumber+sydney"}
                al.Add(New TorveVo.clsExtraction With {.m_szUrlNext = site.BaseUrl & "/search/listings?" & szQuery, .m_szPageStart = "1"})
            Next
            Dim szCached As String = CacheFolder() & GetCacheNameFromUrl(al(2).m_szUrlNext) & "_1.htm"
            If File.Exists(szCached) Then File.Delete(szCached)
            Dim th As New Thread(Sub() f._ThreadProcYPFreeRunner(al))
            th.IsBackground = True
            th.Start()
            Dim dtEnd As Date = Now.AddSeconds(30)
            Do While th.IsAlive AndAlso Now < dtEnd
                Application.DoEvents()
                Thread.Sleep(50)
            Loop
            Assert.False(th.IsAlive)
            Assert.True(File.Exists(szCached))
            f.Dispose()
        End Using
    End Sub

End Class
