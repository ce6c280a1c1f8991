Imports System.IO
Imports System.Threading
Imports System.Xml.Linq
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports PrileRex.Core.Logging
Imports UserInitTK

Namespace UserInit

    ''' <summary>
    ''' UserInitTK's jobs, through its own form (MONO_IOMAP=all, as build.sh sets; the registry is
    ''' Mono's, HKLM written as root, where value names are case-sensitive: the code reads "stubpath").
    ''' </summary>
    Public Class UserInitTests
        Private Const Components As String = "SOFTWARE\Microsoft\Active Setup\installed components"
        Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), "uitk_" & Guid.NewGuid().ToString("N"))

        Public Sub New()
            Directory.CreateDirectory(_dir)
            Using k = Registry.CurrentUser.CreateSubKey("Software\ThinKiosk")
                k.DeleteValue("HasRunIEStub", False)
                k.DeleteValue("userint", False)
            End Using
        End Sub

        Private Shared Sub SetActiveSetup(enabled As Integer)
            Using k = Registry.LocalMachine.CreateSubKey("Software\ThinKiosk")
                k.SetValue("EnableActiveSetup", enabled, RegistryValueKind.DWord)
            End Using
        End Sub

        Private Shared Function UserValue(name As String) As Object
            Using k = Registry.CurrentUser.OpenSubKey("Software\ThinKiosk")
                Return k.GetValue(name)
            End Using
        End Function

        ''' <summary>The program as it starts at sign-in: mono UserInitTK.exe, Exclude set in its config.</summary>
        Private Sub RunProgram(exclude As String)
            Dim exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UserInitTK.exe")
            Dim config = XDocument.Load(exe & ".config")
            config.Descendants("setting").Single(Function(s) s.@name = "Exclude").Element("value").Value = exclude
            config.Save(exe & ".config")
            Dim start As New ProcessStartInfo("mono", """" & exe & """") With {.UseShellExecute = False, .RedirectStandardError = True}
            start.EnvironmentVariables("systemroot") = _dir
            start.EnvironmentVariables("appdata") = _dir
            Using program = Process.Start(start)
                Assert.True(program.WaitForExit(60000))
                Assert.True(program.ExitCode = 0, program.StandardError.ReadToEnd())
            End Using
        End Sub

        ''' <summary>
        ''' Two entries, one excluded: only the other runs, is marked done for the user, and does
        ''' not run at the next sign-in; then the trace is there and userinit.exe was started.
        ''' </summary>
        <Fact>
        Public Sub ActiveSetupRunsOnlyEntriesNotDoneAndNotExcluded()
            Dim torun = "{" & Guid.NewGuid().ToString() & "}", excluded = "{" & Guid.NewGuid().ToString() & "}"
            For Each id In {torun, excluded}
                Using k = Registry.LocalMachine.CreateSubKey(Components & "\" & id)
                    k.SetValue("stubpath", "touch " & Path.Combine(_dir, id))
                    k.SetValue("Version", "1,0")
                End Using
            Next
            Dim userinit = Path.Combine(_dir, "system32", "userinit.exe"), handedover = Path.Combine(_dir, "handedover")
            Directory.CreateDirectory(Path.GetDirectoryName(userinit))
            File.WriteAllText(userinit, "#!/bin/sh" & vbLf & "touch " & handedover & vbLf)
            Process.Start("chmod", "+x " & userinit).WaitForExit()
            SetActiveSetup(1)
            Try
                RunProgram(excluded)
                Assert.True(File.Exists(Path.Combine(_dir, torun)))
                Assert.False(File.Exists(Path.Combine(_dir, excluded)))
                Using done = Registry.CurrentUser.OpenSubKey(Components & "\" & torun)
                    Assert.Equal("1,0", done.GetValue("Version"))
                    Assert.Null(done.GetValue("async"))
                End Using
                Assert.Null(Registry.CurrentUser.OpenSubKey(Components & "\" & excluded))
                Assert.Equal(1, UserValue("HasRunIEStub"))
                Assert.True(File.Exists(Path.Combine(_dir, "PrileRex", "ThinKiosk", "activesetup.txt")))
                Assert.True(SpinWait.SpinUntil(Function() File.Exists(handedover), 60000))

                File.Delete(Path.Combine(_dir, torun))
                RunProgram(excluded)
                Assert.False(File.Exists(Path.Combine(_dir, torun)))
            Finally
                SetActiveSetup(0)
                For Each id In {torun, excluded}
                    Registry.LocalMachine.DeleteSubKeyTree(Components & "\" & id, False)
                    Registry.CurrentUser.DeleteSubKeyTree(Components & "\" & id, False)
                Next
            End Try
        End Sub

        ''' <summary>
        ''' An entry whose stub cannot start (its program is missing) does not stop the entries after
        ''' it in the same pass: they still run.
        ''' </summary>
        <Fact>
        Public Sub ActiveSetupGoesOnPastAStubThatCannotStart()
            Dim ids = Enumerable.Range(0, 3).Select(Function(i) "{" & Guid.NewGuid().ToString() & "}").ToList()
            ' The pass takes the user's entries in the registry's order: the first of them gets the missing program.
            For Each id In ids
                Registry.CurrentUser.CreateSubKey(Components & "\" & id).Close()
            Next
            Dim missing As String
            Using user = Registry.CurrentUser.OpenSubKey(Components)
                missing = user.GetSubKeyNames().First(Function(n) ids.Contains(n))
            End Using
            For Each id In ids
                Using k = Registry.LocalMachine.CreateSubKey(Components & "\" & id)
                    k.SetValue("stubpath", If(id = missing, Path.Combine(_dir, "setup", "setup.exe"), "touch " & Path.Combine(_dir, id)))
                    k.SetValue("Version", "1,0")
                End Using
            Next
            SetActiveSetup(1)
            Try
                RunProgram("")
                For Each id In ids.Where(Function(i) i <> missing)
                    Assert.True(File.Exists(Path.Combine(_dir, id)), id & " did not run")
                Next
            Finally
                SetActiveSetup(0)
                For Each id In ids
                    Registry.LocalMachine.DeleteSubKeyTree(Components & "\" & id, False)
                    Registry.CurrentUser.DeleteSubKeyTree(Components & "\" & id, False)
                Next
            End Try
        End Sub

        ''' <summary>
        ''' Active Setup off: ie4uinit is looked for (absent here, so the flag stays unset for the
        ''' next sign-in); meanwhile a user's close is refused and safeclose ends the program.
        ''' </summary>
        <Fact>
        Public Sub IEStubPathAndCloseOnlyBySafeclose()
            SetActiveSetup(0)
            Environment.SetEnvironmentVariable("appdata", _dir)
            Vars.oktoclose = False
            Dim refused As Boolean = False
            ' Mono's WinForms synchronization context posts to one control, made by the first thread
            ' that asks for it: the test's thread, which lives on, not the form's, which ends (the
            ' async work of later tests would wait for it for ever).
            Dim unused As New WindowsFormsSynchronizationContext()
            Dim ui As New Thread(
                Sub()
                    Dim form As New StartupProgressForm()
                    ' The worker reports to the form's thread: safeclose comes once its work is written.
                    Dim poll As New System.Windows.Forms.Timer With {.Interval = 100}
                    AddHandler poll.Tick, Sub()
                                              If UserValue("userint") Is Nothing Then Return
                                              poll.Stop()
                                              form.safeclose()
                                          End Sub
                    AddHandler form.Shown, Sub()
                                               form.Close()
                                               refused = Not form.IsDisposed AndAlso form.Visible
                                               poll.Start()
                                           End Sub
                    Application.Run(form)
                End Sub)
            ui.SetApartmentState(ApartmentState.STA)
            ui.Start()
            Assert.True(ui.Join(60000))
            Assert.True(refused)

            Assert.True(SpinWait.SpinUntil(Function() UserValue("userint") IsNot Nothing, 60000))
            Logger.CLogger.DisableFileTracing()
            Assert.Contains("Could not find IE Stubpath item", CStr(UserValue("userint")))
            Assert.Null(UserValue("HasRunIEStub"))
        End Sub

    End Class

End Namespace
