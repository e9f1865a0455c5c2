Imports System.IO
Imports YelloCore.modGlobal
Public Class OptionsTests

    ''' <summary>
    ''' Options: the dialog shows the current options; OK brings the changed ones back and writes
    ''' the options file.
    ''' </summary>
    <Fact>
    Public Sub OptionsOkTakesTheDialogValuesAndWritesTheFile()
        ' Licence and edition go in before Show, and the worker count is set afterwards. With 5
        ' workers the dialog's power slider is expected to show 1, and after OK with the slider at
        ' 3 the worker count is expected to read 10.
        Dim f As New TorveVo.frmMain
        GetF(f, "m_oLicense").m_eLicenseMode = ELicenseMode.LMFull
        GetF(f, "m_oLicense").m_eAppEdition = EAppEdition.eAppSecond
        f.Show()
        Application.DoEvents()
        SetF(f, "m_iMaxConcurrentWorker", 5)
        Dim shown As String = Nothing
        ' Every 150 ms the timer looks for a visible options dialog, records what it shows,
        ' changes four values, sets m_bOkay and hides it. Hiding a modal form ends its ShowDialog,
        ' so the click handler goes on as after OK. OpenForms is copied with ToArray first, since
        ' the dialog can leave the collection while it is walked.
        Dim t As New Windows.Forms.Timer With {.Interval = 150}
        AddHandler t.Tick, Sub()
                               For Each o As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                   Dim d As ProxyEasy.frmOptions = TryCast(o, ProxyEasy.frmOptions)
                                   If d Is Nothing OrElse Not d.Visible Then Continue For
                                   shown = d.txtExportFolder.Text & "|" & d.tbrPcPower.Value
                                   d.chkIndexPageTextLog.Checked = True
                                   d.txtExportFolder.Text = "/tmp/tv-options-export"
                                   d.tbrPcPower.Value = 3
                                   d.m_iTotalRecordsMax = 50
                                   d.m_bOkay = True
                                   d.Hide()
                               Next
                           End Sub
        t.Start()
        CallM(f, "OptionsToolStripButton_Click", Nothing, EventArgs.Empty)
        t.Stop()
        Assert.Equal(Path.Combine(Application.StartupPath, "Export") & "|1", shown)
        Assert.True(GetF(f, "m_bOptionYPIndexPageTextLog"))
        Assert.Equal("/tmp/tv-options-export", GetF(f, "m_szOptionExportFolder"))
        Assert.Equal(10, GetF(f, "m_iMaxConcurrentWorker"))
        Assert.Equal(50, GetF(f, "m_iOptionRecordsToExtractMax"))
        Assert.Contains("ExportFolder=/tmp/tv-options-export", File.ReadAllText(Path.Combine(Application.StartupPath, "Options.ini")))
        ' Options.ini is removed so later tests do not read these values.
        File.Delete(Path.Combine(Application.StartupPath, "Options.ini"))
        f.Dispose()
    End Sub

End Class
