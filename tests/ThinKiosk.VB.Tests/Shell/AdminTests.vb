Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports Newtonsoft.Json
Imports PrileRex.Core.Products
Imports IPCCommand = [Shared].Comms.IPCCommand
Imports ThinKiosk.Common
Imports ThinKiosk.Configuration.Profile
Imports ThinKiosk.UI

Namespace Shell

    ' The Admin page's buttons, on the main window as the start creates it; the machine service
    ' answers each command as accepted and keeps what it was sent.
    <Collection("ShellWindow")>
    Public Class AdminTests

        Private Shared ReadOnly Utf16 As New UnicodeEncoding(False, False)
        Private ReadOnly Sent As New List(Of [Shared].Comms.IPCData)

        Private Function NewWindow() As frmWindow
            Misc.SetupLogging()
            Globals.TKProfile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk)
            ProcessComms.ServiceComms = New ProcessComms(Function(data, timeout)
                                                             Dim request = JsonConvert.DeserializeObject(Of [Shared].Comms.IPCData)(Utf16.GetString(data))
                                                             Sent.Add(request)
                                                             request.Success = True
                                                             Return Utf16.GetBytes(JsonConvert.SerializeObject(request))
                                                         End Function)
            ThinKioskStartup._frmWindow = New frmWindow()
            Return ThinKioskStartup._frmWindow
        End Function

        ' Runs action while a timer hands each open dialog to answer; after 10 s every dialog is
        ' closed, so the test fails instead of hanging.
        Private Shared Sub WithDialogs(main As Form, answer As Action(Of Form), action As Action)
            Using t As New Timer With {.Interval = 200}
                Dim ticks As Integer = 0
                AddHandler t.Tick, Sub()
                                       ticks += 1
                                       For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           If form Is main Then Continue For
                                           If ticks > 50 Then form.Close() Else answer(form)
                                       Next
                                   End Sub
                t.Start()
                action()
                t.Stop()
            End Using
        End Sub

        Private Shared Function TempFolder() As String
            Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "tk-admin-" & Guid.NewGuid().ToString("N"))).FullName
        End Function

        <Fact>
        Public Sub AdminToolsStartTheirPrograms()
            ' control and taskmgr are found on PATH, where the test puts scripts that note their start.
            Dim bin = TempFolder(), ran = Path.Combine(bin, "ran")
            For Each name In {"control", "taskmgr.exe"}
                File.WriteAllText(Path.Combine(bin, name), "#!/bin/sh" & vbLf & "echo ""$(basename $0) $*"" >> " & ran & vbLf)
                Process.Start("chmod", "+x " & Path.Combine(bin, name)).WaitForExit(60000)
            Next
            Dim oldPath = Environment.GetEnvironmentVariable("PATH")
            Environment.SetEnvironmentVariable("PATH", bin & Path.PathSeparator & oldPath)
            Try
                Using f = NewWindow()
                    f.bbiinetcpl.PerformClick()
                    f.bbiTaskMgr.PerformClick()
                    ' cmd, mstsc and explorer are started by their Windows paths, missing on this host.
                    Assert.Throws(Of FileNotFoundException)(Sub() f.bbiCMD.PerformClick())
                    Assert.Throws(Of FileNotFoundException)(Sub() f.bbiRDP.PerformClick())
                    Assert.Throws(Of FileNotFoundException)(Sub() f.bbiWindowsExplorer.PerformClick())
                    Assert.Equal(IPCCommand.TASK_EXPLORER, Sent.Single().Command)
                End Using
            Finally
                Environment.SetEnvironmentVariable("PATH", oldPath)
            End Try
            Dim deadline = Now.AddSeconds(60)
            While (Not File.Exists(ran) OrElse File.ReadAllLines(ran).Length < 2) AndAlso Now < deadline
                Threading.Thread.Sleep(100)
            End While
            Assert.Equal({"control inetcpl.cpl", "taskmgr.exe"}, File.ReadAllLines(ran).Select(Function(l) l.Trim()).OrderBy(Function(l) l))
        End Sub

        <Fact>
        Public Sub ExportLogsZipsTheLogsTheInventoryAndTheProfile()
            Dim appdata = TempFolder(), zip = Path.Combine(appdata, "logs.zip")
            Dim oldAppdata = {Environment.GetEnvironmentVariable("Appdata"), Environment.GetEnvironmentVariable("appdata")}
            Environment.SetEnvironmentVariable("Appdata", appdata)
            Environment.SetEnvironmentVariable("appdata", appdata)
            Try
                Using f = NewWindow()
                    Misc.Writelog("export probe", 3)
                    ' The save dialog is answered as a user picks a file: its name is set and confirmed.
                    WithDialogs(f, Sub(dialog)
                                       f.sfdLogs.FileName = zip
                                       GetType(FileDialog).GetMethod("OnFileOk", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.sfdLogs, {New System.ComponentModel.CancelEventArgs()})
                                       dialog.Close()
                                   End Sub, AddressOf f.BBIExportLogs.PerformClick)
                End Using
            Finally
                Environment.SetEnvironmentVariable("Appdata", oldAppdata(0))
                Environment.SetEnvironmentVariable("appdata", oldAppdata(1))
            End Try
            Using archive = IO.Compression.ZipFile.OpenRead(zip)
                Dim text = Function(name As String) New StreamReader(archive.GetEntry(name).Open()).ReadToEnd()
                Assert.Contains("export probe", text("debugwindow.txt"))
                Assert.Contains("OperatingSystem:", text("systemdetails.xml"))
                Assert.Equal(TKProfile.Export(Globals.TKProfile), text("LocalProfile.json"))
            End Using
        End Sub

        <Fact>
        Public Sub SavedProfileFromTheEditorGoesToTheService()
            Dim file = Path.Combine(TempFolder(), "LocalProfile.json")
            Dim profile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk)
            profile.Administration.UnlockPassword = "unlock-hash"
            profile.ThinKiosk.KioskBar.TimeFormat = Clock.Hidden
            IO.File.WriteAllText(file, JsonConvert.SerializeObject(New PrileRex.Management.Interface.DeviceProfile With {.ProfileName = "Kiosk", .ProfileData = TKProfile.Export(profile)}))
            Dim before = IO.File.ReadAllText(file)
            Dim served = Globals.LocalProfileFilename
            Globals.LocalProfileFilename = file
            Using f = NewWindow()
                WithDialogs(f, Sub(dialog)
                                   Dim editor = TryCast(dialog, ThinKiosk.EditorClient.frmMain)
                                   If editor IsNot Nothing Then
                                       editor.Controls.Find("ceCustomTitle", True).OfType(Of DevExpress.XtraEditors.CheckEdit).First().Checked = True
                                       editor.Controls.Find("teCustomTitle", True).First().Text = "Front desk"
                                       If editor.SaveProfile() Then editor.Close()
                                   Else
                                       dialog.Close() ' the notice that the profile was updated
                                   End If
                               End Sub, AddressOf f.bbiProfileEditor.PerformClick)
            End Using
            Globals.LocalProfileFilename = served
            Dim request = Sent.Single()
            Assert.Equal(IPCCommand.ReplaceProfileFile, request.Command)
            Assert.Equal(file, request.s1)
            Assert.NotEqual(before, IO.File.ReadAllText(file))
            Assert.Contains("Front desk", IO.File.ReadAllText(file))
        End Sub

        <Fact>
        Public Sub DebugWindowShowsTheLiveLogPausesClearsAndSaves()
            Using f = NewWindow()
                f.bbiDebug.PerformClick()
                Dim debug = ThinKiosk.UI.My.MyProject.Forms.frmDebug
                Try
                    Assert.True(debug.Visible)
                    Misc.Writelog("live line", 3)
                    Assert.Contains(debug.lstLog.Items.Cast(Of String), Function(l) l.EndsWith("live line"))
                    debug.sbPauseResume.PerformClick()
                    Misc.Writelog("paused line", 3)
                    Assert.DoesNotContain(debug.lstLog.Items.Cast(Of String), Function(l) l.EndsWith("paused line"))
                    debug.ceAlwaysOnTop.Checked = True
                    Assert.True(debug.TopMost)
                    Dim saved = Path.Combine(TempFolder(), "debug.txt")
                    debug.sfd.FileName = saved
                    GetType(FileDialog).GetMethod("OnFileOk", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(debug.sfd, {New System.ComponentModel.CancelEventArgs()})
                    Assert.Equal(debug.lstLog.Items.Count, File.ReadAllLines(saved).Length)
                    debug.sbClear.PerformClick()
                    Assert.Empty(debug.lstLog.Items)
                Finally
                    debug.Close()
                End Try
            End Using
        End Sub

        <Fact>
        Public Sub DisableAutologonAsksTheServiceThenLogsOff()
            Using f = NewWindow()
                f.Show()
                f.tmrTicker.Stop() ' its battery read is a Windows host call
                WithDialogs(f, Sub(dialog) dialog.DialogResult = DialogResult.Yes, AddressOf f.bbiDisableAutologon.PerformClick)
                Assert.Contains(Sent, Function(d) d.Command = IPCCommand.DisableAutoLogon)
                Assert.True(f.ClosePowerActionEnabled)
                Assert.Equal(PowerAction.Logoff, f.ClosePowerAction)
            End Using
        End Sub

        <Fact>
        Public Sub ProfileViewerShowsTheProfileAndAMissingMachineLogIsReported()
            Dim shown As New List(Of String)
            Using f = NewWindow()
                Dim answer = Sub(dialog As Form)
                                 Dim viewer = TryCast(dialog, frmProfileViewer)
                                 shown.Add(If(viewer Is Nothing, "message", viewer.meProfile.Text))
                                 dialog.Close()
                             End Sub
                WithDialogs(f, answer, AddressOf f.bbiViewProfile.PerformClick)
                machinelogpath = Path.Combine(TempFolder(), "MachineService.log")
                WithDialogs(f, answer, AddressOf f.bbiViewMachineLog.PerformClick)
            End Using
            Assert.Equal(Newtonsoft.Json.Linq.JToken.Parse(TKProfile.Export(Globals.TKProfile)).ToString(Formatting.Indented), shown(0))
            Assert.Equal("message", shown(1))
        End Sub

    End Class

End Namespace
