Imports TorveVo

Public Class StartTests

    ''' <summary>
    ''' Controls.Find searches nested controls too, so Single shows that each named control exists
    ''' exactly once after Show. dgvMain and GridMain are expected to be the same object.
    ''' </summary>
    <Fact>
    Public Sub MainFormIsBuiltOnceWhenShown()
        Dim f As New TorveVo.frmMain
        GetF(f, "m_oLicense").m_eLicenseMode = YelloCore.modGlobal.ELicenseMode.LMFull
        f.Show()
        Application.DoEvents()
        Assert.Single(f.Controls.Find("tabTabs", True))
        Assert.Single(f.Controls.Find("ss0", True))
        Assert.Single(f.Controls.Find("stsMain", True))
        Assert.Single(f.Controls.Find("txtDisplay", True))
        Assert.Same(GetF(f, "dgvMain"), GetF(f, "GridMain"))
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Shown sets the title (product, version, licence state) and the Lite tools by edition.
    ''' The licence state is set by the test's own call, so the trial chooser is not shown.
    ''' </summary>
    <Theory>
    <InlineData(0, False)>
    <InlineData(1, True)>
    <InlineData(2, True)>
    Public Sub ShownSetsTitleAndEditionTools(ByVal iEdition As Integer, ByVal bToolsEnabled As Boolean)
        ' Edition 0 leaves the four tools disabled, and editions 1 and 2 enable them. The title
        ' must start with the product name and version and must name the licence mode.
        Dim f As New TorveVo.frmMain
        Dim oLicense As Object = GetF(f, "m_oLicense")
        oLicense.m_eLicenseMode = YelloCore.modGlobal.ELicenseMode.LMFull
        oLicense.m_eAppEdition = iEdition
        f.Show()
        Application.DoEvents()
        Application.DoEvents()
        Assert.StartsWith("TorveVo 1.0.0.0", f.Text)
        Assert.Contains("LMFull", f.Text)
        For Each szTool As String In New String() {"mnu_Tools_PP", "tls_Page_Policing", "Page_ORec", "tls_DNSCache"}
            Assert.Equal(bToolsEnabled, CType(GetF(f, szTool), ToolStripItem).Enabled)
        Next
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Closing asks first: No keeps the window; Yes closes it and, in list mode, writes the
    ''' proxies' status to the list file.
    ''' </summary>
    <Fact>
    Public Sub ClosingAsksAndSavesProxyStatus()
        ' Uses a one-proxy list file. After Yes, the file is expected to hold that proxy as
        ' UNKNOWN with both numbers 0.
        Dim szList As String = IO.Path.GetTempFileName()
        IO.File.WriteAllLines(szList, New String() {"1.2.3.4:80"})
        Dim f As New TorveVo.frmMain
        GetF(f, "m_oLicense").m_eLicenseMode = YelloCore.modGlobal.ELicenseMode.LMFull
        SetF(f, "m_eProxyOption", YelloCore.modGlobal.EProxyOption.UseProxyList)
        SetF(f, "m_szProxyListPath", szList)
        f.Show()
        Application.DoEvents()
        ' The answer timer is made before Close, because Close waits on the question.
        Dim t As Timer = CloseDialogs("No")
        f.Close()
        t.Stop()
        Assert.True(f.Visible)
        t = CloseDialogs("Yes")
        f.Close()
        t.Stop()
        ' Either disposed or hidden is accepted as closed.
        Assert.True(f.IsDisposed OrElse Not f.Visible)
        Assert.Equal("1.2.3.4:80|UNKNOWN|0|0", IO.File.ReadAllText(szList).Trim)
        IO.File.Delete(szList)
    End Sub

    <Fact>
    Public Sub OptionsFileRoundTrip()
        Dim f As New TorveVo.frmMain
        SetF(f, "m_iOptionRecordsToExtractMax", 42)
        SetF(f, "m_szOptionExportFolder", "/tmp/tv-export")
        SetF(f, "m_eProxyOption", YelloCore.modGlobal.EProxyOption.UseProxyList)
        CallM(f, "WriteOptionsFile")
        Dim g As New TorveVo.frmMain
        CallM(g, "ReadOptionsFile")
        Assert.Equal(42, GetF(g, "m_iOptionRecordsToExtractMax"))
        Assert.Equal("/tmp/tv-export", GetF(g, "m_szOptionExportFolder"))
        Assert.Equal(YelloCore.modGlobal.EProxyOption.UseProxyList, GetF(g, "m_eProxyOption"))
        IO.File.Delete(IO.Path.Combine(Application.StartupPath, "Options.ini"))
        f.Dispose()
        g.Dispose()
    End Sub

End Class
