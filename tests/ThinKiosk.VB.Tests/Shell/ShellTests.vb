Imports ThinKiosk.UI

Namespace Shell

    ' Connection files the shell hands to the VDI clients lose their stored credentials first.
    Public Class ConnectionFileTests
        <Fact>
        Public Sub CredentialLinesAreScrubbedFromRdpAndIcaFiles()
            Dim rdp = ScrubappConnectionFiles.scrubrdpfile(New List(Of String) From {"full address:s:host", "username:s:bob", "Password 51:b:0102", "domain:s:corp"})
            Assert.Equal(New String() {"full address:s:host"}, rdp)
            Dim ica = ScrubappConnectionFiles.scrubicafile(New List(Of String) From {"Address=host", "ClearPassword=x", "  Password=kept-because-indented"})
            Assert.Equal(New String() {"Address=host", "  Password=kept-because-indented"}, ica)
        End Sub
    End Class

End Namespace
