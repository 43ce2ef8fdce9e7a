Public Class SmokeTests
    <Fact>
    Public Sub Runs()
        Assert.True(File.Exists(GetType(EasyStartACT.Processing_Routines).Assembly.Location))
    End Sub
End Class
