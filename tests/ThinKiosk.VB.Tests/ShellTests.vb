Public Class ShellTests
    <Fact>
    Public Sub ShellAssemblyLoads()
        Assert.NotNull(System.Reflection.Assembly.Load("ThinKiosk"))
    End Sub
End Class
