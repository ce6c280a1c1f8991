Imports System.IO
Imports System.Linq
Imports System.Threading
Imports System.Windows.Forms
Imports DevExpress.XtraSplashScreen
Imports Microsoft.Win32
Imports Newtonsoft.Json
Imports PrileRex.Core.Products
Imports ThinKiosk.Common
Imports ThinKiosk.Configuration.Profile
Imports ThinKiosk.UI

Namespace Shell

    ' The shell's start and life cycle: splash, load, the service's callbacks, close, relaunch, language, exit.
    <Collection("ShellWindow")>
    Public Class StartupTests

        Private Shared Function NewWindow() As frmWindow
            Misc.SetupLogging()
            SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext()) ' as the program's message loop has: awaits come back to the window's thread
            Globals.TKProfile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk)
            ProcessComms.ServiceComms = New ProcessComms(Function(data, timeout) Nothing)
            ThinKiosk.UI.Variables.AllowedToClose = False
            ThinKioskStartup._frmWindow = New frmWindow()
            ThinKioskStartup._frmWindow.Show()
            ThinKioskStartup._frmWindow.tmrTicker.Stop() ' its battery read is a Windows host call
            Return ThinKioskStartup._frmWindow
        End Function

        ' Runs a click whose handler asks Yes/No; a timer gives the answer (None: the dialog closes itself, the ticks keep its loop awake)
        ' and after 10 s closes every dialog, so the test fails instead of hanging.
        Private Shared Sub ClickAnswering(click As Action, answer As DialogResult)
            Using t As New System.Windows.Forms.Timer With {.Interval = 200}
                Dim ticks As Integer = 0
                AddHandler t.Tick, Sub()
                                       ticks += 1
                                       For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           If form.Modal AndAlso (answer <> DialogResult.None OrElse ticks > 50) Then form.DialogResult = If(ticks > 50, DialogResult.Cancel, answer)
                                       Next
                                   End Sub
                t.Start()
                click()
                t.Stop()
            End Using
            Application.DoEvents()
        End Sub

        <Fact>
        Public Sub SplashShowsStatusItsCancelEndsTheNetworkWaitAndWiFiOpensThePicker()
            Misc.SetupLogging()
            Startup.bwaitfornetwork = True
            SplashScreenManager.ShowForm(GetType(frmSplashScreen))
            Try
                Dim splash = Application.OpenForms.OfType(Of frmSplashScreen)().Single()
                Misc.Writelog("Waiting for a network connection...", 9)
                SplashScreenManager.Default.SendCommand(frmSplashScreen.SplashScreenCommand.CancelVisibility, True)
                splash.BeginInvoke(New Action(AddressOf splash.sbCancel.PerformClick)) ' clicked while the start's thread sleeps in the wait
                Dim deadline = Date.Now.AddSeconds(60)
                While Startup.bwaitfornetwork AndAlso Date.Now < deadline
                    Thread.Sleep(100)
                End While
                Assert.Equal("Waiting for a network connection...", splash.Invoke(Function() CType(splash.Controls.Find("progressPanel1", True)(0), DevExpress.XtraWaitForm.ProgressPanel).Caption))
                Assert.False(Startup.bwaitfornetwork)
                Assert.False(splash.sbCancel.Enabled)
                ThinKiosk.UI.Variables._osv = New PrileRex.Core.Utils.OSDetection()
                SplashScreenManager.Default.SendCommand(frmSplashScreen.SplashScreenCommand.WifiVisibility, True)
                splash.Invoke(New Action(AddressOf splash.sbWiFi.PerformClick))
                Dim picker = Application.OpenForms.OfType(Of ThinKiosk.WiFi.frmWiFi)().Single()
                picker.Invoke(New Action(AddressOf picker.Close))
            Finally
                SplashScreenManager.CloseDefaultSplashScreen()
                Startup.bwaitfornetwork = True
            End Try
        End Sub

        <Fact>
        Public Sub StartLoadsTheProfileAndLoadingTheWindowClosesTheSplash()
            Dim profile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk)
            profile.Appearance.Language.UseLanguage.Enabled = True
            profile.Appearance.Language.UseLanguage.Data = LanguageCode.DE
            Dim profileFile = Globals.LocalProfileFilename
            Globals.LocalProfileFilename = Path.GetTempFileName()
            File.WriteAllText(Globals.LocalProfileFilename, JsonConvert.SerializeObject(New PrileRex.Management.Interface.DeviceProfile With {.ProfileName = "Lobby", .ProfileData = TKProfile.Export(profile)}))
            Dim culture = Thread.CurrentThread.CurrentUICulture
            Thread.CurrentThread.CurrentUICulture = Globalization.CultureInfo.GetCultureInfo("en-US") ' a user's UI language, not Mono's invariant one
            Registry.CurrentUser.CreateSubKey("Software\ThinKiosk").SetValue("StartupDebug", 1)
            Try
                ThinKioskStartup.AcceptOtherInstances = False
                Using f = ThinKioskStartup.Start({})
                    Assert.NotNull(SplashScreenManager.Default)
                    Assert.Equal("Lobby", ThinKiosk.UI.Variables.ActiveProfileName)
                    Assert.Equal("de", Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName)
                    f.Show()
                    f.tmrTicker.Stop()
                    Assert.Null(SplashScreenManager.Default)
                    Assert.True(ThinKiosk.UI.Variables.DebugMode)
                    Assert.True(Application.OpenForms.OfType(Of frmDebug)().Single().Visible)
                    Assert.True(ThinKioskStartup.AcceptOtherInstances)
                    ThinKioskStartup.AfterClose()
                End Using
            Finally
                Registry.CurrentUser.CreateSubKey("Software\ThinKiosk").DeleteValue("StartupDebug", False)
                ThinKiosk.UI.Variables.DebugMode = False
                ThinKiosk.UI.Variables.startupDebug = False
                For Each d In Application.OpenForms.OfType(Of frmDebug)().ToList() : d.Close() : Next
                Thread.CurrentThread.CurrentUICulture = culture
                File.Delete(Globals.LocalProfileFilename)
                Globals.LocalProfileFilename = profileFile
            End Try
        End Sub

        ' `ThinKiosk -debug`: the switch is read before the window loads, whose first lines are
        ' logged to the debug window it opens.
        <Fact>
        Public Sub DebugSwitchStartsWithTheDebugWindow()
            Dim profileFile = Globals.LocalProfileFilename
            Globals.LocalProfileFilename = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".json") ' none: the default profile
            Try
                Using f = ThinKioskStartup.Start({"-debug"})
                    f.Show()
                    f.tmrTicker.Stop()
                    Assert.True(Application.OpenForms.OfType(Of frmDebug)().Single().Visible)
                    ThinKioskStartup.AfterClose()
                End Using
            Finally
                ThinKiosk.UI.Variables.DebugMode = False
                ThinKiosk.UI.Variables.IHaveNoProfile = False
                For Each d In Application.OpenForms.OfType(Of frmDebug)().ToList() : d.Close() : Next
                SplashScreenManager.CloseDefaultSplashScreen()
                Globals.LocalProfileFilename = profileFile
            End Try
        End Sub

        ' The service is joined before the window loads: a close-down it sends meanwhile, answered as taken,
        ' closes the window once it has loaded.
        <Fact>
        Public Sub CloseDownWhileStartingClosesTheWindowOnceLoaded()
            Dim profileFile = Globals.LocalProfileFilename
            Globals.LocalProfileFilename = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".json") ' none: the default profile
            Try
                Using f = ThinKioskStartup.Start({})
                    Assert.True(FromService(New IPCData With {.Command = [Shared].Comms.IPCCommand.PipeRaiseCloseDown}).Success)
                    f.Show()
                    f.tmrTicker.Stop()
                    Application.DoEvents()
                    Assert.False(f.Visible)
                    ThinKioskStartup.AfterClose()
                End Using
            Finally
                ThinKiosk.UI.Variables.IHaveNoProfile = False
                SplashScreenManager.CloseDefaultSplashScreen()
                Globals.LocalProfileFilename = profileFile
            End Try
        End Sub

        ' The service's requests arrive on a pool thread, as the comms channel hands them on.
        Private Shared Function FromService(request As IPCData) As IPCData
            Return FromService(JsonConvert.SerializeObject(request))
        End Function

        Private Shared Function FromService(json As String) As IPCData
            Dim answer As Task(Of String) = Nothing
            ClickAnswering(Sub()
                               answer = Task.Run(Function() ClientPipeServerCallback.DoPipeServerCallback2(json))
                               Dim deadline = Date.Now.AddSeconds(60)
                               While Not answer.IsCompleted AndAlso Date.Now < deadline
                                   Application.DoEvents()
                                   Thread.Sleep(10)
                               End While
                           End Sub, DialogResult.None) ' the progress dialogs the commands show close themselves
            Return JsonConvert.DeserializeObject(Of IPCData)(answer.Result)
        End Function

        <Fact>
        Public Sub ServiceCallbacksSetTheBrokerIconUnlockLockRedrawAndClose()
            Using f = NewWindow()
                Assert.True(FromService(New IPCData With {.Command = [Shared].Comms.IPCCommand.PipeRaiseBrokerStatus, .b1 = True}).Success)
                Assert.Equal(6, f.bbiConnection.ImageIndex)
                FromService(New IPCData With {.Command = [Shared].Comms.IPCCommand.PipeRaiseAdminAction, .i1 = PrileRex.Management.Interface.AdminAction.UnlockScreen})
                Assert.True(f.rpAdmin.Visible)
                FromService(New IPCData With {.Command = [Shared].Comms.IPCCommand.PipeRaiseAdminAction, .i1 = PrileRex.Management.Interface.AdminAction.LockScreen})
                Assert.False(f.rpAdmin.Visible)
                Assert.False(FromService("not json").Success)
                FromService(New IPCData With {.Command = [Shared].Comms.IPCCommand.SecurityCentreSettings, .i1 = 24})
                Assert.False(f.SecurityCentreNotificationRecevied) ' Init's Wi-Fi report, not the security centre's
                FromService(New IPCData With {.Command = [Shared].Comms.IPCCommand.SecurityCentreSettings, .i1 = 21})
                Assert.True(f.SecurityCentreNotificationRecevied) ' kept for the ticker's check
                Globals.TKProfile.Appearance.ShowMaximised = False
                Globals.TKProfile.Appearance.WindowPercent = 50
                FromService(New IPCData With {.Command = [Shared].Comms.IPCCommand.PipeRaiseVisibilityRedraw})
                Assert.InRange(f.Width, Screen.GetWorkingArea(f).Width \ 2 - 10, Screen.GetWorkingArea(f).Width \ 2) ' half the screen, less the new border
                FromService(New IPCData With {.Command = [Shared].Comms.IPCCommand.PipeRaiseCloseDown})
                Assert.False(f.Visible)
            End Using
        End Sub

        <Fact>
        Public Sub CloseIsRefusedUnlessExitIsConfirmed()
            Using f = NewWindow()
                f.Close()
                Assert.True(f.Visible)
                ClickAnswering(AddressOf f.bbiExit.PerformClick, DialogResult.No)
                Assert.True(f.Visible)
                ClickAnswering(AddressOf f.bbiExit.PerformClick, DialogResult.Yes)
                Assert.False(f.Visible)
            End Using
        End Sub

        <Fact>
        Public Sub AdminRestartAsksTheServiceToRelaunchThenCloses()
            Using f = NewWindow()
                Dim sent As New List(Of IPCData)
                Dim encoding As New Text.UnicodeEncoding(False, False)
                Dim answer As Boolean = False
                ProcessComms.ServiceComms = New ProcessComms(Function(data, timeout)
                                                                 Dim request = JsonConvert.DeserializeObject(Of IPCData)(encoding.GetString(data))
                                                                 sent.Add(request)
                                                                 Return If(answer, encoding.GetBytes(JsonConvert.SerializeObject(New IPCData With {.Command = request.Command, .Success = True})), Nothing)
                                                             End Function)
                ClickAnswering(AddressOf f.bbiRestartThinKiosk.PerformClick, DialogResult.Yes)
                Assert.True(f.Visible) ' no service answered: the shell keeps running
                answer = True
                ClickAnswering(AddressOf f.bbiRestartThinKiosk.PerformClick, DialogResult.Yes)
                Assert.False(f.Visible)
                Dim relaunch = sent.Last()
                Assert.Equal([Shared].Comms.IPCCommand.CMD_DRELAUNCH, relaunch.Command)
                Assert.Equal(Process.GetCurrentProcess().Id, relaunch.i1)
            End Using
        End Sub

        <Fact>
        Public Sub LanguageButtonSavesTheChoiceAndRebuildsTheWindow()
            Dim culture = Thread.CurrentThread.CurrentUICulture
            Try
                Using f = NewWindow()
                    Dim before = f.bbiLangFrench
                    Dim shutdownPlace = f.bbiShutdown.Links(0).Bounds
                    f.bbiLangFrench.PerformClick()
                    f.tmrTicker.Stop() ' restarted by the rebuild
                    Assert.Equal("fr", Registry.CurrentUser.OpenSubKey("Software\ThinKiosk").GetValue("LastLanguage"))
                    Assert.Equal("fr", Thread.CurrentThread.CurrentUICulture.Name)
                    Assert.NotSame(before, f.bbiLangFrench)
                    Assert.Equal(f.bbiLangFrench.Caption, f.bsiLang.Hint)
                    Assert.Equal(shutdownPlace, f.bbiShutdown.Links(0).Bounds) ' the rebuilt ribbon keeps each item's place
                End Using
                ' A later start with RetainLastLanguage takes it up again.
                Thread.CurrentThread.CurrentUICulture = Globalization.CultureInfo.GetCultureInfo("en-US")
                Misc.SetupLogging()
                Globals.TKProfile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk)
                Globals.TKProfile.Appearance.Language.RetainLastLanguage = True
                Using New frmWindow()
                    Assert.Equal("fr", Thread.CurrentThread.CurrentUICulture.Name)
                End Using
            Finally
                Thread.CurrentThread.CurrentUICulture = culture
                Registry.CurrentUser.CreateSubKey("Software\ThinKiosk").DeleteValue("LastLanguage", False)
            End Try
        End Sub

        <Fact>
        Public Sub ExitFromALaterInstanceClosesTheLoadedWindow()
            Using f = NewWindow()
                ThinKioskStartup.AcceptOtherInstances = False
                ThinKioskStartup.NextInstance({"-exit"})
                Assert.True(f.Visible) ' still starting: ignored
                ThinKioskStartup.AcceptOtherInstances = True
                ThinKioskStartup.NextInstance({"-exit"})
                Assert.False(f.Visible)
            End Using
        End Sub

    End Class

End Namespace
