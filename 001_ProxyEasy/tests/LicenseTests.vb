''' <summary>
''' Checks the licence dialog and the help button from a started main window. WhenDialogOpens works
''' frmLicense when cmdLicense is clicked: it records the shown PC id, enters a fixed key, installs
''' it and closes, while a MsgBoxAnswerer answers the refusal. The id must then match
''' clsLicense.GetHardwareId and not be empty. The title, account, limit label and licence type must
''' all still show the unregistered free state, with a limit of 30. Help must raise a message that
''' includes the startup folder.
''' </summary>
Public Class LicenseTests

    <Fact>
    Public Sub AnEnteredKeyIsRefusedAndTheUnregisteredLimitsHold()
        Dim f As ProxyEasy.Form1 = ScrapeTests.StartedForm()
        Dim strPcId As String = Nothing
        Dim strDesc As String = Nothing
        Using oBox As New MsgBoxAnswerer(DialogResult.OK)
            WhenDialogOpens(Of frmLicense)(Sub(o)
                                               strPcId = o.txtPcId.Text
                                               o.txtLicenseKey.Text = "ABCD-EFGH-IJKL-MNOP"
                                               o.cmdInstallKey.PerformClick()
                                               strDesc = o.txtLicenseDesc.Text
                                               o.cmdClose.PerformClick()
                                           End Sub)
            f.cmdLicense.PerformClick()
            Assert.True(oBox.SeenText("not valid"))
        End Using
        Assert.Equal(New clsLicense().GetHardwareId(), strPcId)
        Assert.NotEqual(String.Empty, strPcId)
        Assert.Equal("The license key is not valid.", strDesc)
        Assert.EndsWith(SYS_STR_TITLE_UNREGISTERED, f.Text)
        Assert.Equal(TYPE_GENERAL_ACCOUNT.Account_Free, g_oAppSettings.AccountType)
        Assert.StartsWith(SYS_STR_FREE_ACCOUNT_LIMIT & 30, CType(GetPrivate(f, "lblAccountLimit"), Label).Text)
        Assert.Equal(eLicenseType.NotLicense, CType(GetPrivate(f, "gLicense"), clsLicense).LicenseType)
        CloseDown(f)
    End Sub

    <Fact>
    Public Sub HelpSaysWhenTheHelpFileIsMissing()
        Dim f As ProxyEasy.Form1 = ScrapeTests.StartedForm()
        Using oBox As New MsgBoxAnswerer(DialogResult.OK)
            f.cmdHelp.PerformClick()
            ' The message is hidden text: its constants hold their own names.
            Assert.True(oBox.SeenText(Jm_17 & Application.StartupPath & Jm_3))
        End Using
        CloseDown(f)
    End Sub

End Class
