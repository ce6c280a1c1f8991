' Prepares the remote-desktop clients named in the shared GLOBALS.TKProfile. For Citrix, when the
' profile asks for it, any running receiver processes in the current Windows session are killed,
' and then the connection center is started with "/startup" from each configured folder. 64-bit
' file system redirection is turned off around each folder's checks. For Horizon/View, the client
' executable is looked up under the registry install path first and then under the profile's own
' paths. Both lookups try the same fixed list of file names in order.
Imports ThinKiosk.Common
Imports PrileRex.Core.Utils
Imports System.IO

Module ApplicationHandlers

    Public Sub ProcessAutoLaunchReceiver()
        ' Nothing happens at all unless the profile's prelaunch flag is set.
        If GLOBALS.TKProfile.Applications.VDIConnectors.PreLaunchCitrixReceiver Then
            If GLOBALS.TKProfile.ClientPaths.CitrixApplication.Length > 0 Then
                Dim ReceiverProcessNames As New List(Of String)
                ReceiverProcessNames.Add("receiver")
                ReceiverProcessNames.Add("wfcrun32")
                ReceiverProcessNames.Add("concentr")
                ReceiverProcessNames.Add("selfservice")
                ReceiverProcessNames.Add("selfserviceplugin")

                For Each procname In ReceiverProcessNames
                    ' Only processes in this same session are killed, so receivers belonging to
                    ' other logged-on sessions are left running.
                    Dim thisSessionId As Integer = System.Diagnostics.Process.GetCurrentProcess().SessionId
                    Dim procs = System.Diagnostics.Process.GetProcessesByName(procname)
                    For Each pp As Process In procs
                        If pp.SessionId = thisSessionId Then
                            Try
                                Misc.Writelog("Processes found during prelaunch, killing: " & pp.ProcessName & " - " & pp.MainWindowTitle, 4)
                                pp.Kill()
                                ' WaitForExit blocks until the old instance has gone, so the
                                ' launch below does not overlap it. A failed kill is only logged,
                                ' and the loop carries on.
                                pp.WaitForExit()
                            Catch ex As Exception
                                Misc.Writelog("error killing current receiver session: " & ex.Message, 2)
                            End Try
                        End If
                    Next
                Next

                ' The setting is a semicolon-separated list, and every existing directory in it
                ' gets its own launch attempt. Two valid folders therefore start two instances.
                For Each path In GLOBALS.TKProfile.ClientPaths.CitrixApplication.Split(";"c)

                    Dim thisPath As String = Misc.ExpandVariables(path)

                    'disable 64 bit redirection
                    Dim redirection = FileFolderHandler.DisableX64Redirection()
                    Try
                        If Directory.Exists(thisPath) Then
                            ' No separator is inserted here, so each configured path must already
                            ' end in a backslash. For example, "C:\Citrix\ICA Client" would be
                            ' checked as "C:\Citrix\ICA Clientconcentr.exe".
                            Dim fullConcentrExe As String = thisPath & "concentr.exe"
                            If File.Exists(fullConcentrExe) Then
                                Dim p As New Process()
                                Dim pi As New ProcessStartInfo()
                                pi.FileName = fullConcentrExe
                                pi.Arguments = "/startup"
                                Misc.Writelog("Autolaunching: " & fullConcentrExe, 5)
                                p.StartInfo = pi
                                p.Start()
                            Else
                                Misc.Writelog("Could not find citrix connection center executable to autolaunch: " & fullConcentrExe, 3)
                            End If
                        End If
                    Catch ex As Exception
                        Misc.Writelog("Exception in ICA File Auto Launch: " & ex.Message, 3)
                    Finally
                        ' Redirection is reverted only if disabling it reported success (Item1),
                        ' using the saved state in Item2. Because this sits in Finally, it also
                        ' runs after an exception.
                        If redirection.Item1 Then
                            FileFolderHandler.RevertX64Redirection(redirection.Item2)
                        End If
                    End Try
                Next
            Else
                ' This is reached when prelaunch is enabled but the path string is empty.
                Misc.Writelog("Could not auto launch receiver, the path is empty in the profile", 3)
            End If
        End If
    End Sub

    Function getviewpath() As String
        'get install location from registry
        Dim regpath As String = ""
        Dim exe As String = ""
        ' The Omnissa key is read first, and the VMware key is tried only if that read throws. If
        ' both fail, regpath stays "".
        Try
            regpath = RegistryHandler.GetValue.GetStringValue(True, "Software\Omnissa\Horizon", "ClientInstallPath", False)
        Catch ex As Exception
            Try
                regpath = RegistryHandler.GetValue.GetStringValue(True, "software\VMware, Inc.\VMware VDM", "ClientInstallPath", False)
            Catch ex2 As Exception
                regpath = ""
            End Try
        End Try

        If regpath.Length > 0 Then
            ' A trailing backslash is ensured so that file names can simply be appended.
            If Not regpath.EndsWith("\") Then regpath += "\"
            Misc.Writelog("Checking for vmware view / Omnissa Horizon client exe via registry key", 5)
            ' The first match wins, in this order: horizon-client.exe, bin\wswc.exe, wswc.exe,
            ' vmware-view.exe.
            If File.Exists(regpath & "horizon-client.exe") Then
                Misc.Writelog("Found Omnissa Horizon Executable horizon-client.exe", 5)
                exe = regpath & "horizon-client.exe"
            ElseIf File.Exists(regpath & "bin\wswc.exe") Then
                Misc.Writelog("Found Legacy View Client Executable bin\wswc.exe", 5)
                exe = regpath & "bin\wswc.exe"
            ElseIf File.Exists(regpath & "wswc.exe") Then
                Misc.Writelog("Found Legacy View Client Executable wswc.exe", 5)
                exe = regpath & "wswc.exe"
            ElseIf File.Exists(regpath & "vmware-view.exe") Then
                Misc.Writelog("Found Horizon View Client Executable vmware-view.exe", 5)
                exe = regpath & "vmware-view.exe"
            End If

        End If

        ' Profile paths are consulted only when the registry location gave no executable.
        If exe.Length <= 0 Then
            'fallback to profile paths
            Misc.Writelog("Checking for vmware view client exe via profile paths key", 5)
            Dim paths() As String = GLOBALS.TKProfile.ClientPaths.VMWareApplication.Split(";"c)
            ' Exit For stops at the first path holding any candidate. An earlier path with
            ' wswc.exe therefore beats a later path with horizon-client.exe.
            For Each path In paths
                regpath = Misc.ExpandVariables(path)
                If Not regpath.EndsWith("\") Then regpath += "\"
                If File.Exists(regpath & "horizon-client.exe") Then
                    Misc.Writelog("Found Omnissa Horizon Executable horizon-client.exe", 5)
                    exe = regpath & "horizon-client.exe"
                    Exit For
                ElseIf File.Exists($"{regpath}bin\wswc.exe") Then
                    Misc.Writelog("Found Legacy View Client Executable bin\wswc.exe", 5)
                    exe = $"{regpath}bin\wswc.exe"
                    Exit For
                ElseIf File.Exists($"{regpath}wswc.exe") Then
                    Misc.Writelog("Found Legacy View Client Executable wswc.exe", 5)
                    exe = $"{regpath}wswc.exe"
                    Exit For
                ElseIf File.Exists($"{regpath}vmware-view.exe") Then
                    Misc.Writelog("Found Horizon View Client Executable vmware-view.exe", 5)
                    exe = $"{regpath}vmware-view.exe"
                    Exit For
                End If
            Next

        End If

        ' Returns an empty string when nothing was found, so callers must check the length before
        ' launching.
        Return exe

    End Function

End Module
