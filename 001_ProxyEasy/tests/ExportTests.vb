Imports System.IO

Public Class ExportTests

    ''' <summary>
    ''' Fixed file in the temp folder, shared by every export test; Export deletes it before each
    ''' save so a file left by an earlier save cannot pass for a fresh one.
    ''' </summary>
    Private Shared ReadOnly m_strFile As String = Path.Combine(Path.GetTempPath(), "pe-export.htm")

    ''' <summary>
    ''' Results: n of each level and speed, keyed 10.L.S.i:80.
    ''' </summary>
    Private Shared Sub FillResults(ByVal n As Integer)
        SyncLock g_resultsLock
            dctResults.Clear()
            For nLevel As Integer = 1 To 5
                For nSpeed As Integer = 1 To 3
                    For i As Integer = 1 To n
                        Dim o As New ProxyServer
                        o.IpAddress = "10." & nLevel & "." & nSpeed & "." & i
                        o.Port = "80"
                        o.Anonymity = CType(nLevel, TYPE_PROXY_ANONYMITY_LEVEL)
                        o.speed = CType(nSpeed, TYPE_PROXY_SPEED_RATING)
                        dctResults.Add(o.IpAddress & ":" & o.Port, o)
                    Next
                Next
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' Clicks Save on the export tab and returns the file's lines, or Nothing when no file was
    ''' written. When oBox is given, the message-box texts answered during the click are copied into
    ''' it, so callers can check which message the save raised.
    ''' </summary>
    Private Shared Function Export(ByVal f As ProxyEasy.Form1, ByVal strPath As String, Optional ByVal oBox As MsgBoxAnswerer = Nothing) As String()
        File.Delete(strPath)
        f.txtExportFilePath.Text = strPath
        Using oAnswer As New MsgBoxAnswerer(DialogResult.OK)
            f.cmdExportFilePathSave.PerformClick()
            ' The wait ends once any box has been answered, or after 3000 ms if none appears.
            WaitFor(Function() oAnswer.Seen.Count > 0, 3000)
            If oBox IsNot Nothing Then oBox.Seen.AddRange(oAnswer.Seen)
        End Using
        If Not File.Exists(strPath) Then Return Nothing
        Return File.ReadAllLines(strPath)
    End Function

    ''' <summary>
    ''' Opens a started main window on the export tab; DoEvents lets the tab change take effect
    ''' before the test works its controls.
    ''' </summary>
    Private Shared Function ExportForm() As ProxyEasy.Form1
        Dim f As ProxyEasy.Form1 = ScrapeTests.StartedForm()
        f.tabMain.SelectedTab = f.tpgExport
        Application.DoEvents()
        Return f
    End Function

    <Fact>
    Public Sub ExportWritesTheFilteredResultsAndRefusesOtherPaths()
        Dim f As ProxyEasy.Form1 = ExportForm()
        FillResults(2)
        ' Full licence and a premium account, whose cap of 120 in
        ' ExportCapsFollowLicenceAndAccount is above the 30 entries filled here, so no cap cuts
        ' this output.
        g_oAppSettings.LicenseMode = TYPE_LICENSE_MODE.License_Full
        g_oAppSettings.AccountType = TYPE_GENERAL_ACCOUNT.Account_Premium
        g_ValidateClientCheck = True
        Using oBox As New MsgBoxAnswerer(DialogResult.OK)
            f.chkExportTransparent.Checked = True
            ' Ticking Transparent raises a warning that must be answered OK before
            ' g_LoadListTransparent is checked.
            Assert.True(WaitFor(Function() oBox.SeenText(SYS_STR_WARNING_TRANSPARENT), 3000))
        End Using
        Assert.True(g_LoadListTransparent)
        f.chkExportElite.Checked = True
        f.chkExportFast.Checked = True
        ' Disposed at once, this answerer only collects the texts that Export copies in from its
        ' own answerer.
        Dim oSeen As New MsgBoxAnswerer(DialogResult.OK)
        oSeen.Dispose()
        Dim astrLines() As String = Export(f, m_strFile, oSeen)
        Assert.True(oSeen.SeenText(SYS_STR_SUCCESS_SAVE))
        ' Line order is not checked here, so the lines are sorted. With Transparent, Elite and
        ' Fast ticked, only levels 1 and 4 at speed 1 are expected, two of each from
        ' FillResults(2).
        Array.Sort(astrLines)
        Assert.Equal(New String() {"10.1.1.1:80", "10.1.1.2:80", "10.4.1.1:80", "10.4.1.2:80"}, astrLines)

        ' Refusals: another ending; no type ticked; no speed ticked.
        oSeen = New MsgBoxAnswerer(DialogResult.OK) : oSeen.Dispose()
        ' A path ending in .txt writes no file. The joined Seen list is the failure text, so a
        ' wrong message shows up in the test output.
        Assert.Null(Export(f, Path.ChangeExtension(m_strFile, ".txt"), oSeen))
        Assert.True(oSeen.SeenText(SYS_STR_ERROR_MISSING_SCRAPE_URL), String.Join("|", oSeen.Seen.ToArray))
        ' Unticking Fast makes the save stop with SYS_ERROR_AT_LEAST_ONE_TYPE_S.
        f.chkExportFast.Checked = False
        oSeen = New MsgBoxAnswerer(DialogResult.OK) : oSeen.Dispose()
        Assert.Null(Export(f, m_strFile, oSeen))
        Assert.True(oSeen.SeenText(SYS_ERROR_AT_LEAST_ONE_TYPE_S), String.Join("|", oSeen.Seen.ToArray))
        ' With both type boxes and Fast unticked, the expected message is
        ' SYS_ERROR_AT_LEAST_ONE_TYPE_F.
        f.chkExportTransparent.Checked = False
        f.chkExportElite.Checked = False
        oSeen = New MsgBoxAnswerer(DialogResult.OK) : oSeen.Dispose()
        Assert.Null(Export(f, m_strFile, oSeen))
        Assert.True(oSeen.SeenText(SYS_ERROR_AT_LEAST_ONE_TYPE_F), String.Join("|", oSeen.Seen.ToArray))

        ' Cancel on the transparent warning leaves the box unticked.
        Using oBox As New MsgBoxAnswerer(DialogResult.Cancel)
            f.chkExportTransparent.Checked = True
            WaitFor(Function() oBox.Seen.Count > 0, 3000)
        End Using
        ' Answering Cancel undoes the tick and leaves g_LoadListTransparent False.
        Assert.False(f.chkExportTransparent.Checked)
        Assert.False(g_LoadListTransparent)
        CloseDown(f)
    End Sub

    <Fact>
    Public Sub ExportCapsFollowLicenceAndAccount()
        Dim f As ProxyEasy.Form1 = ExportForm()
        ' FillResults(8) gives 120 entries, so each case's cap, 120 at most, decides the line
        ' count.
        FillResults(8)
        g_ValidateClientCheck = False
        Dim aCases(,) As Object = {{TYPE_LICENSE_MODE.License_Trial, TYPE_GENERAL_ACCOUNT.Account_Free, 30}, _
                                   {TYPE_LICENSE_MODE.License_Trial, TYPE_GENERAL_ACCOUNT.Account_Premium, 100}, _
                                   {TYPE_LICENSE_MODE.License_Full, TYPE_GENERAL_ACCOUNT.Account_Free, 30}, _
                                   {TYPE_LICENSE_MODE.License_Full, TYPE_GENERAL_ACCOUNT.Account_Premium, 120}, _
                                   {TYPE_LICENSE_MODE.License_None, TYPE_GENERAL_ACCOUNT.Account_Premium, 30}}
        For i As Integer = 0 To aCases.GetLength(0) - 1
            g_oAppSettings.LicenseMode = aCases(i, 0)
            g_oAppSettings.AccountType = aCases(i, 1)
            ' Trial with Premium must write exactly 100 of the 120 entries. A free account gets 30
            ' whatever the licence, and no licence gets 30 even with Premium.
            Assert.Equal(CInt(aCases(i, 2)), Export(f, m_strFile).Length)
        Next
        CloseDown(f)
    End Sub

    <Fact>
    Public Sub ShuffledExportIsAPermutationThatCanEndAnywhere()
        Dim f As ProxyEasy.Form1 = ExportForm()
        ' One entry per level and speed: 15 addresses.
        FillResults(1)
        g_ValidateClientCheck = False
        g_oAppSettings.LicenseMode = TYPE_LICENSE_MODE.License_Full
        g_oAppSettings.AccountType = TYPE_GENERAL_ACCOUNT.Account_Premium
        f.chkExportFileShuffle.Checked = True
        Dim oLast As New HashSet(Of String)
        For i As Integer = 1 To 12
            Dim astrLines() As String = Export(f, m_strFile)
            ' With shuffle on, each export must still hold all 15 distinct addresses; only its
            ' last line is recorded.
            Assert.Equal(15, New HashSet(Of String)(astrLines).Count)
            oLast.Add(astrLines(astrLines.Length - 1))
        Next
        ' A fixed order would give the same last line all 12 times, so more than one distinct last
        ' line shows the order changes.
        Assert.True(oLast.Count > 1)
        CloseDown(f)
    End Sub

    <Fact>
    Public Sub CopyIsForPremiumAccountsOnly()
        Dim f As ProxyEasy.Form1 = ExportForm()
        FillResults(1)
        g_ValidateClientCheck = True
        f.chkExportElite.Checked = True
        f.chkExportSlow.Checked = True
        f.tabExport.SelectedTab = f.tpgClipboard
        ' A marker, so the test can tell that the free account's click left the clipboard
        ' unchanged.
        Clipboard.SetText("before")
        g_oAppSettings.AccountType = TYPE_GENERAL_ACCOUNT.Account_Free
        f.cmdExportClipboardCopy.PerformClick()
        Assert.Equal("before", Clipboard.GetText())
        g_oAppSettings.AccountType = TYPE_GENERAL_ACCOUNT.Account_Premium
        Using oBox As New MsgBoxAnswerer(DialogResult.OK)
            f.cmdExportClipboardCopy.PerformClick()
            Assert.True(oBox.SeenText(SYS_STR_SUCCESS_COPIED))
        End Using
        Assert.Equal("10.4.3.1:80", Clipboard.GetText())
        CloseDown(f)
    End Sub

End Class
