' Runs the main kiosk window's lifecycle: on load it wires the client event engine and system
' events to handlers, starts the ticker, applies the profile's theme and layout and then accepts
' requests from other instances. Many handlers are raised on background threads, so each one that
' touches controls first re-invokes itself on the UI thread through Me.Invoke and returns. Desktop
' start and end events hide or show the window and start the logoff timer or run the
' end-of-session process kills and power action. The logon API and connector refresh share one
' counter so that a call arriving while another is being processed is skipped. Window size and
' position come from a profile percentage of the screen's working area.
Imports ThinKiosk.UI.BrowserCode
Imports System.Net
Imports DevExpress.LookAndFeel
Imports DevExpress.Skins
Imports DevExpress.UserSkins
Imports DevExpress.Utils
Imports DevExpress.XtraSplashScreen
Imports ThinKiosk.Common
Imports ThinKiosk.Common.QuickFind
Imports ThinKiosk.Configuration.Profile
Imports ThinKiosk.Common.Globals

Imports Microsoft.Win32
Imports System.Threading
Imports DevExpress.XtraTab
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Partial Friend Class frmWindow
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Rebuilds _UseSecondaryBrokers by probing the beacon URLs of each connector that is enabled
    ''' and has its secondary enabled; a connector is added when a beacon answers outside 2xx or its
    ''' request throws.
    ''' </summary>
    Private Sub BeaconsThread()
        WriteLog("Starting beacon test", 5)
        ' The list is shared with other threads, so every change made here holds its lock; the
        ' lock is released between changes, so a reader can see a partly rebuilt list.
        SyncLock _UseSecondaryBrokers
            _UseSecondaryBrokers.Clear()
        End SyncLock
        For Each c As ThinKiosk.Configuration.Profile.Connector In Globals.TKProfile.Applications.VDIConnectors.Connectors
            If c.Enabled = True And c.SecondaryEnabled Then
                For Each bc As String In c.Beacons
                    Try
                        WriteLog($"Testing beacon {bc} for Connector {c.Primary.Name}", 5)
                        Dim bcrequest = DirectCast(HttpWebRequest.Create(bc), HttpWebRequest)
                        ' Both limits are one second, so an unreachable beacon holds up this loop
                        ' for about a second before the next one is tried.
                        bcrequest.ReadWriteTimeout = 1000
                        bcrequest.Timeout = 1000
                        ' HEAD asks only for the status line and headers, which is all the check
                        ' reads.
                        bcrequest.Method = "HEAD"
                        bcrequest.Accept = "*/*"
                        bcrequest.UserAgent = "ThinKiosk Client"
                        ' GetResponse raises a WebException for HTTP error statuses, so most
                        ' failing beacons reach the Catch below rather than the Case Else.
                        Using bcresponse As HttpWebResponse = DirectCast(bcrequest.GetResponse, HttpWebResponse)
                            Select Case bcresponse.StatusCode
                                ' Any status from 200 to 299 counts as reachable and changes
                                ' nothing.
                                Case 200 To 299
                                Case Else
                                    WriteLog($"Beacon {bc} failed. HTTP {bcresponse.StatusCode.ToString}", 3)
                                    SyncLock _UseSecondaryBrokers
                                        _UseSecondaryBrokers.Add(c)
                                    End SyncLock
                                    ' Leaves only this connector's beacon loop; the outer loop
                                    ' goes on to the next connector.
                                    Exit For
                            End Select
                        End Using
                    Catch ex As Exception
                        WriteLog($"Beacon {bc} failed. Exception {ex.Message}", 3)
                        SyncLock _UseSecondaryBrokers
                            _UseSecondaryBrokers.Add(c)
                        End SyncLock
                    End Try
                Next
            End If
        Next
        WriteLog("beacon test completed", 3)
    End Sub


    ''' <summary>
    ''' Handles a URL passed in from outside the window; it needs an enterprise licence and
    ''' HandleBrowserCalls, then brings the browser forward and navigates it.
    ''' </summary>
    Public Sub BrowserCallReceived(url As String)
        WriteLog("Browser call received: " & url, 5)
        If Globals.IsEnterpriseLicensed = True Then
            If Globals.TKProfile.SecureBrowser.HandleBrowserCalls = True Then
                Dim browserfound As Boolean = False
                If webBrowserControl.IsDisposed = False Then
                    ' The browser counts as found if its tab is already selected, or else after
                    ' clicking the ribbon or tab button, whichever is visible first, which
                    ' switches to the browser.
                    If tcMain.SelectedTabPage Is tpBrowser Then
                        browserfound = True
                    Else
                        If bbiBrowserrib.Visibility = BarItemVisibility.Always Then
                            bbiBrowserrib.PerformClick()
                            browserfound = True
                        Else
                            If bbiBrowserTab.Visibility = BarItemVisibility.Always Then
                                bbiBrowserTab.PerformClick()
                                browserfound = True
                            End If
                        End If
                    End If
                    If browserfound = True Then
                        WriteLog("Valid browser found!", 5)
                        webBrowserControl.Navigate(url)
                    Else
                        WriteLog("No valid Browser found for mutex URL call.", 4)
                    End If
                Else
                    WriteLog("Call received for URL, but the webbrowser is dispposed", 4)
                End If
            Else
                WriteLog("HTTP/HTTPS call blocked/not handled", 4)
            End If
        Else
            WriteLog("Not enterprise licensed, cannot handle http redirect", 3)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same browser search as BrowserCallReceived but is not gated by HandleBrowserCalls,
    ''' and it passes the whole SecureBrowserSite to Navigate instead of a URL string.
    ''' </summary>
    Friend Sub NavigateToSite(ByVal site As SecureBrowserSite)
        WriteLog("Navigating to site: " & site.Uri, 5)
        If Globals.IsEnterpriseLicensed = True Then
            Dim browserfound As Boolean = False
            If webBrowserControl.IsDisposed = False Then
                If tcMain.SelectedTabPage Is tpBrowser Then
                    browserfound = True
                Else
                    If bbiBrowserrib.Visibility = BarItemVisibility.Always Then
                        bbiBrowserrib.PerformClick()
                        browserfound = True
                    Else
                        If bbiBrowserTab.Visibility = BarItemVisibility.Always Then
                            bbiBrowserTab.PerformClick()
                            browserfound = True
                        End If
                    End If
                End If
                If browserfound = True Then
                    WriteLog("Valid browser found!", 5)
                    webBrowserControl.Navigate(site)
                Else
                    WriteLog("No valid Browser found for navigation", 4)
                End If
            Else
                WriteLog("Internal navigation received but the webbrowser is dispposed", 4)
            End If
        Else
            WriteLog("Not enterprise licensed, cannot navigate to site", 3)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when the requested skin is already active. Bonus skins are registered before
    ''' SetSkinStyle because GetTheme flags the Office and Foggy names with loadbonusskins, and
    ''' those must be registered before they can be selected.
    ''' </summary>
    Public Sub ApplySkin(ByVal skin As String, Optional loadbonusskins As Boolean = False)
        If UserLookAndFeel.Default.SkinName <> skin Then

            If loadbonusskins = True Then
                BonusSkins.Register()
            End If

            UserLookAndFeel.Default.SetSkinStyle(skin)
        End If
    End Sub

    Public Sub InitSkins()
        ' Lets the active skin paint the form's own title bar and border as well as its controls.
        SkinManager.EnableFormSkins()
        UserLookAndFeel.Default.SetSkinStyle("DevExpress Style")
    End Sub

    Private Sub DefaultFormLayout()
        ' With no close box and no tab headers, the user cannot close the window or switch pages
        ' directly; pages change through ribbon buttons, as BrowserCallReceived does with
        ' PerformClick.
        Me.CloseBox = False
        tcMain.ShowTabHeader = DefaultBoolean.False
    End Sub

    ''' <summary>
    ''' Runs when a desktop starts. While the kiosk is locked (admin ribbon page hidden) the window
    ''' is hidden unless the profile keeps it visible. Either logoff option then starts tmrLogoff.
    ''' </summary>
    Private Sub HandleDesktopStart()
        If Me.InvokeRequired Then
            Me.Invoke(Sub() HandleDesktopStart())
            Exit Sub
        End If

        If Globals.TKProfile.Applications.DontHideThinKioskWithResource = False Then
            If rpAdmin.Visible = False Then
                WriteLog("A desktop has started, hiding ThinKiosk beacuse the option not to hide is unchecked", 5)
                If Me.Visible = True Then
                    Me.Visible = False
                End If
            Else
                WriteLog("A desktop was launched, but I didnt hide because an admin has unlocked.", 5)
            End If
        End If

        If Globals.TKProfile.Applications.LoginOptions.LogoffOnSessionLaunch = True Or
            Globals.TKProfile.SecureBrowser.LogoffVDIResourcesAfterSessionLaunch = True Then
            ' If the timer is already running, a second start event arrived before the first
            ' logoff finished; it is logged at level 1 and the timer is left running.
            If tmrLogoff.Enabled = False Then
                tmrLogoff.Enabled = True
            Else
                WriteLog("a race condition was caught when invoking the tmrlogoff item", 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs when desktops end. Connection files are scrubbed and the window is shown again. The
    ''' end-of-session kills and power action run only when the kiosk is locked and processEvent is
    ''' True.
    ''' </summary>
    Private Sub HandleDesktopEnd(processEvent As Boolean)
        If Me.InvokeRequired Then
            Me.Invoke(Sub() HandleDesktopEnd(processEvent))
            Exit Sub
        End If

        scrubconnectionfiles()

        If Globals.TKProfile.Applications.DontHideThinKioskWithResource = False Then
            WriteLog("All desktops have ended, showing ThinKiosk.", 5)
            If Me.Visible = False Then
                Me.Visible = True
                ' The flag is cleared before the click so a queued connector logon runs once, on
                ' the first time the window becomes visible again.
                If _showConnectorLogonOnVisible = True Then
                    _showConnectorLogonOnVisible = False
                    bbiReceiverLogin.PerformClick()
                End If
            End If
        End If

        If rpAdmin.Visible = False Then
            If processEvent = True Then
                If Globals.TKProfile.Applications.WorkspaceControl.EndOfSessionAction.Enabled = True Then
                    Try
                        ' Kill failures are logged per process, and anything else thrown while
                        ' killing is swallowed by the outer Try so the power action below still
                        ' runs.
                        If Globals.TKProfile.Applications.WorkspaceControl.EndOfSessionEndProcesses.Enabled = True And
                           Globals.TKProfile.Applications.WorkspaceControl.EndOfSessionEndProcesses.Data.Count > 0 Then
                            For Each processname As String In Globals.TKProfile.Applications.WorkspaceControl.EndOfSessionEndProcesses.Data
                                WriteLog($"Killing all instances of {processname}", 5)
                                ' GetProcessesByName expects a name without its extension, so
                                ' "notepad.exe" becomes "notepad". The check is case-sensitive, so
                                ' "NOTEPAD.EXE" is searched for unchanged.
                                If processname.EndsWith(".exe") Then
                                    processname = processname.Remove(processname.Length - 4, 4)
                                End If

                                For Each p As Process In Process.GetProcessesByName(processname)
                                    Try
                                        WriteLog($"Killing {processname} : PID {p.Id.ToString}", 3)
                                        p.Kill()
                                    Catch ex As Exception
                                        WriteLog("Exception in KillProcess - " & ex.Message, 3)
                                    End Try
                                Next
                            Next
                        End If
                    Catch ex As Exception
                    End Try

                    ' LogOff, Restart and Shutdown store the action and close the form with
                    ' AllowedToClose set; LockScreen locks the kiosk; any other value does
                    ' nothing.
                    Select Case Globals.TKProfile.Applications.WorkspaceControl.EndOfSessionAction.Data
                        Case PowerAction.LogOff, PowerAction.Restart, PowerAction.Shutdown
                            ClosePowerActionEnabled = True
                            ClosePowerAction = Globals.TKProfile.Applications.WorkspaceControl.EndOfSessionAction.Data
                            AllowedToClose = True
                            Me.Close()
                        Case PowerAction.LockScreen
                            ThinKioskStartup.Lock()
                    End Select
                End If
            Else
                WriteLog("End Of Session action was supressed as the event was marked false", 5)
            End If
        Else
            WriteLog("End Of Session action was supressed as the Kiosk is unlocked", 5)
        End If
    End Sub

    Public Sub HandleResize()
        ' Raised on the pipe's and the system events' threads as well.
        If Me.InvokeRequired Then
            Me.Invoke(Sub() HandleResize())
            Exit Sub
        End If
        ' The maximised setting always comes from the profile, so a display change or resize
        ' request restores the configured size.
        DoResize(Globals.TKProfile.Appearance.ShowMaximised)
    End Sub

    ''' <summary>
    ''' Sets resize, move and border state, then sizes the window. Maximised means 100 percent, not
    ''' movable and a fixed border; otherwise the profile percentage is used and the border follows
    ''' NoWindowResizing.
    ''' </summary>
    Public Sub DoResize(showMaximised As Boolean)
        If Globals.TKProfile.Appearance.NoWindowResizing = True Then
            FormCanReSize = False
        Else
            FormCanReSize = True
        End If
        Dim windowpercentage As Integer
        Dim border As FormBorderStyle

        If showMaximised = True Then
            windowpercentage = 100
            FormIsMaximised = True
            moveable = False
            border = FormBorderStyle.Fixed3D
        Else
            ' Profile values below 0 or above 100 become 85. For example, 120 becomes 85, while 0
            ' passes here and is changed to 85 by the check below.
            If Globals.TKProfile.Appearance.WindowPercent < 0 Or Globals.TKProfile.Appearance.WindowPercent > 100 Then
                windowpercentage = 85
            Else
                windowpercentage = Globals.TKProfile.Appearance.WindowPercent
            End If

            FormIsMaximised = False
            moveable = True
            If Globals.TKProfile.Appearance.NoWindowResizing = True Then
                border = FormBorderStyle.Fixed3D
            Else
                border = FormBorderStyle.Sizable
            End If
        End If

        ' The second check also rejects 0, so SetWindowSize only ever receives a value from 1 to
        ' 100.
        If windowpercentage > 0 And windowpercentage <= 100 Then
            SetWindowSize(windowpercentage)
        Else
            SetWindowSize(85)
        End If

        Me.FormBorderStyle = border
    End Sub

    ''' <summary>
    ''' Sizes and centres the window within the working area of the screen it is on, which excludes
    ''' the taskbar. Values outside 0 (exclusive) to 100 are logged and ignored, leaving the window
    ''' unchanged.
    ''' </summary>
    Public Sub SetWindowSize(dbPercentage As Double)
        If dbPercentage > 100 Or dbPercentage <= 0 Then
            WriteLog("window size specified is not a valid percentage! (" & dbPercentage & ")%)", 1)
            Exit Sub
        End If

        dbPercentage = dbPercentage / 100.0

        Dim wa As Rectangle = Screen.GetWorkingArea(Me)

        ' Set the size.
        Dim newWidth As Integer = CInt(dbPercentage * wa.Width)
        Dim newHeight As Integer = CInt(dbPercentage * wa.Height)

        ' With a working area of 1920x1040 at (0,0) and 85 percent, the size is 1632x884. The left
        ' edge is (1920-1632)/2 = 144 and the top is (1040-884)/2 = 78. CInt rounds any half
        ' pixel.
        Dim posleft As Integer = CInt(wa.Left + (wa.Width - newWidth) / 2)
        Dim postop As Integer = CInt(wa.Top + (wa.Height - newHeight) / 2)

        Me.Size = New Size(newWidth, newHeight)
        Me.Location = New Point(posleft, postop)
    End Sub

    ''' <summary>
    ''' Maps the profile theme to a skin name and whether bonus skins are needed. result is False
    ''' when there is no enterprise licence or the theme is not listed, and then "DevExpress Style"
    ''' is returned.
    ''' </summary>
    Public Function GetTheme() As (result As Boolean, theme As String, loadbonusskins As Boolean)
        Dim reply As (result As Boolean, theme As String, loadbonusskins As Boolean)
        If Globals.IsEnterpriseLicensed = True Then
            Select Case Globals.TKProfile.Appearance.Theme
                Case Theme.Light
                    reply = (True, "DevExpress Style", False)
                Case Theme.Dark
                    reply = (True, "DevExpress Dark Style", False)
                Case Theme.Aquamarine
                    reply = (True, "Office 2010 Black", True)
                Case Theme.Blue
                    reply = (True, "Office 2010 Blue", True)
                Case Theme.Mist
                    reply = (True, "Office 2010 Silver", True)
                Case Theme.Foggy
                    reply = (True, "Foggy", True)
                Case Theme.Vista
                    reply = (True, "Office 2007 Black", True)
                Case Theme.VistaBlue
                    reply = (True, "Office 2007 Blue", True)
                Case Theme.VistaGreen
                    reply = (True, "Office 2007 Green", True)
                Case Theme.VistaPink
                    reply = (True, "Office 2007 Pink", True)
                Case Theme.VistaSilver
                    reply = (True, "Office 2007 Silver", True)
                Case Else
                    reply = (False, "DevExpress Style", False)
            End Select
        Else
            reply = (False, "DevExpress Style", False)
        End If

        Return reply
    End Function
    ''' <summary>
    ''' Applies the GetTheme skin. When result is False, it logs either the missing licence or the
    ''' unknown theme and falls back to "DevExpress Style" without bonus skins.
    ''' </summary>
    Private Sub SetTheme()
        Dim themeParams As (result As Boolean, theme As String, loadbonusskins As Boolean) = GetTheme()

        If themeParams.result = True Then
            ApplySkin(themeParams.theme, themeParams.loadbonusskins)
        Else
            If Globals.IsEnterpriseLicensed = False Then
                WriteLog("Reverted theme to grey, no license", 3)
            Else
                WriteLog("An unknown / incorrect theme was requested: " & Globals.TKProfile.Appearance.Theme.ToString, 4)
                WriteLog("Defaulting to grey theme", 1)
            End If
            ApplySkin("DevExpress Style")
        End If
    End Sub

    Public Sub Closedown()
        ' Each Me.Close in this file is preceded by AllowedToClose = True; here
        ' PowerActionInProgress is also set before closing.
        PowerActionInProgress = True
        AllowedToClose = True
        Me.Close()
    End Sub



    ''' <summary>
    ''' Marshals to the UI thread and shows the power warning form; if it is already visible, it is
    ''' only brought to the front, so repeated events do not open it twice.
    ''' </summary>
    Public Sub HandlePowerManagementShutdown()
        If Me.InvokeRequired Then
            Me.Invoke(Sub() HandlePowerManagementShutdown())
            Exit Sub
        End If

        If frmPowerWarning.Visible = True Then
            frmPowerWarning.BringToFront()
        Else
            frmPowerWarning.Show()
        End If
    End Sub

    ''' <summary>
    ''' Only logs user preference changes at level 5; UPCChanging below logs the matching
    ''' before-change event.
    ''' </summary>
    Private Sub UPCChanged(sender As Object, e As UserPreferenceChangedEventArgs)
        WriteLog("UPChanged " & e.Category.ToString, 5)
    End Sub

    Private Sub UPCChanging(sender As Object, e As UserPreferenceChangingEventArgs)
        WriteLog("UPChanging: " & e.Category.ToString, 5)
    End Sub

    ''' <summary>
    ''' Logs off the connector, shows the window and logs on with the supplied object. It runs only
    ''' when the shared counter goes from 0 to 1; otherwise the call is logged as suppressed.
    ''' </summary>
    Private Sub LogonAPICallReceived(logonobject As LogonAPIObject)
        If Me.InvokeRequired Then
            WriteLog("invoking logonapicall", 5)
            Me.Invoke(Sub() LogonAPICallReceived(logonobject))
            Exit Sub
        End If

        Try
            If Interlocked.Increment(_processingLogonAPICount) = 1 Then
                WriteLog("Processing LogonApiCall", 5)
                ConnectorLogoff()
                Me.Show()
                ConnectorDoLogon(logonobject, Nothing)
                WriteLog("LogonApiCall Complete", 5)
            Else
                WriteLog("Api logon call supressed as the system is busy processing another request", 5)
            End If
        Finally
            ' The decrement runs in both branches, so a suppressed call removes its own increment
            ' and the counter returns to the value held by the call in progress.
            Interlocked.Decrement(_processingLogonAPICount)
        End Try
    End Sub

    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Preference events are hooked first; they only feed the log.
        AddHandler SystemEvents.UserPreferenceChanged, AddressOf UPCChanged
        AddHandler SystemEvents.UserPreferenceChanging, AddressOf UPCChanging

        ' Records the managed thread id of the thread that loads the form, which is the UI thread.
        UIThread = Thread.CurrentThread.ManagedThreadId
        WriteLog("Registering Events...", 9)
        ' The event engine is created and every handler is attached before the network wait,
        ' profile load and layout that follow.
        Eventy = New ClientEventEngine
        AddHandler Eventy.CloseDown, AddressOf Closedown
        AddHandler Eventy.DesktopEnd, AddressOf HandleDesktopEnd
        AddHandler Eventy.DesktopStart, AddressOf HandleDesktopStart
        AddHandler Eventy.Unlock, AddressOf HandleUnlock
        AddHandler Eventy.Lock, AddressOf HandleLock


        ' HandleResize serves both display setting changes and the engine's resize request, and it
        ' marshals itself because both can arrive off the UI thread.
        AddHandler SystemEvents.DisplaySettingsChanged, AddressOf HandleResize
        AddHandler Eventy.ResizeMainForm, AddressOf HandleResize

        AddHandler Eventy.BrowserURLRequest, AddressOf BrowserCallReceived
        AddHandler Eventy.PowerManagementShutdown, AddressOf HandlePowerManagementShutdown

        AddHandler Eventy.SetConnectionState, AddressOf SetConnectionState

        AddHandler Eventy.SendToBack, AddressOf SendFormToBack
        AddHandler Eventy.RefreshConnector, AddressOf RefreshConnector

        ' Passes the modifier keys held down while the form loads.
        handledebug(Control.ModifierKeys)
        SetBluetoothIconVisibility()

        ReportWifi()


        ' On Vista or Windows 7 with enterprise licensing and Wi-Fi available, the helper
        ' executable next to the application is started with this process id and "/init".
        If IsEnterpriseLicensed = True And _wifiStatus.Available = True Then
            If _osv.IsWindows7 = True Or _osv.IsWindowsVista = True Then
                Dim p As New Process
                Dim psi As New ProcessStartInfo
                psi.FileName = My.Application.Info.DirectoryPath & "\ThinKiosk.WiFi.exe"
                psi.Arguments = (Process.GetCurrentProcess.Id.ToString) & " /init"
                p.StartInfo = psi
                p.Start()

            End If
        End If

        waitfornetwork(Me)

        If DebugMode = True Then
            dodebugwindow()
        End If

        If MainUIHidden = False Then
            Me.Opacity = 100
        Else
            Me.ShowInTaskbar = False
        End If

        WriteLog("Initializing audio system...", 9)


        AudioHelper.Initialize(Me)

        WriteLog("Registering logon API", 5)

        ' The logon and logoff API handlers are attached only after audio initialisation, just
        ' before the profile is loaded.
        AddHandler Eventy.LogonApiCall, AddressOf LogonAPICallReceived
        AddHandler Eventy.LogOffApiCall, AddressOf LogOffApiCallReceived

        DoProfile()


        WriteLog("Setting Theme Appearance", 9)

        ' The theme is applied after DoProfile, because GetTheme reads the profile's Appearance
        ' settings.
        SetTheme()



        ' RegisterHotKey is user32's: where no user32 exists (Mono) the window loads without its hot keys.
        Try : reghotkey() : Catch ex As EntryPointNotFoundException : End Try

        ' The ticker starts only after the profile, theme and hot keys are set up.
        tmrTicker.Enabled = True
        tmrTicker.Start()
        DefaultFormLayout()

        DoLayout(Me, False)

        ' Closes the splash screen only if one is showing.
        If SplashScreenManager.Default IsNot Nothing Then
            SplashScreenManager.CloseDefaultSplashScreen()
        End If

        ' Set as the last load step, once handlers, theme and layout are in place.
        ThinKioskStartup.AcceptOtherInstances = True
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)

        ' Only Ctrl alone with F counts, because Modifiers must equal Control exactly; the toggle
        ' works only on the apps page while quick find is visible.
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.F Then
            If tcMain.SelectedTabPage Is tpApps AndAlso quickFindControl.Visible = True Then
                If quickFindControl.ViewState = QuickFindViewStates.Hidden Then
                    quickFindControl.ViewState = QuickFindViewStates.QuickFind
                Else
                    quickFindControl.ViewState = QuickFindViewStates.Hidden
                End If
            End If
        End If
    End Sub



    ''' <summary>
    ''' Marshals to the UI thread and refreshes connector resources. It shares
    ''' _processingLogonAPICount with LogonAPICallReceived, so a refresh is skipped while a logon is
    ''' being processed and the reverse.
    ''' </summary>
    Private Sub RefreshConnector()
        If Me.InvokeRequired Then
            WriteLog("invoking RefreshConnector", 5)
            Me.Invoke(Sub() RefreshConnector())
            Exit Sub
        End If

        Try
            If Interlocked.Increment(_processingLogonAPICount) = 1 Then
                WriteLog("Processing RefreshConnector", 5)
                ConnectorRefreshResources(False)

                WriteLog("RefreshConnector Complete", 5)
            Else
                WriteLog("RefreshConnector call supressed as the system is busy processing another request", 5)
            End If
        Finally
            Interlocked.Decrement(_processingLogonAPICount)
        End Try
    End Sub

    ''' <summary>
    ''' Closes desktops first. With quit it closes the application; otherwise it clicks the
    ''' connector logoff button when visible and logs off the web interface while the browser is not
    ''' disposed.
    ''' </summary>
    Private Sub LogOffApiCallReceived(Optional quit As Boolean = False)
        If Me.InvokeRequired Then
            WriteLog("Invoking LogOffApiCall", 5)
            ' The explicit delegate type is built from a lambda so the quit argument is carried to
            ' the UI thread.
            Dim del As New DelLogOffApiCallReceived(Sub() LogOffApiCallReceived(quit))
            Me.Invoke(del)
            Exit Sub
        End If

        WriteLog("processing LogOffApiCallReceived", 5)

        CloseDesktops(False)

        If quit = True Then
            AllowedToClose = True
            Me.Close()
        Else
            If bbireceiverlogoff.Visibility = BarItemVisibility.Always Then
                bbireceiverlogoff.PerformClick()
            End If

            If browserisdisposed = False Then
                WebInterfaceLogoff(Me)
            End If
        End If
    End Sub


    ''' <summary>
    ''' The admin ribbon page is visible only while unlocked, so locking is done only when the kiosk
    ''' is currently unlocked.
    ''' </summary>
    Private Sub HandleLock()
        If rpAdmin.Visible = True Then
            LockForm()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Unlocks with reason Mgmt only when the kiosk is currently locked; an already unlocked kiosk
    ''' is left as it is.
    ''' </summary>
    Private Sub HandleUnlock()
        If rpAdmin.Visible = False Then
            UnlockForm(UnlockReason.Mgmt, Nothing)
        End If
        WriteLog("H3", 8)
    End Sub


    Public Sub SetConnectionState(connected As Boolean)
        ' Image 6 shows the connected state and image 7 the disconnected state on the connection
        ' bar item.
        If connected = True Then
            bbiConnection.ImageIndex = 6
        Else
            bbiConnection.ImageIndex = 7
        End If
    End Sub
    ''' <summary>
    ''' Marshals to the UI thread, sends the window behind others and starts tmrSendToBack.
    ''' </summary>
    Public Sub SendFormToBack()
        If Me.InvokeRequired Then
            Me.Invoke(Sub() SendFormToBack())
            Exit Sub
        End If
        Me.SendToBack()
        tmrSendToBack.Start()
    End Sub
End Class
