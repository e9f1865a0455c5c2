''' <summary>
''' Options dialog for the proxy scraper, worker and judge settings. Load fills each combo list and
''' copies the global settings into the controls. Shown then arms the judge checkbox handler and
''' disables OK outside Full run mode. OK checks the target-count inputs and sets m_bOkay to True
''' before closing; Cancel sets it False. The caller can read m_bOkay and the controls after the
''' form closes.
''' </summary>
Public Class frmOptions

    ''' <summary>
    ''' Result flag. Load and Cancel set it False; only OK, after its checks pass, sets it True.
    ''' </summary>
    Public m_bOkay As Boolean = False
    ''' <summary>
    ''' Stays False until Shown, so setting chkJudgeEnabled in Load raises no prompts. It stays True
    ''' afterwards, so the handler's own resets of the checkbox run the handler again.
    ''' </summary>
    Public m_bEnableCheckboxEvent As Boolean = False

    Private Sub cmdOkay_Clicked(sender As Object, e As System.EventArgs) Handles cmdOkay.Click

        ' The count and type checks apply only to the specific-count option; scrape-all closes
        ' without them.
        If optProxyCount.Checked Then
            ' Trim makes a whitespace-only count count as empty; the form stays open with focus
            ' back in the box.
            If txtProxyCount.Text.Trim = String.Empty Then
                MsgBox("Please specify the number of proxies to scrape.", MsgBoxStyle.OkOnly, g_strAppName)
                txtProxyCount.Focus()
                Exit Sub
            End If
            ' At least one proxy type is required, e.g. clearing all three shows the message and
            ' keeps the form open.
            If Not chkTargetProxyTransparent.Checked And Not chkTargetProxyAnonymous.Checked And Not chkTargetProxyElite.Checked Then
                MsgBox("Please specify proxy type to scrape.", MsgBoxStyle.OkOnly, g_strAppName)
                Exit Sub
            End If
        End If

        ' Set before Close so the caller sees True once the form is gone.
        m_bOkay = True
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        m_bOkay = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each list is filled before its saved value is set. The worker and judge combos also take
    ''' typed values; the display order combo shows only one of its items.
    ''' </summary>
    Private Sub frmOptions_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        ' Clear before Add keeps each list to exactly the items added below.
        cboWorkerConnectionTimeout.Items.Clear()
        cboWorkerConnectionTimeout.Items.Add("80")
        cboWorkerConnectionTimeout.Items.Add("good")
        cboWorkerConnectionTimeout.Items.Add("*")
        cboWorkerConnectionTimeout.Items.Add("81")
        cboWorkerConnectionTimeout.Items.Add("3128")
        cboWorkerConnectionTimeout.Items.Add("8000")
        cboWorkerConnectionTimeout.Items.Add("8080")
        cboWorkerConnectionTimeout.Items.Add("8888")

        cboWorkerConnectionRetry.Items.Clear()
        cboWorkerConnectionRetry.Items.Add("*")
        cboWorkerConnectionRetry.Items.Add("elite")
        cboWorkerConnectionRetry.Items.Add("anonymous")
        cboWorkerConnectionRetry.Items.Add("transparent")
        cboWorkerConnectionRetry.Items.Add("google safe")
        cboWorkerConnectionRetry.Items.Add("*")

        cboWorkerMaxConcurrent.Items.Clear()
        cboWorkerMaxConcurrent.Items.Add("elite")
        cboWorkerMaxConcurrent.Items.Add("anonymous")
        cboWorkerMaxConcurrent.Items.Add("transparent")
        ' The "google safe" entry is offered only when the startup mode is not Light.
        If g_oAppSettings.SoftwareStartupMode <> APP_STARTUP_DEFAULT.Light Then
            cboWorkerMaxConcurrent.Items.Add("google safe")
        End If

        cboJudgeConnectionTimeout.Items.Clear()
        cboJudgeConnectionTimeout.Items.Add("*")
        cboJudgeConnectionTimeout.Items.Add("80")
        cboJudgeConnectionTimeout.Items.Add("bad")
        cboJudgeConnectionTimeout.Items.Add("good")

        cboJudgeConnectionRetry.Items.Clear()
        cboJudgeConnectionRetry.Items.Add("*")
        cboJudgeConnectionRetry.Items.Add("elite")
        cboJudgeConnectionRetry.Items.Add("anonymous")
        cboJudgeConnectionRetry.Items.Add("transparent")
        cboJudgeConnectionRetry.Items.Add("google safe")
        cboJudgeConnectionRetry.Items.Add("*")

        cboJudgeMaxConcurrent.Items.Clear()
        cboJudgeMaxConcurrent.Items.Add("80")
        ' In Light mode this list holds only "80"; otherwise "good" is added whatever
        ' IsJudgeEnabled holds.
        If g_oAppSettings.SoftwareStartupMode <> APP_STARTUP_DEFAULT.Light Then
            If g_oAppSettings.IsJudgeEnabled = APP_SETTINGS_BOOLEAN.False Then
                cboJudgeMaxConcurrent.Items.Add("good")
            Else
                cboJudgeMaxConcurrent.Items.Add("good")
            End If
        End If

        '------------------------------------------------------------------------
        'Load saved settings
        '------------------------------------------------------------------------
        txtServerProxySourceUrls.Text = g_strUiScrapeServerUrls.Trim
        ' Saved URLs are pipe-separated and shown one per line, e.g. "a|b" becomes two lines.
        txtProxySourceUrls.Text = g_strUiScrapeSourceUrls.Replace("|", vbCrLf)

        ' Setting Text rather than SelectedIndex lets a saved number that is not in the list still
        ' appear.
        cboWorkerConnectionTimeout.Text = CStr(g_iUiWorkerConnectionTimeout)
        cboWorkerConnectionRetry.Text = CStr(g_iUiWorkerConnectionRetry)
        cboWorkerMaxConcurrent.Text = CStr(g_iUiWorkerMaxConcurrent)

        chkJudgeEnabled.Checked = g_bUiJudgeEnabled
        cboJudgeConnectionTimeout.Text = CStr(g_iUiJudgeConnectionTimeout)
        ' Judge combos follow the saved flag here, because the checkbox handler is still gated off
        ' during Load.
        cboJudgeConnectionTimeout.Enabled = g_bUiJudgeEnabled
        cboJudgeConnectionRetry.Text = CStr(g_iUiJudgeConnectionRetry)
        cboJudgeConnectionRetry.Enabled = g_bUiJudgeEnabled
        cboJudgeMaxConcurrent.Text = CStr(g_iUiJudgeMaxConcurrent)
        ' If the combo text is empty after the assignment, the field falls back to "80".
        If cboJudgeMaxConcurrent.Text = String.Empty Then
            cboJudgeMaxConcurrent.Text = "80"
        End If
        cboJudgeMaxConcurrent.Enabled = g_bUiJudgeEnabled

        ' -1 means scrape all; any other value selects the count option and shows the number.
        ' Either assignment raises CheckedChanged, which sets the enabled state of the count
        ' controls.
        If g_iUiTargetProxyCount = -1 Then
            optScrapeAll.Checked = True
        Else
            optProxyCount.Checked = True
            txtProxyCount.Text = CStr(g_iUiTargetProxyCount)
        End If
        chkTargetProxyTransparent.Checked = bsColTransparent
        chkTargetProxyAnonymous.Checked = bsColAnonymity
        chkTargetProxyElite.Checked = bsColElite

        ' Resets the result flag, so the form counts as cancelled unless OK succeeds.
        m_bOkay = False

        '------------------------------------------------------------------------
        'Proxy display
        '------------------------------------------------------------------------
        Me.cboProxyDisplayOrder.Items.Clear()
        Me.cboProxyDisplayOrder.Items.Add("Google Safe")
        Me.cboProxyDisplayOrder.Items.Add("Country")
        Me.cboProxyDisplayOrder.Items.Add("Elite")
        Me.cboProxyDisplayOrder.Items.Add("Anonymous")
        Me.cboProxyDisplayOrder.Items.Add("Transparent")
        ' The index follows the order of the items just added: 0 is Google Safe and 4 is
        ' Transparent. A value outside 0 to 4 makes SelectedIndex throw.
        Me.cboProxyDisplayOrder.SelectedIndex = CInt(g_UiProxyDisplayOrder)

        Me.chkFindProxiesInChildPages.Checked = g_FindProxiesInChildPages

        '------------------------------------------------------------------------
        'Scraper and checker settings, read back by the main window on OK
        '------------------------------------------------------------------------
        Me.cmbDownloadProxyListFrom.SelectedIndex = g_TypeListDownloadUrlForProxyServers
        Me.txtNumberOfThreads.Text = CStr(g_MaximumNumberOfDownloadThreads)
        Me.txtNumberOfThreadsToCheckProxyServers.Text = CStr(g_MaximumNumberOfCheckThreads)
        Me.txtProxyCheckTimeout.Text = CStr(g_ClientCheckTimeoutMS)
        Me.chkValidateProxyServersUsingClientCheck.Checked = g_ValidateClientCheck
        Me.txtNumberOfRetriesOnFailure.Text = CStr(g_QCT_IncludeRetries)
        Me.txtReadWriteTimeout.Text = CStr(g_QCT_ReadWriteTimeoutMS)
        Me.txtConnectTimeout.Text = CStr(g_QCT_ConnectTimeoutMS)
        ' A timespan of -1 means download all updates; Math.Max then shows the interval as 0, e.g.
        ' -1 gives "0" and 30 gives "30".
        Me.chbDownloadAllProxyListsUpdates.Checked = (g_ProxyListTimespan = -1)
        Me.txtAutoUpdateInterval.Text = CStr(Math.Max(0, g_ProxyListTimespan))
        Me.chkCheckProxiesForAnonymityLevel.Checked = g_CheckProxiesForAnonymityLevel
        Me.chkCheckProxiesForSpeedRating.Checked = g_CheckProxiesForSpeedRating
        Me.chkRemoveDuplicateIpAddressInResultsList.Checked = g_RemoveDuplicateIpAddressInResultsList

    End Sub

    ''' <summary>
    ''' Handles both radio buttons. The count box and the three type checkboxes are usable only
    ''' while the specific-count option is checked.
    ''' </summary>
    Private Sub optProxyCount_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optProxyCount.CheckedChanged, optScrapeAll.CheckedChanged
        txtProxyCount.Enabled = optProxyCount.Checked
        chkTargetProxyElite.Enabled = optProxyCount.Checked
        chkTargetProxyAnonymous.Enabled = optProxyCount.Checked
        chkTargetProxyTransparent.Enabled = optProxyCount.Checked
    End Sub

    Private Sub txtProxyCount_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtProxyCount.KeyPress
        Dim strValidChar As String
        strValidChar = "1234567890"
        ' Only digits and backspace (Chr(8)) get through. Any other key, e.g. "a", is marked
        ' handled and never reaches the box.
        If strValidChar.IndexOf(e.KeyChar) = -1 And Not e.KeyChar = Chr(8) Then
            e.Handled = True
        End If

    End Sub

    Private Sub cmdJudgeRestoreDefault_Click(sender As System.Object, e As System.EventArgs) Handles cmdJudgeRestoreDefault.Click
        ' Defaults apply only on Yes. The integers become combo text by implicit conversion, e.g.
        ' 10 becomes "10".
        If MsgBox("Restore settings to default values?", MsgBoxStyle.YesNo, g_strAppName) = MsgBoxResult.Yes Then
            chkJudgeEnabled.Checked = True
            cboJudgeConnectionTimeout.Text = 10
            cboJudgeConnectionRetry.Text = 1
            cboJudgeMaxConcurrent.Text = 10
        End If
    End Sub

    ''' <summary>
    ''' Same confirmation as the judge defaults; the worker combo texts become 60, 1 and 3.
    ''' </summary>
    Private Sub cmdWorkerRestoreDefault_Click(sender As System.Object, e As System.EventArgs) Handles cmdWorkerRestoreDefault.Click
        If MsgBox("Restore settings to default values?", MsgBoxStyle.YesNo, g_strAppName) = MsgBoxResult.Yes Then
            cboWorkerConnectionTimeout.Text = 60
            cboWorkerConnectionRetry.Text = 1
            cboWorkerMaxConcurrent.Text = 3
        End If

    End Sub

    Private Sub frmOptions_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        ' The dialog always opens on the first tab, whichever tab was last used.
        Me.tabMain.SelectedIndex = 0
        ' Arms chkJudgeEnabled_CheckedChanged only now, after Load has finished setting the
        ' controls.
        m_bEnableCheckboxEvent = True

        ' In any run mode other than Full, OK is disabled so no changes can be accepted; Cancel
        ' still closes the form.
        If g_SoftwareRunMode <> APP_RUN_MODE.Full Then
            'Disable editing of scraper sources
            cmdOkay.Enabled = False
            MsgBox("This computer is running in Light Mode. Editing of scraper source list and related settings are disabled.")
        Else
            cmdOkay.Enabled = True
        End If

    End Sub

    Private Sub chkJudgeEnabled_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkJudgeEnabled.CheckedChanged
        'Under light mode, judge is always disabled
        If Not m_bEnableCheckboxEvent Then
            Exit Sub
        End If

        ' The Light check uses the startup mode from app settings, not the run mode used in Shown.
        If g_oAppSettings.SoftwareStartupMode = APP_STARTUP_DEFAULT.Light Then

            If chkJudgeEnabled.Checked Then
                MsgBox("This computer is running in Light Mode. Judge is automatically disabled due to missing server module.", MsgBoxStyle.Information, g_strAppName)
                ' Unchecking raises this handler again. With the box now clear it falls through
                ' and disables the three judge combos before this call exits.
                chkJudgeEnabled.Checked = False
                Exit Sub
            End If
        Else
            ' Outside Light mode, clearing the box needs confirmation; answering No puts the check
            ' back.
            If Not chkJudgeEnabled.Checked Then
                If MsgBox("Proxy judging is a new feature. It requires the use of a AST Worker server module that has the capability to properly lookup for proxies. " & vbCrLf & vbCrLf & _
                               "Note: All AST worker servers will be disabled until software is manually restarted or proxy judge is enabled." & vbCrLf & vbCrLf & _
                               "Reset to default values? ", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, g_strAppName) = MsgBoxResult.No Then
                    ' The re-entered handler sees the box checked and re-enables the judge combos.
                    chkJudgeEnabled.Checked = True
                    Exit Sub
                End If

            End If
        End If

        ' Reached only when the change was accepted; the judge combos follow the checkbox.
        cboJudgeConnectionTimeout.Enabled = chkJudgeEnabled.Checked
        cboJudgeConnectionRetry.Enabled = chkJudgeEnabled.Checked
        cboJudgeMaxConcurrent.Enabled = chkJudgeEnabled.Checked

    End Sub

    Private Sub cmdDefaultProxySourceUrls_Click(sender As System.Object, e As System.EventArgs) Handles cmdDefaultProxySourceUrls.Click
        If MsgBox("Restore settings to default values?", MsgBoxStyle.YesNo, g_strAppName) = MsgBoxResult.Yes Then
            txtProxySourceUrls.Text = "".Replace("|", vbCrLf)
        End If
    End Sub

End Class
