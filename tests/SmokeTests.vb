Public Class SmokeTests
    <Fact>
    Public Sub Start()
        Dim f = Main.CreateMainForm({"http://127.0.0.1:1", "abc"})
        Assert.Equal("abc", Main.MainCommandLineArgs.SessionID)
        f.Dispose()
    End Sub
End Class
