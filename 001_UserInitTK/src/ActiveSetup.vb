Imports Microsoft.Win32
Imports PrileRex.Core.Logging

''' <summary>
''' Per-user Active Setup. The machine lists its components under HKLM ...\Installed Components\{id}
''' (StubPath, Version); a component is done for the user when the user's hive holds the same key
''' with the same Version. A component not done and not excluded gets its user key written with
''' the Version and flagged async = 1, which ActiveSetupWorker.getasyncflags runs and clears.
''' </summary>
Public Module ActiveSetup

    Public Sub writedebug(ByVal message As String)
        Logger.CLogger.Log(message)
    End Sub

    ' The same paths as ActiveSetupWorker.getasyncflags, in both hives.
    Private Function componentspath(ByVal architecture As String) As String
        If architecture = "32bit" Then
            Return "SOFTWARE\wow6432node\Microsoft\Active Setup\installed components"
        End If
        Return "SOFTWARE\Microsoft\Active Setup\installed components"
    End Function

    ''' <summary>
    ''' Makes sure the user's hive holds the Installed Components key of this view.
    ''' </summary>
    Public Sub checkkeys(ByVal architecture As String)
        Registry.CurrentUser.CreateSubKey(componentspath(architecture)).Close()
        writedebug("checked user keys: " & architecture)
    End Sub

    ''' <summary>
    ''' Flags each machine component that is not done for the user and not excluded.
    ''' </summary>
    Public Sub comparekeys(ByVal architecture As String)
        Dim apath As String = componentspath(architecture)
        Using machinekeys As RegistryKey = Registry.LocalMachine.OpenSubKey(apath), userkeys As RegistryKey = Registry.CurrentUser.OpenSubKey(apath, True)
            If machinekeys Is Nothing Then
                writedebug("no machine components: " & architecture)
                Return
            End If

            For Each akey As String In machinekeys.GetSubKeyNames()
                If exclusionlist.Exists(Function(x) String.Equals(x, akey, StringComparison.OrdinalIgnoreCase)) Then
                    writedebug("excluded: " & akey)
                    Continue For
                End If

                Dim version As String
                Using machinekey As RegistryKey = machinekeys.OpenSubKey(akey)
                    version = CStr(machinekey.GetValue("Version", ""))
                End Using

                Using userkey As RegistryKey = userkeys.OpenSubKey(akey)
                    If userkey IsNot Nothing AndAlso CStr(userkey.GetValue("Version", "")) = version Then
                        Continue For
                    End If
                End Using

                writedebug("to run: " & akey & " version " & version)
                Using userkey As RegistryKey = userkeys.CreateSubKey(akey)
                    userkey.SetValue("Version", version)
                    userkey.SetValue("async", 1, RegistryValueKind.DWord)
                End Using
                HasWorkToDo = True
            Next
        End Using
    End Sub

End Module
