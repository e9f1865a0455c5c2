Imports System.IO
Imports System.Threading
Imports YelloCore.modGlobal

Public Class ProxyTests

    ''' <summary>
    ''' Data.mdb is removed first, as in ExtractionTests. The proxy option and the list path are in
    ''' place before Show.
    ''' </summary>
    Private Shared Function NewMain(ByVal szListFile As String) As TorveVo.frmMain
        Dim szData As String = Path.Combine(Application.StartupPath, "Data.mdb")
        If File.Exists(szData) Then File.Delete(szData)
        Dim f As New TorveVo.frmMain
        GetF(f, "m_oLicense").m_eLicenseMode = ELicenseMode.LMFull
        SetF(f, "m_eProxyOption", EProxyOption.UseProxyList)
        SetF(f, "m_szProxyListPath", szListFile)
        f.Show()
        Application.DoEvents()
        ' Shown loads the list file and shows the proxy tab.
        Return f
    End Function

    ''' <summary>
    ''' Looks a proxy up by its exact address text. The Dictionary indexer throws
    ''' KeyNotFoundException for an address that is not in the list.
    ''' </summary>
    Private Shared Function Item(ByVal f As TorveVo.frmMain, ByVal szProxy As String) As TorveVo.clsProxyListItem
        Return CType(GetF(f, "m_dicProxyList"), Dictionary(Of String, TorveVo.clsProxyListItem))(szProxy)
    End Function

    <Fact>
    Public Sub ReSyncChoosesPrimaryThenRotatesAndSkipsOffline()
        Dim szList As String = Path.GetTempFileName()
        File.WriteAllLines(szList, New String() {"1.2.3.4:80", "11.2.3.4:8080", "5.6.7.8:3128"})
        Dim f As TorveVo.frmMain = NewMain(szList)
        ' 11.2.3.4:8080 holds 1.2.3.4:80 as text: each proxy still gets its own row.
        Assert.Equal(3, CType(GetF(f, "dgvProxy"), DataGridView).Rows.Count)
        Assert.Equal("1.2.3.4:80", CType(GetF(f, "dgvProxy"), DataGridView).Rows(0).Cells(0).Value)
        Dim szChosen As New List(Of String)
        For i As Integer = 1 To 4
            Assert.Equal(ErrorCode.SUCCESS, CallM(f, "ReSyncProxyList", 0))
            szChosen.Add(GetF(f, "m_szProxyInUseAddress"))
        Next
        Assert.Equal(New String() {"1.2.3.4:80", "11.2.3.4:8080", "5.6.7.8:3128", "1.2.3.4:80"}, szChosen.ToArray)
        Item(f, "11.2.3.4:8080").m_eProxyState = EProxyStatus.OFFLINE
        CallM(f, "ReSyncProxyList", 0)
        Assert.Equal("5.6.7.8:3128", GetF(f, "m_szProxyInUseAddress"))
        ' With every proxy ROGUE none can be chosen, and the call returns
        ' ERR_ALL_PROXIES_NO_AVAILABLE_WILL_KILL_IE instead of SUCCESS.
        For Each o As TorveVo.clsProxyListItem In CType(GetF(f, "m_dicProxyList"), Dictionary(Of String, TorveVo.clsProxyListItem)).Values
            o.m_eProxyState = EProxyStatus.PROXY_STATE_ROGUE
        Next
        Assert.Equal(ErrorCode.ERR_ALL_PROXIES_NO_AVAILABLE_WILL_KILL_IE, CallM(f, "ReSyncProxyList", 0))
        f.Dispose()
        File.Delete(szList)
    End Sub

    <Fact>
    Public Sub ProxyItemStatesFollowReadOutcomes()
        Dim szList As String = Path.GetTempFileName()
        File.WriteAllLines(szList, New String() {"1.2.3.4:80", "5.6.7.8:3128", "9.9.9.9:81"})
        Dim f As TorveVo.frmMain = NewMain(szList)
        Dim g As DataGridView = GetF(f, "dgvProxy")
        ' No proxy online yet: the overall rate is 0%, not 0/0.
        CallM(f, "DisplayProxyListItem", 0, "9.9.9.9:81", Now, HTTPINET_STATUS.UNKNOWN)
        Assert.Equal("0%", CType(GetF(f, "txtProxyOverallSuccess"), TextBox).Text)
        For i As Integer = 1 To 4
            CallM(f, "DisplayProxyListItem", 0, "1.2.3.4:80", Now, HTTPINET_STATUS.UNKNOWN)
        Next
        Assert.Equal(EProxyStatus.CONNECTING, Item(f, "1.2.3.4:80").m_eProxyState)
        CallM(f, "DisplayProxyListItem", 0, "1.2.3.4:80", Now, HTTPINET_STATUS.UNKNOWN)
        Assert.Equal(EProxyStatus.OFFLINE, Item(f, "1.2.3.4:80").m_eProxyState)
        Assert.Equal(EProxyStatus.OFFLINE.ToString.ToUpper, g.Rows(0).Cells("col_ProxyList_CurrentStatus").Value)
        CallM(f, "DisplayProxyListItem", 1, "5.6.7.8:3128", Now, HTTPINET_STATUS.HTTP_STATUS_OK)
        CallM(f, "DisplayProxyListItem", 1, "5.6.7.8:3128", Now, HTTPINET_STATUS.HTTP_STATUS_OK)
        CallM(f, "DisplayProxyListItem", 1, "5.6.7.8:3128", Now, HTTPINET_STATUS.HTTP_STATUS_REQUEST_TIMEOUT)
        Assert.Equal(EProxyStatus.ONLINE, Item(f, "5.6.7.8:3128").m_eProxyState)
        Assert.Equal(EProxyStatus.ONLINE.ToString.ToUpper, g.Rows(1).Cells("col_ProxyList_CurrentStatus").Value)
        Assert.Equal("66.7%", CType(GetF(f, "txtProxyOverallSuccess"), TextBox).Text)
        ' A single access-denied outcome takes even an ONLINE proxy OFFLINE at once, and its fail
        ' count is then expected to read 5.
        CallM(f, "DisplayProxyListItem", 1, "5.6.7.8:3128", Now, HTTPINET_STATUS.HTTPINET_STATUS_FAILED_DUE_TO_ACCESS_DENIED)
        Assert.Equal(EProxyStatus.OFFLINE, Item(f, "5.6.7.8:3128").m_eProxyState)
        Assert.Equal(5, Item(f, "5.6.7.8:3128").m_iFailCount)
        f.Dispose()
        File.Delete(szList)
    End Sub

    <Fact>
    Public Sub TabCommandsResetThresholdAndKeepTen()
        Dim szList As String = Path.GetTempFileName()
        File.WriteAllLines(szList, New String() {"1.2.3.4:80", "5.6.7.8:3128"})
        Dim f As TorveVo.frmMain = NewMain(szList)
        CallM(f, "DisplayProxyListItem", 0, "1.2.3.4:80", Now, HTTPINET_STATUS.HTTP_STATUS_OK)
        ' Set-failed keeps at least ten non-failed proxies: with two it is refused.
        Dim g As DataGridView = GetF(f, "dgr_ProxyList")
        g.Rows(0).Selected = True
        ' This timer runs across both menu commands, so any question either one raises is answered
        ' Yes.
        Dim t As Windows.Forms.Timer = CloseDialogs("Yes")
        CallM(f, "mnu_ProxyList_SetProxyFailed_Click", Nothing, EventArgs.Empty)
        Assert.Equal(EProxyStatus.ONLINE, Item(f, "1.2.3.4:80").m_eProxyState)
        ' Reset: every proxy back to new, the counts cleared, the file rewritten.
        CallM(f, "mnu_ProxyList_ResetState_Click", Nothing, EventArgs.Empty)
        t.Stop()
        Assert.Equal(EProxyStatus.Unknown, Item(f, "1.2.3.4:80").m_eProxyState)
        Assert.Equal(0, Item(f, "1.2.3.4:80").m_iSuccessCount)
        ' The rewritten list holds each proxy as its address, its state and two numbers, joined by
        ' |.
        Assert.Contains("1.2.3.4:80|UNKNOWN|0|0", File.ReadAllText(szList))
        ' The offline threshold is taken from its box and written to the options file.
        Dim c As ComboBox = GetF(f, "nud_ProxyCheckerCONFIG_PROXIES_OFFLINED_FOR_SR_BELOW")
        ' The value is typed into the combo's text, and the combo is passed as sender to the
        ' update handler.
        c.Text = "7"
        CallM(f, "btn_ProxyCheckerCONFIG_UPDATE_Click", c, EventArgs.Empty)
        Assert.Equal(7, GetF(f, "m_iProxyOfflineForSuccessRateBelow"))
        f.Dispose()
        File.Delete(szList)
        ' Options.ini is deleted because the update writes to it.
        File.Delete(Path.Combine(Application.StartupPath, "Options.ini"))
    End Sub

    ''' <summary>
    ''' Uses three tinyproxy instances plus a port with no listener. Runs are repeated, up to ten,
    ''' until the dead proxy has been taken OFFLINE.
    ''' </summary>
    <Fact>
    Public Sub RunThroughTinyproxiesRotatesAndTakesTheDeadOneOffline()
        Using site As New StubSite, p As New Tinyproxies(3)
            Dim szList As String = Path.GetTempFileName()
            File.WriteAllLines(szList, New String() {p.Addresses(0)})
            Dim szRefill As String = Path.GetTempFileName()
            ' The refill file repeats the one address already listed, so three of its four lines
            ' are new.
            File.WriteAllLines(szRefill, New String() {p.Addresses(0), p.Addresses(1), "127.0.0.1:" & p.DeadPort, p.Addresses(2)})
            Dim f As TorveVo.frmMain = NewMain(szList)
            Dim iAdded As Integer
            ' The method is invoked directly with a kept argument array. Invoke writes a ByRef
            ' argument back into the array, not into iAdded, and CallM's ParamArray would build a
            ' fresh array the test could not read.
            Dim oArgs As Object() = {szRefill, iAdded}
            f.GetType().GetMethod("RefillProxyListFile", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, oArgs)
            Assert.Equal(3, oArgs(1))
            CallM(f, "ReloadConfigureProxyList")
            ' After the reload the grid lists four proxies: the first one plus the three added.
            Assert.Equal(4, CType(GetF(f, "dgvProxy"), DataGridView).Rows.Count)
            Dim szDead As String = "127.0.0.1:" & p.DeadPort
            ' Which proxy serves each read follows the rotation, so the dead one may need several
            ' runs before it is marked OFFLINE.
            For i As Integer = 1 To 10
                ExtractionTests.Run(f, site, "plumber+sydney", "cafe+melbourne")
                If Item(f, szDead).m_eProxyState = EProxyStatus.OFFLINE Then Exit For
            Next
            Assert.Equal(EProxyStatus.OFFLINE, Item(f, szDead).m_eProxyState)
            Dim iSuccess As Integer = 0
            Dim iFail As Integer = 0
            ' Each live proxy must have served at least one read and be ONLINE. Their counts are
            ' summed for the rate check below.
            For Each szLive As String In p.Addresses
                Assert.True(Item(f, szLive).m_iSuccessCount > 0)
                Assert.Equal(EProxyStatus.ONLINE, Item(f, szLive).m_eProxyState)
                iSuccess += Item(f, szLive).m_iSuccessCount
                iFail += Item(f, szLive).m_iFailCount
            Next
            ' The rate is rebuilt from the live proxies only and rounded to one decimal: for
            ' example, 20 successes and 2 failures give 90.9%.
            Assert.Equal(Math.Round(iSuccess / (iSuccess + iFail) * 100, 1) & "%", CType(GetF(f, "txtProxyOverallSuccess"), TextBox).Text)
            Assert.NotEmpty(CType(GetF(f, "dgvDisplay"), DataGridView).Rows)
            f.Dispose()
            File.Delete(szList)
            File.Delete(szRefill)
        End Using
    End Sub

End Class

''' <summary>
''' Debian tinyproxy instances on loopback ports (stubs/tinyproxy-loopback.conf), and one free
''' port where nothing listens (the dead proxy).
''' </summary>
Friend Class Tinyproxies
    Implements IDisposable

    Public ReadOnly Addresses As New List(Of String)
    Public ReadOnly DeadPort As Integer
    Private ReadOnly m_oProcesses As New List(Of Process)

    ''' <summary>
    ''' Walks up from the test assembly's folder until it finds a stubs folder holding the config
    ''' template. The loop runs iCount + 1 times, and each pass takes a free port. The last pass
    ''' keeps its port as DeadPort without starting anything there, so connections to it are
    ''' refused.
    ''' </summary>
    Public Sub New(ByVal iCount As Integer)
        Dim szDir As String = Path.GetDirectoryName(New Uri(GetType(Tinyproxies).Assembly.CodeBase).LocalPath)
        Do Until File.Exists(Path.Combine(szDir, "stubs", "tinyproxy-loopback.conf"))
            szDir = Path.GetDirectoryName(szDir)
        Loop
        Dim szTemplate As String = File.ReadAllText(Path.Combine(szDir, "stubs", "tinyproxy-loopback.conf"))
        For i As Integer = 0 To iCount
            Dim iPort As Integer = FreePort()
            If i = iCount Then
                DeadPort = iPort
                Exit For
            End If
            Dim szConf As String = Path.GetTempFileName()
            ' Each instance gets its own temp config with @PORT@ replaced. The -d flag keeps
            ' tinyproxy in the foreground, so the Process stays the running proxy and can be
            ' killed in Dispose.
            File.WriteAllText(szConf, szTemplate.Replace("@PORT@", iPort.ToString))
            Dim oInfo As New ProcessStartInfo("tinyproxy", "-d -c " & szConf)
            oInfo.UseShellExecute = False
            m_oProcesses.Add(Process.Start(oInfo))
            Addresses.Add("127.0.0.1:" & iPort)
        Next
        ' One second gives the instances time to bind before the test uses them.
        Thread.Sleep(1000)
    End Sub

    ''' <summary>
    ''' Binding to port 0 lets the system pick a free loopback port. The listener stops at once, so
    ''' the port is free again, but nothing holds it for the caller.
    ''' </summary>
    Private Shared Function FreePort() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim iPort As Integer = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Return iPort
    End Function

    ''' <summary>
    ''' Kills each instance still running, then releases its Process.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p As Process In m_oProcesses
            If Not p.HasExited Then p.Kill()
            p.Dispose()
        Next
    End Sub
End Class
