''' <summary>
''' Drives the Options dialog from a started main window. WorkOptions arms WhenDialogOpens with the
''' test's action, clicks cmdOptions and returns the texts a Yes-answering MsgBoxAnswerer saw
''' meanwhile. OK must stay refused, with the dialog open, while count mode has no count or no
''' target type, and Cancel must then discard a changed thread count. Applied values must show again
''' on reopening. A fresh AppSettings and Form1 reading the same file must restore them.
''' </summary>
Public Class OptionsTests

    ''' <summary>
    ''' Opens Options from the main window, lets the action work the dialog, and hands back the
    ''' message box texts seen meanwhile.
    ''' </summary>
    Private Shared Function WorkOptions(ByVal f As ProxyEasy.Form1, ByVal action As Action(Of frmOptions)) As List(Of String)
        ' The texts are copied before the answerer is disposed at the end of the Using block.
        Using oBox As New MsgBoxAnswerer(DialogResult.Yes)
            WhenDialogOpens(Of frmOptions)(action)
            f.cmdOptions.PerformClick()
            Return New List(Of String)(oBox.Seen)
        End Using
    End Function

    <Fact>
    Public Sub OkRefusesACountModeWithoutCountOrTypeAndCancelKeepsTheValues()
        Dim f As ProxyEasy.Form1 = ScrapeTests.StartedForm()
        g_MaximumNumberOfDownloadThreads = 2
        Dim bRefused As Boolean
        ' The first OK has an empty count; the second has count 5 but no type ticked. Both are
        ' refused, so the dialog is still visible when bRefused is read.
        Dim oSeen As List(Of String) = WorkOptions(f, Sub(o)
                                                          o.optProxyCount.Checked = True
                                                          o.txtProxyCount.Text = String.Empty
                                                          o.chkTargetProxyElite.Checked = True
                                                          o.cmdOkay.PerformClick()
                                                          o.txtProxyCount.Text = "5"
                                                          o.chkTargetProxyElite.Checked = False
                                                          o.chkTargetProxyAnonymous.Checked = False
                                                          o.chkTargetProxyTransparent.Checked = False
                                                          o.cmdOkay.PerformClick()
                                                          bRefused = o.Visible
                                                          o.txtNumberOfThreads.Text = "7"
                                                          o.cmdCancel.PerformClick()
                                                      End Sub)
        Assert.True(bRefused)
        Assert.Contains("Please specify the number of proxies to scrape.", oSeen)
        Assert.Contains("Please specify proxy type to scrape.", oSeen)
        ' Cancel after typing 7 threads leaves both globals as they were before the dialog.
        Assert.Equal(2, g_MaximumNumberOfDownloadThreads)
        Assert.Equal(-1, g_iUiTargetProxyCount)
        CloseDown(f)
    End Sub

    <Fact>
    Public Sub AppliedOptionsSurviveReopenAndRestart()
        Dim f As ProxyEasy.Form1 = ScrapeTests.StartedForm()
        WorkOptions(f, Sub(o)
                           o.txtNumberOfThreads.Text = "5"
                           o.optProxyCount.Checked = True
                           o.txtProxyCount.Text = "12"
                           o.chkTargetProxyAnonymous.Checked = True
                           ' Restore default puts the judge timeout back to 10, as the check below
                           ' expects.
                           o.cmdJudgeRestoreDefault.PerformClick()
                           o.cmdOkay.PerformClick()
                       End Sub)
        Assert.Equal(5, g_MaximumNumberOfDownloadThreads)
        Assert.Equal(12, g_iUiTargetProxyCount)
        Assert.Equal(10, g_iUiJudgeConnectionTimeout)

        ' Reopened: the dialog shows what was applied, and OK is accepted as it stands.
        Dim strThreads As String = Nothing
        Dim bClosed As Boolean
        WorkOptions(f, Sub(o)
                           strThreads = o.txtNumberOfThreads.Text & "|" & o.txtProxyCount.Text & "|" & o.cboJudgeConnectionTimeout.Text
                           o.cmdOkay.PerformClick()
                           bClosed = Not o.Visible
                       End Sub)
        Assert.Equal("5|12|10", strThreads)
        Assert.True(bClosed)

        ' Restarted: the settings file gives the same values back.
        Dim strFile As String = g_oAppSettings.FilePath
        CloseDown(f)
        ' The globals are reset before the new Form1 is built, so the values seen afterwards can
        ' only come from the file.
        g_MaximumNumberOfDownloadThreads = 2
        g_iUiTargetProxyCount = -1
        g_oAppSettings = New AppSettings
        g_oAppSettings.FilePath = strFile
        Dim f2 As New ProxyEasy.Form1
        Assert.Equal(5, g_MaximumNumberOfDownloadThreads)
        Assert.Equal(12, g_iUiTargetProxyCount)
        Assert.Equal("http://127.0.0.1:18430/", g_oAppSettings.ProxyJudgeUrl)
        ' Reset again so later tests do not start with a target count.
        g_iUiTargetProxyCount = -1
        f2.Dispose()
    End Sub

End Class
