''' <summary>
''' Covers start-up, tab switching, the client-check lookups, licence handling and closing of the
''' main window. Most tests build Form1 afresh and wait for the status bar's
''' SYS_STR_SUCCESS_DETECTED_F2 text. LicenseStateSettings is an AppSettings whose ValidateLicense
''' returns whatever Result the test set last, so OnceStartupSetup can be rerun for each licence
''' state. Each test ends with CloseDown or Dispose, except the closing test, which closes the
''' window itself.
''' </summary>
Public Class StartTests

    ''' <summary>
    ''' Licence state set by the test's own call: ValidateLicense answers what the test says.
    ''' </summary>
    Friend Class LicenseStateSettings
        Inherits AppSettings
        Public Result As ApplicationError
        ''' <summary>
        ''' Reads no stored licence; each OnceStartupSetup call sees the Result set just before it.
        ''' </summary>
        Public Overrides Function ValidateLicense() As ApplicationError
            Return Result
        End Function
    End Class

    <Fact>
    Public Sub MainFormIsBuiltOnceWhenShown()
        UseStandIns()
        Dim f As New ProxyEasy.Form1
        f.Show()
        Application.DoEvents()
        ' Each named control must exist exactly once after the window is shown.
        Assert.Single(f.Controls.Find("mainOptions", True))
        Assert.Single(f.Controls.Find("StripStatus", True))
        CloseDown(f)
    End Sub

    <Fact>
    Public Sub StartUpShowsUnregisteredTitleStatusTextsAndTheServedDownloadUrl()
        UseStandIns()
        Dim f As New ProxyEasy.Form1
        f.Show()
        Assert.True(WaitFor(Function() f.Visible AndAlso f.stsMain.Items(0).Text = SYS_STR_SUCCESS_DETECTED_F2, 15000))
        Assert.EndsWith(SYS_STR_TITLE_UNREGISTERED, f.Text)
        ' The download URL arrives later from the served client-check page, hence a separate 5 s
        ' wait.
        Assert.True(WaitFor(Function() CStr(GetPrivate(f, "slbDownloadUrl").Text).Contains("http://127.0.0.1:18420/list1.html"), 5000))
        Assert.Equal(SYS_STR_MODE_SCRAPE, f.stsMain.Items(1).Text)
        Assert.Equal(TYPE_GENERAL_ACCOUNT.Account_Free, g_oAppSettings.AccountType)
        CloseDown(f)
    End Sub

    <Fact>
    Public Sub StartUpWithoutClientCheckServersSaysTheUrlWasNotFound()
        UseStandIns()
        ' With all three client-check URLs set to this address, start-up must still show the
        ' window. The label must say SYS_STR_NOT_FOUND and g_DownloadUrlForProxyServers must stay
        ' empty.
        g_oAppSettings.ClientCheckServer1Url = "http://127.0.0.1:18419/"
        g_oAppSettings.ClientCheckServer2Url = "http://127.0.0.1:18419/"
        g_oAppSettings.ClientCheckServer3Url = "http://127.0.0.1:18419/"
        Dim f As New ProxyEasy.Form1
        f.Show()
        Assert.True(WaitFor(Function() CStr(GetPrivate(f, "slbDownloadUrl").Text).Contains(SYS_STR_NOT_FOUND), 15000))
        Assert.True(f.Visible)
        Assert.Equal(String.Empty, g_DownloadUrlForProxyServers)
        CloseDown(f)
    End Sub

    <Fact>
    Public Sub SelectingATabShowsItsModeAndSwitchesTheControls()
        Dim f As ProxyEasy.Form1 = ScrapeTests.StartedForm()
        f.tabMain.SelectedTab = f.tpgChecker
        Application.DoEvents()
        Assert.Equal(SYS_STR_MODE_LOAD, f.stsMain.Items(1).Text)
        ' The checker tab enables the file-path button, and the scraper tab disables it.
        Assert.True(f.cmdCheckerFilePath.Enabled)
        f.tabMain.SelectedTab = f.tpgScraper
        Application.DoEvents()
        Assert.Equal(SYS_STR_MODE_SCRAPE, f.stsMain.Items(1).Text)
        Assert.False(f.cmdCheckerFilePath.Enabled)
        CloseDown(f)
    End Sub

    <Fact>
    Public Sub LookupParsersReadTheServedPages()
        UseStandIns()
        Dim f As New ProxyEasy.Form1
        Assert.Equal(SYS_ERROR_CODE_SUCCESS, CallPrivate(f, "QueryClientcheck_GetPageSourceData_PingPong_DownloadUrl"))
        Assert.Equal("http://127.0.0.1:18420/list1.html", g_DownloadUrlForProxyServers)
        ' Cleared so the next check proves the direct lookup set the URL again.
        g_DownloadUrlForProxyServers = String.Empty
        Assert.Equal(SYS_ERROR_CODE_SUCCESS, CallPrivate(f, "QueryClientcheck_GetPageSourceData_DownloadUrl", "http://127.0.0.1:18413/", "downloadurl"))
        Assert.Equal("http://127.0.0.1:18420/list1.html", g_DownloadUrlForProxyServers)
        ' A page that ends with the value.
        Assert.Equal(SYS_ERROR_CODE_SUCCESS, CallPrivate(f, "QueryClientcheck_GetPageSourceData_DownloadUrl", "http://127.0.0.1:18420/lastvalue.html", "downloadurl"))
        Assert.Equal("http://127.0.0.1:18420/list2.text", g_DownloadUrlForProxyServers)
        ' A page without the keyword fails.
        Assert.Equal(SYS_ERROR_CODE_FAIL_TO_QUERY_CLIENTCHECK, CallPrivate(f, "QueryClientcheck_GetPageSourceData_DownloadUrl", "http://127.0.0.1:18412/", "nosuchkeyword"))
        ' Server 1's answer is not seven fields on another server's page.
        g_oAppSettings.ClientCheckServer1Url = "http://127.0.0.1:18412/"
        Assert.Equal(SYS_ERROR_CODE_FAIL_TO_QUERY_CLIENTCHECK, CallPrivate(f, "QueryClientcheck_GetPageSourceData_PingPong_DownloadUrl"))
        CloseDown(f)
    End Sub

    <Fact>
    Public Sub OnceStartupSetupFollowsTheLicenceState()
        Dim oState As New LicenseStateSettings
        UseStandIns(oState)
        Dim f As New ProxyEasy.Form1
        Dim lblLimit As Label = GetPrivate(f, "lblAccountLimit")

        ' Full licence with Premium: registered title, empty limit label, account kept.
        oState.Result = ApplicationError.SUCCESS
        oState.LicenseMode = TYPE_LICENSE_MODE.License_Full
        oState.AccountType = TYPE_GENERAL_ACCOUNT.Account_Premium
        CallPrivate(f, "OnceStartupSetup")
        Assert.EndsWith(SYS_STR_TITLE_REGISTERED, f.Text)
        Assert.Equal(String.Empty, lblLimit.Text)
        Assert.Equal(TYPE_GENERAL_ACCOUNT.Account_Premium, g_oAppSettings.AccountType)

        ' Trial: the title names the trial, client check is switched on and the limit reads 100.
        oState.LicenseMode = TYPE_LICENSE_MODE.License_Trial
        g_ValidateClientCheck = False
        CallPrivate(f, "OnceStartupSetup")
        Assert.Contains(SYS_STR_TITLE_TRIAL, f.Text)
        Assert.True(g_ValidateClientCheck)
        Assert.StartsWith(SYS_STR_TRIAL_ACCOUNT_LIMIT & 100, lblLimit.Text)

        Using oBox As New MsgBoxAnswerer(DialogResult.OK)
            ' Expired: a message box, the expired title, and the account forced to Free.
            oState.Result = ApplicationError.LICENSE_EXPIRED
            CallPrivate(f, "OnceStartupSetup")
            Assert.True(oBox.SeenText(SYS_STR_LICENSE_EXPIRED_PREFIX))
        End Using
        Assert.EndsWith(SYS_STR_TITLE_EXPIRED, f.Text)
        Assert.Equal(TYPE_GENERAL_ACCOUNT.Account_Free, g_oAppSettings.AccountType)

        ' Not found with Premium stored still falls back to Free with a limit of 30.
        oState.AccountType = TYPE_GENERAL_ACCOUNT.Account_Premium
        oState.Result = ApplicationError.LICENSE_NOT_FOUND
        CallPrivate(f, "OnceStartupSetup")
        Assert.EndsWith(SYS_STR_TITLE_UNREGISTERED, f.Text)
        Assert.Equal(TYPE_GENERAL_ACCOUNT.Account_Free, g_oAppSettings.AccountType)
        Assert.StartsWith(SYS_STR_FREE_ACCOUNT_LIMIT & 30, lblLimit.Text)
        CloseDown(f)
    End Sub

    <Fact>
    Public Sub ClosingAsksNoKeepsTheWindowYesStopsTheWorkers()
        UseStandIns()
        Dim f As New ProxyEasy.Form1
        f.Show()
        WaitFor(Function() f.stsMain.Items(0).Text = SYS_STR_SUCCESS_DETECTED_F2, 15000)
        ' No on the exit question cancels the close, so the window stays shown.
        Using oBox As New MsgBoxAnswerer(DialogResult.No)
            f.Close()
            Assert.True(oBox.SeenText("exit"))
        End Using
        Application.DoEvents()
        Assert.False(f.IsDisposed)
        Assert.True(f.Visible)
        ' Yes closes and disposes the form and leaves g_ScraperCheckerState UNDEFINED, so no
        ' CloseDown follows.
        Using oBox As New MsgBoxAnswerer(DialogResult.Yes)
            f.Close()
        End Using
        Assert.True(f.IsDisposed)
        Assert.Equal(TYPE_PROCESS_STATE.UNDEFINED, g_ScraperCheckerState)
    End Sub

End Class
