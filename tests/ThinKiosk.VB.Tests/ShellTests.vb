Public Class ShellTests
    <Fact>
    Public Sub ShellAssemblyLoads()
        Assert.NotNull(System.Reflection.Assembly.Load("ThinKioskUI"))
    End Sub
End Class
