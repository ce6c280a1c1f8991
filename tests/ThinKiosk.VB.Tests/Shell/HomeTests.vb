Imports System.IO
Imports System.Linq
Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports PrileRex.Core.Products
Imports Newtonsoft.Json
Imports [Shared].Comms.IPCCommand
Imports ThinKiosk.Common
Imports ThinKiosk.Configuration.Profile
Imports ThinKiosk.UI

Namespace Shell

    ' The Home page and the status bar of the main window, on the default profile, with the
    ' machine service replaced by a recorder of what the window sends.
    <Collection("ShellWindow")>
    Public Class HomeTests

        Private ReadOnly _sent As New List(Of IPCData)

        Private Function NewWindow() As frmWindow
            Misc.SetupLogging()
            Globals.TKProfile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk)
            Globals.IsEnterpriseLicensed = False
            ThinKiosk.UI.Variables._osv = New PrileRex.Core.Utils.OSDetection()
            ProcessComms.ServiceComms = New ProcessComms(Function(data, timeout)
                                                             _sent.Add(JsonConvert.DeserializeObject(Of IPCData)(Text.Encoding.Unicode.GetString(data)))
                                                             Return Nothing
                                                         End Function)
            ThinKioskStartup._frmWindow = New frmWindow()
            Return ThinKioskStartup._frmWindow
        End Function

        ' A control a user clicks lies inside every parent up to its visible form.
        Private Shared Function CanBeClicked(c As Control) As Boolean
            Dim bounds = c.RectangleToScreen(c.ClientRectangle)
            Dim p = c.Parent
            Do While p IsNot Nothing
                If Not p.RectangleToScreen(p.ClientRectangle).Contains(bounds) Then Return False
                p = p.Parent
            Loop
            Return c.Visible AndAlso c.FindForm().Visible
        End Function

        ' Runs a click while a timer answers its dialogs: answer(form) is called for each open form
        ' but the main one on every tick; after 60 s every such form is closed, so the test fails
        ' instead of hanging.
        Friend Shared Sub Drive(main As Form, click As Action, answer As Action(Of Form))
            Using t As New Timer With {.Interval = 200}
                Dim ticks As Integer = 0
                AddHandler t.Tick, Sub()
                                       ticks += 1
                                       For Each form As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x IsNot main).ToList()
                                           If ticks > 300 Then form.Close() Else answer(form)
                                       Next
                                   End Sub
                t.Start()
                click()
                t.Stop()
            End Using
        End Sub

        ' The Windows applets are host programs: stand-ins of the same names on PATH write down how
        ' they were started; the log once it holds each expected line (up to 60 s).
        Private Shared Function WithFakeApplets(run As Action, ParamArray expected As String()) As String
            Dim dir = Path.Combine(Path.GetTempPath(), "applets" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(dir)
            Dim log = Path.Combine(dir, "log")
            For Each name In {"control", "rundll32", "rundll32.exe", "explorer.exe", "shutdown.exe"}
                File.WriteAllText(Path.Combine(dir, name), "#!/bin/sh" & vbLf & "echo ""$(basename $0) $*"" >> " & log & vbLf)
                Process.Start("chmod", "+x " & Path.Combine(dir, name)).WaitForExit(60000)
            Next
            Dim oldPath = Environment.GetEnvironmentVariable("PATH")
            Environment.SetEnvironmentVariable("PATH", dir & ":" & oldPath)
            Try
                run()
                BrowserTests.WaitUntil(Function() File.Exists(log) AndAlso expected.All(AddressOf File.ReadAllText(log).Contains))
                Return If(File.Exists(log), File.ReadAllText(log), "")
            Finally
                Environment.SetEnvironmentVariable("PATH", oldPath)
            End Try
        End Function

        <Fact>
        Public Sub PreferenceButtonsStartTheirAppletsOrDialogs()
            Using f = NewWindow()
                Dim lines = {"rundll32 shell32.dll,Control_RunDLL mmsys.cpl", "control timedate.cpl", "control desk.cpl",
                             "rundll32.exe shell32.dll,Control_RunDLL input.dll", "control main.cpl",
                             "explorer.exe shell:::{1FA9085F-25A2-489B-85D4-86326EEDCD87}", "control bthprops.cpl"}
                Dim log = WithFakeApplets(Sub()
                                              f.bbiSound.PerformClick()
                                              f.bbiDateTime.PerformClick()
                                              f.bbiDisplay.PerformClick()
                                              f.bbiKeyboard.PerformClick()
                                              f.bbiMouse.PerformClick()
                                              f.bbiWifi.PerformClick()
                                              f.bbiBluetooth.PerformClick()
                                              f.bbiTouchKeyboard.PerformClick() ' no on-screen keyboard here: logged, nothing started
                                          End Sub, lines)
                For Each line In lines
                    Assert.Contains(line, log)
                Next
                f.bbiPrinters.PerformClick()
                Dim printers = Application.OpenForms.OfType(Of frmPrinters).Single()
                printers.Close()
            End Using
        End Sub

        ' Restart asks first; on Yes the service hears of it, the window closes with the action and
        ' the start carries it out. Log off answered No does nothing; Lock locks at once.
        <Fact>
        Public Sub PowerButtonsConfirmTellTheServiceAndCloseWithTheAction()
            Using f = NewWindow()
                f.Show()
                f.tmrTicker.Stop()
                Drive(f, AddressOf f.bbiLogoff.PerformClick, Sub(form) form.Close())
                Assert.Empty(_sent.Where(Function(d) d.Command = ExecuteProfileChange))
                Assert.True(f.Visible)

                Dim started = {"rundll32.exe user32.dll,LockWorkStation", "shutdown.exe /r /f /t 0"}
                Dim log = WithFakeApplets(Sub()
                                              f.bbiLock.PerformClick()
                                              Drive(f, AddressOf f.bbiRestart.PerformClick, Sub(form) If form.GetType().Name.Contains("MessageBox") Then form.DialogResult = DialogResult.Yes)
                                              ThinKioskStartup.AfterClose()
                                          End Sub, started)
                Dim sent = _sent.Single(Function(d) d.Command = ExecuteProfileChange)
                Assert.Equal(CInt(ProfileChangeAction.RebootShutdown), sent.i1)
                Assert.Equal(CInt(PowerAction.Restart), sent.i2)
                Assert.True(f.IsDisposed)
                For Each line In started
                    Assert.Contains(line, log)
                Next
            End Using
        End Sub

        ' An SMTP server on 127.0.0.1 for one message: what the client sent, up to QUIT.
        Private Shared Function ReceiveOneMail(listener As TcpListener) As Task(Of String)
            Return Task.Run(Function()
                                Dim all As New Text.StringBuilder()
                                Using client = listener.AcceptTcpClient(), stream = client.GetStream(),
                                      reader As New StreamReader(stream), writer As New StreamWriter(stream) With {.AutoFlush = True, .NewLine = vbCrLf}
                                    client.ReceiveTimeout = 60000
                                    writer.WriteLine("220 test")
                                    Dim inData = False
                                    Do
                                        Dim line = reader.ReadLine()
                                        If line Is Nothing Then Exit Do
                                        all.AppendLine(line)
                                        If inData Then
                                            If line = "." Then inData = False : writer.WriteLine("250 queued")
                                        ElseIf line.StartsWith("DATA") Then
                                            inData = True : writer.WriteLine("354 go on")
                                        ElseIf line.StartsWith("QUIT") Then
                                            writer.WriteLine("221 bye") : Exit Do
                                        Else
                                            writer.WriteLine("250 ok")
                                        End If
                                    Loop
                                End Using
                                Return all.ToString()
                            End Function)
        End Function

        ' The screenshot dialog zooms to 1:1 on a click, copies, and mails the picture as a JPEG to
        ' the profile's SMTP server.
        <Fact>
        Public Sub ScreenshotIsZoomedCopiedAndMailedAsJpeg()
            Dim listener As New TcpListener(IPAddress.Loopback, 0)
            listener.Start()
            Dim mail = ReceiveOneMail(listener)
            Environment.SetEnvironmentVariable("temp", Path.GetTempPath()) ' as start.sh sets it
            Using f = NewWindow()
                With Globals.TKProfile.Administration.ScreenCapture
                    .SMTPServerName = "127.0.0.1"
                    .SMTPServerPort = CType(listener.LocalEndpoint, IPEndPoint).Port
                    .FromAddress = "kiosk@example.org"
                    .ToAddress = "helpdesk@example.org"
                    .Subject = "Kiosk screen"
                End With
                Dim zoomed As ImageLayout = ImageLayout.Zoom, copied = False, sent = False, clickable = False
                Drive(f, AddressOf f.bbiScreenShot.PerformClick,
                      Sub(form)
                          Dim shot = TryCast(form, frmScreenShot)
                          If shot Is Nothing Then
                              If form.GetType().Name.Contains("MessageBox") Then form.Close()
                          ElseIf Not sent Then
                              sent = True
                              GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(shot.pbScreenShot, {EventArgs.Empty})
                              zoomed = shot.pbScreenShot.BackgroundImageLayout
                              shot.bbiCopyToClipboard.PerformClick()
                              copied = Clipboard.ContainsImage()
                              shot.meBody.Text = "It froze."
                              clickable = CanBeClicked(shot.sbSend) AndAlso CanBeClicked(shot.txtTo) AndAlso CanBeClicked(shot.meBody)
                              shot.BeginInvoke(New Action(AddressOf shot.sbSend.PerformClick))
                          End If
                      End Sub)
                Assert.Equal(ImageLayout.None, zoomed)
                Assert.True(copied)
                Assert.True(clickable)
            End Using
            Assert.True(mail.Wait(60000))
            listener.Stop()
            Assert.Contains("Subject: Kiosk screen", mail.Result)
            Assert.Contains("It froze.", mail.Result)
            Assert.Matches("name=.*ScreenShot__.*\.jpg", mail.Result)
            Assert.Contains("/9j/", mail.Result) ' a JPEG's first bytes in base64
        End Sub

        ' A send that fails shows the error, keeps the dialog open and logs the failure.
        <Fact>
        Public Sub ScreenshotSendThatFailsIsLoggedAsFailed()
            Dim refusing As New TcpListener(IPAddress.Loopback, 0)
            refusing.Start()
            Dim port = CType(refusing.LocalEndpoint, IPEndPoint).Port
            Dim server = Threading.Tasks.Task.Run(Sub()
                                                       Using client = refusing.AcceptTcpClient(), writer As New StreamWriter(client.GetStream())
                                                           writer.Write("554 no mail service here" & vbCrLf) ' a server that refuses the session
                                                       End Using
                                                   End Sub)
            Using f = NewWindow()
                With Globals.TKProfile.Administration.ScreenCapture
                    .SMTPServerName = "127.0.0.1"
                    .SMTPServerPort = port
                    .FromAddress = "kiosk@example.org"
                    .ToAddress = "helpdesk@example.org"
                End With
                SyncLock Misc.DebugLog : Misc.DebugLog.Clear() : End SyncLock
                Dim sent = False, errorShown = False
                Drive(f, AddressOf f.bbiScreenShot.PerformClick,
                      Sub(form)
                          Dim shot = TryCast(form, frmScreenShot)
                          If shot Is Nothing Then
                              If form.GetType().Name.Contains("MessageBox") Then errorShown = True : form.Close() : Application.OpenForms.OfType(Of frmScreenShot).Single().Close()
                          ElseIf Not sent Then
                              sent = True
                              shot.BeginInvoke(New Action(AddressOf shot.sbSend.PerformClick))
                          End If
                      End Sub)
                Assert.True(errorShown)
                Dim lines = Misc.DebugLog.Select(Function(d) d.Message).ToList()
                Assert.Contains(lines, Function(l) l.StartsWith("Screenshoot was not sent"))
                Assert.DoesNotContain(lines, Function(l) l.Contains("sent successfully"))
            End Using
            refusing.Stop()
        End Sub

        <Fact>
        Public Sub AboutShowsHostUserProfileAndFileVersions()
            Using f = NewWindow()
                ThinKiosk.UI.Variables.ActiveProfileName = "Lobby"
                ThinKiosk.UI.Variables.ActiveProfileRevision = 7
                f.bbiAbout.PerformClick()
                Using about = Application.OpenForms.OfType(Of frmAbout).Single()
                    Assert.Equal(Dns.GetHostName(), about.lcComputerName.Text)
                    Assert.Equal(System.Security.Principal.WindowsIdentity.GetCurrent().Name, about.lcUser.Text)
                    Assert.Equal("Lobby", about.lcProfileName.Text)
                    Assert.Equal("7", about.lcProfileRevision.Text)
                    Assert.Contains(about.lv.Items.Cast(Of ListViewItem), Function(i) i.Text.EndsWith("ThinKiosk.exe") AndAlso i.SubItems(1).Text <> "")
                    Assert.DoesNotContain(about.GroupControl4.Controls.Cast(Of Control), Function(c) c.Text.StartsWith("Label"))
                End Using
            End Using
        End Sub

        ' The 1.5 s ticker writes the clock, reads the battery (no battery reading here: the item is
        ' hidden) and goes on to switch the Wi-Fi poll on.
        <Fact>
        Public Sub TickerShowsTheClockAndGetsPastTheBattery()
            Using f = NewWindow()
                Globals.TKProfile.Appearance.RibbonStatusBar.Clock = Clock.time
                Dim before = Date.Now.ToString("h:mm tt", Globalization.CultureInfo.InvariantCulture)
                f.Show()
                f.bsiTime.Caption = ""
                Dim deadline = Date.Now.AddSeconds(60)
                Do While Not f.tmrWifi.Enabled AndAlso Date.Now < deadline
                    Application.DoEvents()
                    For Each form As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x IsNot f).ToList()
                        form.Close() ' an error dialog of the tick
                    Next
                    Threading.Thread.Sleep(50)
                Loop
                f.tmrTicker.Stop()
                Assert.Contains(f.bsiTime.Caption, {before, Date.Now.ToString("h:mm tt", Globalization.CultureInfo.InvariantCulture)})
                Assert.Equal(DevExpress.XtraBars.BarItemVisibility.Never, f.bbiBattery.Visibility)
                Assert.True(f.tmrWifi.Enabled)
            End Using
        End Sub

        ' No wireless adapter here: the Wi-Fi poll shows the LAN icon (63) or no network (64);
        ' a click opens the network picker.
        <Fact>
        Public Sub WifiPollShowsTheNetworkIconAndAClickOpensThePicker()
            Using f = NewWindow()
                Globals.IsEnterpriseLicensed = True ' a test may set the flags behind the licence check
                Dim expected = If(PrileRex.Core.Utils.Environment.GetLocalIPAddress(True, True) IsNot Nothing, 63, 64)
                f.Show()
                f.tmrTicker.Stop()
                Assert.Equal(expected, f.bbiwifistatus.ImageIndex)
                f.bbiwifistatus.ImageIndex = -1
                f.tmrWifi.Interval = 100
                f.tmrWifi.Start()
                Dim deadline = Date.Now.AddSeconds(60)
                Do While f.bbiwifistatus.ImageIndex = -1 AndAlso Date.Now < deadline
                    Application.DoEvents()
                Loop
                f.tmrWifi.Stop()
                Assert.Equal(expected, f.bbiwifistatus.ImageIndex)
                f.bbiwifistatus.PerformClick()
                Dim picker = Application.OpenForms.OfType(Of ThinKiosk.WiFi.frmWiFi).Single()
                Assert.True(Screen.GetWorkingArea(picker).Contains(picker.Bounds)) ' opened from the status bar at the screen's foot
                picker.Close()
                Globals.IsEnterpriseLicensed = False
            End Using
        End Sub

    End Class

End Namespace
