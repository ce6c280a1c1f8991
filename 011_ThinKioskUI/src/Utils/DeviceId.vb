Imports Microsoft.Win32

Namespace Utils
    Public Module DeviceId
        ''' <summary>This machine's id: Windows' MachineGuid, or the machine name where there is none.</summary>
        Public Function GetDeviceId() As String
            Using key = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Cryptography")
                Dim id = key?.GetValue("MachineGuid")
                Return If(id IsNot Nothing, id.ToString(), Environment.MachineName)
            End Using
        End Function
    End Module
End Namespace
