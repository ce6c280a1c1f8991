Imports System.IO

''' <summary>
''' The kiosk bar program (part 007's bar, ThinKiosk.KioskBar.Core.exe beside the shell) that the shell
''' starts when the profile shows a taskbar and closes before Explorer takes over.
''' </summary>
Module TKTaskbar

    Private _process As Process

    Public Sub Launch(uwp As Boolean)
        Dim program = Path.Combine(My.Application.Info.DirectoryPath, "ThinKiosk.KioskBar.Core.exe")
        If Not File.Exists(program) Then
            Writelog("Kiosk bar not found: " & program, 2)
            Return
        End If
        ' The bar reads the pipe id of its host from its first argument.
        _process = Process.Start(program, [Shared].Comms.CommsChannel.ServicePipeName)
    End Sub

    Public Sub Close(uwp As Boolean)
        If _process IsNot Nothing AndAlso Not _process.HasExited Then
            _process.CloseMainWindow()
            If Not _process.WaitForExit(5000) Then _process.Kill()
        End If
        _process = Nothing
    End Sub

End Module
