' Runs the kiosk startup sequence: it flags debug mode from the Ctrl key and the registry, waits
' for a network and for the background service, and then builds the main window from the loaded
' profile. State is shared through Variables and Globals. DebugMode, startupDebug and splashhidden
' decide whether the network wait runs, and Globals.TKProfile decides which tabs, browser, audio
' and taskbar pieces are built. DoLayout can run again with relaunch set, which skips the steps
' meant only for a first start.
Imports System.IO
Imports System.Net.NetworkInformation
Imports System.ServiceProcess
Imports System.Threading
Imports DevExpress.XtraBars
Imports DevExpress.XtraSplashScreen
Imports ThinKiosk.Common
Imports ThinKiosk.Common.QuickFind
Imports ThinKiosk.Configuration
Imports ThinKiosk.Resources
Imports PrileRex.Core.Utils

Module Startup

    'For WinPe waitfornetwork bypass
    Public bwaitfornetwork As Boolean = True

    ''' <summary>
    ''' Blocks the calling thread while no network is reported, polling once a second and showing
    ''' the splash cancel option meanwhile. A nonzero waitfornetwork registry value skips the wait
    ''' entirely; a failed read counts as zero, so the wait runs.
    ''' </summary>
    Public Sub waitfornetwork(frmWindow As frmWindow)

        Dim _waitfornetwork As Integer = 0
        Dim _settingsdelay As Boolean = False

        Try
            _waitfornetwork = RegistryHandler.GetValue.GetIntValue(True, "software\thinkiosk", "waitfornetwork", False)
        Catch ex As Exception
            _waitfornetwork = 0
        End Try

        If _waitfornetwork = 0 Then

            If Variables.DebugMode = False Then

                If Variables.splashhidden = False Then

                    Dim gotifaceup As Boolean = False

                    Writelog("checking network connectivity: " & CStr(NetworkInterface.GetIsNetworkAvailable), 5)

                    If Not NetworkInterface.GetIsNetworkAvailable Then

                        If Not Variables.startupDebug Then

                            Writelog("Waiting for a network connection...", 9)

                            ' The loop also ends if bwaitfornetwork turns False. time counts polls
                            ' up to 90, and the next poll then logs and exits, so the wait tops
                            ' out at about 91 one-second sleeps.
                            Dim time As Integer = 0
                            While bwaitfornetwork
                                ' This is set on every pass, so any run through the loop leads to
                                ' the extra five-second pause below. That holds even when the
                                ' network is found on the first check.
                                gotifaceup = True

                                If NetworkInterface.GetIsNetworkAvailable Then
                                    If SplashScreenManager.Default Is Nothing Then
                                        Exit While
                                    Else
                                        SplashScreenManager.Default.SendCommand(frmSplashScreen.SplashScreenCommand.CancelVisibility, False)
                                        Exit While
                                    End If
                                End If

                                If SplashScreenManager.Default IsNot Nothing Then SplashScreenManager.Default.SendCommand(frmSplashScreen.SplashScreenCommand.CancelVisibility, True)

                                ' _settingsdelay makes the wifi option appear only once per call,
                                ' the first time wifi is reported available, rather than resending
                                ' it every second.
                                If Variables._wifiStatus.Available And _settingsdelay = False Then


                                    If SplashScreenManager.Default IsNot Nothing Then SplashScreenManager.Default.SendCommand(frmSplashScreen.SplashScreenCommand.WifiVisibility, True)

                                    _settingsdelay = True

                                End If

                                Writelog("checking wifi availability: " & Variables._wifiStatus.Available.ToString(), 3)

                                System.Threading.Thread.Sleep(1000)

                                If time < 90 Then
                                    time = time + 1
                                Else
                                    Writelog("Network was unavailable during startup", 1)

                                    Exit While

                                End If

                            End While

                            ' The pause is skipped only when the loop body never ran because
                            ' bwaitfornetwork was already False.
                            If gotifaceup Then
                                gotifaceup = False
                                Writelog("Waiting for network to be available", 9)
                                Thread.Sleep(5000)
                            End If

                            If SplashScreenManager.Default IsNot Nothing Then SplashScreenManager.Default.SendCommand(frmSplashScreen.SplashScreenCommand.WifiVisibility, False)
                            If SplashScreenManager.Default IsNot Nothing Then SplashScreenManager.Default.SendCommand(frmSplashScreen.SplashScreenCommand.CancelVisibility, False)

                        Else

                            Writelog("Suppressed network settings as debug window is active", 3)

                        End If

                    End If

                Else

                    Writelog("suppressed wait for network as splash screen not visible", 2)

                End If
            Else
                Writelog("suppressed wait for network as debug mode visible", 2)
            End If


        End If

    End Sub

    ''' <summary>
    ''' Each source can only turn debug flags on, never off. The Ctrl test needs exactly
    ''' Keys.Control, so Ctrl combined with another modifier does not count. Registry read failures
    ''' are swallowed and leave the flags as they were. Ctrl sets only DebugMode, while the
    ''' StartupDebug values also set startupDebug.
    ''' </summary>
    Public Sub handledebug(ByVal mk As Keys)

        Writelog("Checking for debug neccessity", 5)

        If mk = Keys.Control Then
            Writelog("debug mode flagged via ctrl key", 3)
            Variables.DebugMode = True
        End If

        Try
            ' By the log text, the True call reads the machine value and the False call below
            ' reads the per-user value under the same path; either one set to 1 is enough.
            If RegistryHandler.GetValue.GetIntValue(True, Variables.userpath, "StartupDebug", False) = 1 Then
                Writelog("debug mode flagged via machine startupdebug key", 4)
                Variables.DebugMode = True
                Variables.startupDebug = True
            End If
        Catch ex As Exception

        End Try

        Try
            If RegistryHandler.GetValue.GetIntValue(False, Variables.userpath, "StartupDebug", False) = 1 Then
                Writelog("debug mode flagged via user startupdebug key", 4)
                Variables.DebugMode = True
                Variables.startupDebug = True
            End If
        Catch ex As Exception

        End Try

        Try
            ' SuperVerboseDebug is read only from the machine value and does not by itself open
            ' the debug window.
            If RegistryHandler.GetValue.GetIntValue(True, Variables.userpath, "SuperVerboseDebug", False) = 1 Then
                Writelog("super verbose debug mode flagged via machine startupdebug key", 4)
                Variables.superverbose = True
            End If
        Catch ex As Exception

        End Try

        If Variables.DebugMode Then
            Writelog("Debug mode flagged", 4)
            dodebugwindow()
        End If

    End Sub

    ''' <summary>
    ''' Errors while closing the splash screen are ignored, so the debug form is still shown.
    ''' </summary>
    Public Sub dodebugwindow()
        Writelog("Handling a request for the debug window", 3)
        Try
            If SplashScreenManager.Default IsNot Nothing Then SplashScreenManager.CloseDefaultSplashScreen()
        Catch ex As Exception

        End Try
        frmDebug.Show()
    End Sub

    ''' <summary>
    ''' Polls the service named by %SERVICE_NAME% until it is running and reports ready. The test i
    ''' &lt;= 10 passes for i from 0 to 10, so there are eleven attempts with a one-second sleep
    ''' after each. Timing out only logs, and startup goes on either way.
    ''' </summary>
    Public Sub WaitForService()
        Writelog("Waiting for service to be ready...", 9)

        Const attempts As Integer = 10

        Dim i As Integer = 0
        Dim ready As Boolean = False

        While i <= attempts
            i = i + 1
            Try
                Using svc As New ServiceController(Configuration.Macros.ExpandMacros("%SERVICE_NAME%"))

                    If svc.Status = ServiceControllerStatus.Running Then
                        'lets check
                        Dim regkey As String = ""
                        ' On a 64-bit OS, the key is read under Wow6432Node, the registry view
                        ' used by 32-bit processes.
                        If OSDetection.Is64BitOperatingSystem Then
                            regkey = "SOFTWARE\Wow6432Node\ThinKiosk\ConnectionInfo"

                        Else
                            regkey = "SOFTWARE\ThinKiosk\ConnectionInfo"
                        End If
                        ' A ServiceReady value of 0 counts as ready. Exit While leaves before the
                        ' sleep, so a ready service costs no extra second.
                        If RegistryHandler.GetValue.GetIntValue(True, regkey, "ServiceReady", False) = 0 Then

                            ready = True : Exit While
                        End If
                    ElseIf svc.Status = ServiceControllerStatus.Stopped Then
                        ' A stopped service gets a start request, and the next attempt checks
                        ' again. Pending states simply wait for the next attempt.
                        Try
                            Writelog("Service stopped, attempting to start.", 3)
                            svc.Start()
                        Catch oex As Exception
                            Writelog("Exception starting service.", 1)
                        End Try

                    End If

                End Using
            Catch ex As Exception
                Writelog("Exception while checking service status: " & ex.Message, 2)
            End Try
            System.Threading.Thread.Sleep(1000)
        End While

        If ready Then
            Writelog("Service is online and ready, lets go.", 3)
        Else
            Writelog("a Timeout occurred while waiting for the service to be ready, continuing", 2)
        End If

    End Sub

    ''' <summary>
    ''' Acts only when shell monitoring is on in the profile. It kills TKEmShell instances in this
    ''' session and leaves those in other sessions alone. It then launches a fresh one from the
    ''' application folder, passing this process's id and executable name as -pid= and -name=. Kill
    ''' errors are ignored and launch errors are only logged.
    ''' </summary>
    Public Sub handleTKEmShell()

        If Globals.TKProfile.ThinKiosk.EnableShellMonitoring Then

            Writelog("Emergency Shell monitoring enabled", 3)

            For Each item As Process In Process.GetProcessesByName("TKEmShell")
                If item.SessionId = Process.GetCurrentProcess.SessionId Then
                    Try
                        Writelog("closing an instance of TKEmShell", 3)
                        item.Kill()
                    Catch ex As Exception

                    End Try
                End If
            Next

            Dim shellbin As String = My.Application.Info.DirectoryPath + "\TKEmShell.exe"

            If IO.File.Exists(shellbin) Then
                Writelog("launching TKEmShell", 3)

                Try

                    Dim myemprocess As New Process
                    Dim myemStartInfo As New ProcessStartInfo

                    myemStartInfo.FileName = shellbin
                    myemStartInfo.Arguments = "-pid=" & Process.GetCurrentProcess.Id & " -name=" & Process.GetCurrentProcess.ProcessName + ".exe"

                    myemprocess.StartInfo = myemStartInfo
                    myemprocess.Start()

                Catch ex As Exception
                    Writelog("exception launching tkemshell.exe", 3)
                End Try

            Else
                Writelog("Could not Find TKEmShell binary", 1)
            End If

        End If

    End Sub

    ''' <summary>
    ''' In Imprivata mode, the in-memory profile is overridden so that sessions close on logoff and
    ''' a manual logoff performs the LogOff power action.
    ''' </summary>
    Public Sub DoProfile()
        If IsImprivataMode() Then
            Globals.TKProfile.Applications.LoginOptions.CloseSessionsOnLogoff = True
            'Take care with this
            Globals.TKProfile.Applications.LoginOptions.ManualLogoffAction = New Configuration.Profile.ValueBool(Of Configuration.Profile.PowerAction)(True, Profile.PowerAction.LogOff)
        End If
    End Sub

    ''' <summary>
    ''' Sends the ExeExclusions command to the service. Only when the call succeeds and b1 comes
    ''' back True does it close the splash, click the Windows Explorer button, allow the form to
    ''' close and call Application.Exit. Application.Exit returns to the caller instead of ending
    ''' the process at once, so the True result is what stops DoLayout from building further.
    ''' </summary>
    Public Function doinclusionexclusions(ByRef frmwindow As frmWindow) As Boolean
        Dim dt As New IPCData With {.Command = [Shared].Comms.IPCCommand.ExeExclusions}
        If ProcessComms.ServiceComms.ClientSend2WithResult(dt, 0) = True Then
            If dt.b1 Then
                Writelog("Closing Down and Unlocking", 9)
                If SplashScreenManager.Default IsNot Nothing Then SplashScreenManager.CloseDefaultSplashScreen()
                frmwindow.bbiWindowsExplorer.PerformClick()
                ThinKiosk.UI.Variables.AllowedToClose = True
                Application.Exit()

                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Builds the main window from the profile in a fixed order. With relaunch True, it skips SMTP
    ''' validation, the background colour, the Receiver prelaunch, Citrix prompts, RDP client
    ''' settings and IE prompt killing. The broker status query is best effort, and any failure is
    ''' swallowed.
    ''' </summary>
    Public Sub DoLayout(ByRef frmwindow As frmWindow, relaunch As Boolean)
        Try
            Writelog("Requesting Broker Status...", 5)
            Dim IPC2 As New IPCData With {.Command = [Shared].Comms.IPCCommand.GetBrokerStatus}
            If ProcessComms.ServiceComms.ClientSend2WithResult(IPC2, 0) = True Then
                Writelog(String.Format("Received Broker Status... {0}", IIf(IPC2.b1 = True, "online", "offline")), 5)
                Variables.Eventy.RaiseSetConnectionState(IPC2.b1)
            End If
        Catch ex As Exception

        End Try

        ' Once the exclusion path has started shutting the application down, nothing else is
        ' built.
        If doinclusionexclusions(frmwindow) = True Then
            Exit Sub
        End If

        If relaunch = False Then
            Writelog("Validating SMTP Details...", 9)
            ProcessPolicy.validatesmtp()
        End If

        Writelog("Handling TKEmSHell...", 5)

        handleTKEmShell()

        ProcessPolicy.BuildAdminTools(frmwindow)

        Writelog("Updating Clock...", 9)

        ThinKioskCode.updateclock()

        If relaunch = False Then
            Writelog("Setting Skin...", 9)

            If Globals.IsEnterpriseLicensed Then

                Writelog("Setting Background Colour...", 9)

                ProcessPolicy.SetBGColour()
            End If

        End If

        Writelog("Building Form...", 9)

        ProcessPolicy.BuildForm(frmwindow)

        Writelog("Building Form Buttons...", 9)

        ProcessPolicy.BuildRibbonAndSubBar(frmwindow)

        ' Tabbed browsing is switched off in the profile before the browser configuration below is
        ' read from it, so that configuration never sees it enabled without an Enterprise licence.
        If Globals.IsEnterpriseLicensed = False And Globals.TKProfile.SecureBrowser.EnableTabbedBrowsing = True Then
            Writelog("DoLayout/Startup Tabbed browser check-------- Enterprise License not detected but tabbed browsing is on", 3)
            Misc.RaiseMsgBox(Language.Strings.LicenseErrTitle, Language.Strings.BrowserLicensingError, 2)
            Globals.TKProfile.SecureBrowser.EnableTabbedBrowsing = False
        End If

        Writelog("Initializing web subsystem from profile...", 9)
        If Globals.TKProfile.SecureBrowser.Enabled Then
            Try
                ' On failure, a warning is shown and layout continues without assigning
                ' DefaultConfiguration here.
                Web.WebManager.DefaultConfiguration = Web.BrowserConfiguration.FromProfile(Globals.TKProfile, Globals.IsEnterpriseLicensed)
            Catch ex As Exception
                Misc.RaiseMsgBox("%PRODUCT_NAME%", Language.Strings.UrlFilteringLoadError, DialogTypeEnum.MSGBoxWarning)
            End Try
        End If

        Writelog("Loading audio settings from profile...", 9)

        ' The second argument is True only for an Enterprise licence on a first start; a relaunch
        ' always passes False.
        AudioHelper.LoadFromProfile(Globals.TKProfile, Globals.IsEnterpriseLicensed And relaunch = False)

        Writelog("Building Receiver tab...", 9)

        ProcessPolicy.BuildReceiverTab(frmwindow)

        Writelog("Building Apps Tab...", 9)

        ProcessPolicy.BuildAppsTab(frmwindow)

        Writelog("Building Application List...", 9)

        ProcessPolicy.buildappslist(frmwindow)

        If relaunch = False Then

            Writelog("Processing Receiver Prelaunch...", 9)

            ApplicationHandlers.ProcessAutoLaunchReceiver()

        End If

        If relaunch = False Then
            Writelog("Handing Citrix Prompts...", 9)

            ProcessPolicy.autoacceptcitrixprompts()

            Writelog("Handing RDP Client Settings...", 9)

            ProcessPolicy.rdpclientsettings()

        End If

        Writelog("Handling storefront...", 9)

        ProcessPolicy.HandleReceiverTab()

        Writelog("Initialising quick find...", 9)

        InitialiseQuickFind(frmwindow)

        Writelog("Cleanup...", 9)

        ProcessPolicy.LastMinuteChecks(frmwindow)

        If relaunch = False Then
            ProcessPolicy.KillIEPrompts()
        End If

        Writelog("Handling Magic Filter...", 9)

        ProcessPolicy.handlemagicfilter()

        ProcessPolicy.CustomiconsandLabels(frmwindow)

        If Globals.IsEnterpriseLicensed = True Then

            Writelog("Building taskbar and checking UWP support...", 9)

            ' Both taskbar options come straight from the profile, and this step runs only with an
            ' Enterprise licence.
            ThinKioskStartup.LaunchTaskBar(Globals.TKProfile.ComputerSettings.SessionSettings.EnableUWPSupport, Globals.TKProfile.ThinKiosk.ShowTaskbar)

        End If

        If Globals.TKProfile.SecureBrowser.Enabled Then

            frmwindow.webBrowserControl.NavigateHome()

        End If

        frmwindow.HandleResize()


    End Sub

    ''' <summary>
    ''' Quick find is offered only when the profile allows it and at least one source exists. The
    ''' sources are the apps tiles when applications are enabled, and web favourites when the secure
    ''' browser is enabled with one or more sites. Otherwise the control is disabled and hidden, and
    ''' no searchers are added.
    ''' </summary>
    Private Sub InitialiseQuickFind(frmWindow As frmWindow)
        Dim appsEnabled As Boolean = Globals.TKProfile.Applications.Enabled
        Dim browserEnabled As Boolean = Globals.TKProfile.SecureBrowser.Enabled And Globals.TKProfile.SecureBrowser.Sites.Count > 0

        Dim allowedByProfile As Boolean = Globals.TKProfile.Applications.ShowQuickFind And (appsEnabled Or browserEnabled)

        With frmWindow.quickFindControl
            If allowedByProfile Then
                If appsEnabled Then
                    .SearchableObjects.Add(New TileControlSearcher(frmWindow.tilecApps))
                End If
                If browserEnabled Then
                    .SearchableObjects.Add(New WebFavouritesSearcher(frmWindow))
                End If
                ' Puts the control in the tile control's top-right corner, 12 pixels in. For
                ' example, tiles at Left 0, Top 50 and Width 800 with a 200-wide control give X =
                ' 800 - 200 - 12 = 588 and Y = 62.
                .Location = New Point(frmWindow.tilecApps.Left + frmWindow.tilecApps.Width - frmWindow.quickFindControl.Width - 12, frmWindow.tilecApps.Top + 12)
                .ViewState = QuickFindViewStates.Collapsed
            End If
            .Enabled = allowedByProfile
            .Visible = allowedByProfile
        End With
    End Sub

End Module
