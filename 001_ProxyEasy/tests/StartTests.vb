Public Class StartTests

    <Fact>
    Public Sub MainFormIsBuiltOnceWhenShown()
        Dim f As New ProxyEasy.Form1
        f.Show()
        Application.DoEvents()
        Assert.Single(f.Controls.Find("mainOptions", True))
        Assert.Single(f.Controls.Find("StripStatus", True))
        f.Dispose()
    End Sub

End Class
