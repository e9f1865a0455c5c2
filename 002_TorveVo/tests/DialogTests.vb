Imports System.IO
Imports YelloCore.modGlobal

''' <summary>
''' Opens frmMain's dialogs from their buttons on a licensed form and checks what the dialogs show.
''' Timers ticking on the UI thread inspect and close each dialog while the triggering call waits on
''' it.
''' </summary>
Public Class DialogTests

    ''' <summary>
    ''' Sets a full licence and an edition before Show, then pumps messages once so the form is up
    ''' before a test clicks anything.
    ''' </summary>
    Private Shared Function NewMain() As TorveVo.frmMain
        Dim f As New TorveVo.frmMain
        GetF(f, "m_oLicense").m_eLicenseMode = ELicenseMode.LMFull
        GetF(f, "m_oLicense").m_eAppEdition = EAppEdition.eAppSecond
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    <Fact>
    Public Sub HelpAddDialogOpensFromItsButton()
        Dim f As TorveVo.frmMain = NewMain()
        Dialogs.Seen = 0
        Dim t As Windows.Forms.Timer = CloseDialogs()
        CType(GetF(f, "mnu_Help_Additional"), ToolStripButton).PerformClick()
        t.Stop()
        Assert.Equal(1, Dialogs.Seen)
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Licence: a one-off licence's dialog asks for a key with the PC id shown; no key passes.
    ''' </summary>
    <Fact>
    Public Sub LicenseDialogShowsPcIdAndKeyBox()
        Dim f As TorveVo.frmMain = NewMain()
        GetF(f, "m_oLicense").m_eLicenseMode = ELicenseMode.eLicenseMode_OneOff
        Dim seen As New List(Of Object)
        ' The click call does not return while the licence dialog is open, so this timer makes its
        ' checks from inside that wait; OpenForms is copied first because Close changes it.
        Dim t As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each o As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                   Dim d As ProxyEasy.frmLicense = TryCast(o, ProxyEasy.frmLicense)
                                   If d Is Nothing OrElse Not d.Visible Then Continue For
                                   seen.AddRange(New Object() {d.cmdInstallKey.Visible, d.txtLicenseKey.ReadOnly, d.txtLicenseDesc.Text, CType(GetF(d, "txtPcId"), TextBox).Text})
                                   d.Close()
                               Next
                           End Sub
        t.Start()
        CallM(f, "LicenseToolStripButton_Click", Nothing, EventArgs.Empty)
        t.Stop()
        ' Expected values are the visible install button, an editable key box, the prompt text,
        ' and the PC id that the licence object generates.
        Assert.Equal(New Object() {True, False, "Please enter", GetF(f, "m_oLicense").GeneratePcIdEnc()}, seen.ToArray)
        ' Closing the dialog without a key leaves the one-off mode unchanged.
        Assert.Equal(ELicenseMode.eLicenseMode_OneOff, GetF(f, "m_oLicense").m_eLicenseMode)
        f.Dispose()
    End Sub

End Class
