Imports System.IO

Public Class SearchTests

    ''' <summary>
    ''' The edition is passed as a plain integer and set on the licence object, and the form is not
    ''' shown.
    ''' </summary>
    Private Shared Function NewMain(ByVal iEdition As Integer) As TorveVo.frmMain
        Dim f As New TorveVo.frmMain
        GetF(f, "m_oLicense").m_eLicenseMode = YelloCore.modGlobal.ELicenseMode.LMFull
        GetF(f, "m_oLicense").m_eAppEdition = iEdition
        Return f
    End Function

    ''' <summary>
    ''' Imports a keywords file through the dialog as the button does; returns the grid.
    ''' </summary>
    Private Shared Function Import(ByVal f As TorveVo.frmMain, ByVal szLines As String(), ByVal bAlpha As Boolean) As DataGridView
        Dim szFile As String = Path.GetTempFileName()
        File.WriteAllLines(szFile, szLines)
        Dim dlg As New TorveVo.frmAddkeywordsFile
        dlg.m_szKeywordsFilePath = szFile
        dlg.m_bAlphaFilter = bAlpha
        SetF(f, "m_oAddScrapeAreasByUserInput", dlg)
        Dim t As Timer = CloseDialogs()
        CallM(f, "tsmiScrapeNewScrapeArea_Click", Nothing, EventArgs.Empty)
        t.Stop()
        File.Delete(szFile)
        Return CType(GetF(f, "dgvScrapeAreas"), DataGridView)
    End Function

    <Fact>
    Public Sub KeywordsFileLinesGroupsAndAddresses()
        Using site As New StubSite
            Dim f As TorveVo.frmMain = NewMain(1)
            Dim g As DataGridView = Import(f, New String() {"# comment", "plumber,sydney,1,3", "cafe,melbourne,1,2", "baker,perth,2,4", "@cities=brisbane,adelaide", "florist,@cities,1,1", "bad line"}, False)
            Assert.Equal(5, g.Rows.Count)
            Assert.Equal("plumber & sydney", g.Rows(0).Cells(2).Value)
            Assert.Equal("florist & adelaide", g.Rows(4).Cells(2).Value)
            Dim al As ArrayList = GetF(f, "m_alExtractionList")
            Assert.Equal(5, al.Count)
            Assert.Equal(site.BaseUrl & "/search/listings?clue=plumber+sydney", al(0).m_szUrlBase)
            Assert.Equal("3", al(0).m_szPageEnd)
            f.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub AlphaFilterAndDemoCap()
        Dim f As TorveVo.frmMain = NewMain(1)
        ' With the alpha filter, one line becomes 36 rows, the first suffixed A and the last 10.
        Dim g As DataGridView = Import(f, New String() {"plumber,sydney,1,3"}, True)
        Assert.Equal(36, g.Rows.Count)
        Assert.Equal("plumber & sydney A", g.Rows(0).Cells(2).Value)
        Assert.Equal("plumber & sydney 10", g.Rows(35).Cells(2).Value)
        f.Dispose()
        ' The Demo edition stops at its cap of 5: the sixth line is refused and the import ends.
        f = NewMain(YelloCore.modGlobal.EAppEdition.Demo)
        g = Import(f, New String() {"a,b,1,1", "c,d,1,1", "e,f,1,1", "g,h,1,1", "i,j,1,1", "k,l,1,1", "m,n,1,1"}, False)
        Assert.Equal(5, g.Rows.Count)
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Add search: the dialog reads the first index page and it is cached; the row is not added
    ''' because PageURL's blank Replace (a hidden string) stops the click there.
    ''' </summary>
    <Fact>
    Public Sub AddSearchCachesFirstPageAndStopsAtPageUrl()
        Using site As New StubSite
            Dim f As TorveVo.frmMain = NewMain(1)
            Dim dlg As New TorveVo.frmAddSearch
            CType(GetF(dlg, "TextSearchUrl"), TextBox).Text = site.BaseUrl & "/search/listings?clue=plumber+sydney"
            CType(GetF(dlg, "TextPageEnd"), TextBox).Text = "3"
            SetF(f, "m_oFrmAddSearch", dlg)
            ' A timer clicks the dialog's OK once it is visible. Because CallM goes through
            ' reflection, the handler's ArgumentException arrives as the InnerException of the
            ' recorded exception. By then the dialog has counted 6 records and cached page 1 under
            ' the URL's cache name with _1.htm.
            Dim t As New Timer With {.Interval = 150}
            AddHandler t.Tick, Sub()
                                   If dlg.Visible Then CType(GetF(dlg, "cmdOK"), Button).PerformClick()
                               End Sub
            t.Start()
            Dim ex As Exception = Record.Exception(Sub() CallM(f, "ButtonAddSearch_Click", Nothing, EventArgs.Empty))
            t.Stop()
            Assert.IsType(Of ArgumentException)(ex.InnerException)
            Assert.Equal(6, dlg.m_iRecords)
            Dim szCache As String = Path.Combine(YelloCore.modGlobal.CacheFolder(), YelloCore.modGlobal.GetCacheNameFromUrl(dlg.m_szUrl) & "_1.htm")
            Assert.Contains("<!-- results -->", File.ReadAllText(szCache))
            Assert.Equal(0, CType(GetF(f, "GridMain"), DataGridView).Rows.Count)
            f.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub ClearEmptiesGridAndCacheAndSelectAllSelects()
        Dim f As TorveVo.frmMain = NewMain(1)
        Dim g As DataGridView = Import(f, New String() {"a,b,1,1", "c,d,1,1", "e,f,1,1"}, False)
        f.Show()
        Application.DoEvents()
        CallM(f, "SelectAllToolStripButton_Click", Nothing, EventArgs.Empty)
        Assert.Equal(3, g.SelectedRows.Count)
        ' A page is written to the cache first so the folder is not empty before Clear. The check
        ' afterwards then shows that Clear emptied it along with the grid.
        YelloCore.modGlobal.WriteIndexPageToCacheFolder("x", "1", "page")
        CallM(f, "ButtonClear_Click", Nothing, EventArgs.Empty)
        Assert.Equal(0, g.Rows.Count)
        Assert.Empty(Directory.GetFiles(YelloCore.modGlobal.CacheFolder()))
        f.Dispose()
    End Sub

End Class
