Public Class StartTests

    <Fact>
    Public Sub MainFormIsBuiltOnceWhenShown()
        Dim f As New TorveVo.frmMain
        f.Show()
        Application.DoEvents()
        Assert.Single(f.Controls.Find("tabTabs", True))
        Assert.Single(f.Controls.Find("ss0", True))
        f.Dispose()
    End Sub

End Class
