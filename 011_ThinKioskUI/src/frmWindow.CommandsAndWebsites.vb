' Handles the command-line switches the app receives, updates the status-bar network icon, prompts
' for pending updates and expired licenses on a timer, opens configured websites, and locks or
' unlocks the admin UI and browser settings. ProcessCommandLine is the entry for switches: it
' moves itself onto the UI thread, acts on each switch once, and raises logon or logoff events
' through eventy before any relaunch. tmrCheck_Tick counts ticks to drive CheckWindowsUpdate,
' which reads patch state from the machine service through GetPatchingData. Every website click
' handler ends in OpenWebsite, and lock and unlock both run their work inside a modal frmAction
' dialog.
#Region "Imports"

Imports System.Management
Imports System.ServiceProcess
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraTreeList.Nodes
Imports ThinKiosk.Common
Imports ThinKiosk.Common.WindowsUpdate
Imports ThinKiosk.Configuration
Imports ThinKiosk.Connector
Imports ThinKiosk.Networking.WiFi
Imports ThinKiosk.Resources
Imports ThinKiosk.Web
Imports ThinKiosk.Web.Controls
Imports ThinKiosk.WiFi
Imports PrileRex.Connector
Imports PrileRex.Core.Logging
Imports PrileRex.Core.Utils
Imports PrileRex.Management.Interface.Client
Imports Networking = ThinKiosk.Networking

#End Region

Partial Friend Class frmWindow
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

#Region "Private Properties"
#End Region

#Region "Controls"
#End Region


#Region "ProcessCommandLine"

    ''' <summary>
    ''' Works in stages: a pass over action switches that runs only when firstInstance is False, a
    ''' pass over mode flags that always runs, then logon or logoff handling, then an optional
    ''' relaunch. A logon request found in the arguments takes priority, so logoff is ignored when
    ''' both are present.
    ''' </summary>
    Public Sub ProcessCommandLine(CommandLineArgs As String(), firstInstance As Boolean)

        ' Switches change tab pages, ribbon items and windows, so a call from another thread is
        ' re-run on the UI thread through Invoke, which waits for it to finish.
        If InvokeRequired Then
            Invoke(New Action(Sub() ProcessCommandLine(CommandLineArgs, firstInstance)))
            Return
        End If

        ' Shared by both passes; it holds only the part of an argument before its first '='.
        Dim cmdSwitch As String = ""

        Writelog(String.Format("processCommandLine : firstInstance: {0}", firstInstance.ToString()), 3)

        ' These are set during the loop and used after it, so a -restart relaunch happens only
        ' after any logon or logoff event has been raised.
        Dim resetWindows As Boolean = False
        Dim Logoff As Boolean = False
        Dim LogoffOverride As Boolean = False

        ' Arguments beginning with -p= are never written to the log; every other argument is
        ' logged at level 3.
        For Each s As String In CommandLineArgs
            If Not s.StartsWith("-p=") Then
                Writelog("Arg:" & s, 3)
            End If
        Next

        'force all commands into a uniform list
        Dim uniquecommands As New List(Of String)


        'distill commands
        If Not firstInstance Then
            ' On the first launch this loop is skipped, so switches such as -exit, -apps or a URL
            ' have no effect then.
            For Each s As String In CommandLineArgs

                Try
                    If s Like "*=*" Then
                        cmdSwitch = s.Split("="c)(0)
                    Else
                        cmdSwitch = s
                    End If

                    'ignore duplicate commands
                    If uniquecommands.Contains(cmdSwitch.ToLowerInvariant) Then Continue For
                    ' Repeats are found by lower-cased switch name, so "-Apps -apps" acts once;
                    ' "-logoff" and "-o" are separate entries but both only set Logoff.
                    uniquecommands.Add(cmdSwitch.ToLowerInvariant)

                    Select Case cmdSwitch.ToLowerInvariant
                        Case "-imprivatalock"
                            If IsImprivataMode() Then
                                'if TK is running in ImprivataMode Mode and the service detects a lock request from Imprivata, immediately process the command on the service

                                Dim lstProc As List(Of String) = DesktopHandler.GetManagedDesktopProcesslist()
                                ' Both inserts go at index 0, so the list ends up as the expanded
                                ' app name, then iexplore, then the managed desktop processes.
                                lstProc.Insert(0, "iexplore")
                                lstProc.Insert(0, Macros.ExpandMacros("%APP_NAME%"))
                                Variables._HideWin.Hide(lstProc)
                                Writelog("imprivatalock detected - windows hidden", 3)
                            End If
                        Case "-resize"
                            Variables.eventy.RaiseResize()
                        Case "-restart"
                            'this is so that when launching from TSPrep, the windows are correctly sized.

                            resetWindows = True
                        Case "-refreshbrowser"
                            'refresh system wide browser settings
                            Writelog("Notifying browser settings refresh", 3)
                            WebManager.NotifySystemBrowserUpdate()

                        Case "-exit", "-quit", "-q"
                            ' The flag is set before Close() so that anything checking it while
                            ' the form closes sees True.
                            AllowedToClose = True
                            Close()
                        Case "-apps"
                            tcMain.SelectedTabPage = tpApps
                        Case "-browser"
                            tcMain.SelectedTabPage = tpBrowser
                        Case "-showlogin"
                            ' Arguments are handled in order, so "-apps -showlogin" selects the
                            ' Apps tab and then clicks login, while "-showlogin -apps" selects the
                            ' tab without clicking.
                            If tcMain.SelectedTabPage Is tpApps Then
                                bbiReceiverLogin.PerformClick()
                            End If

                        Case "-logoff", "-o"
                            Logoff = True
                        ' -oq is the only switch that sets LogoffOverride, which is passed on to
                        ' RaiseLogOffApiCall.
                        Case "-oq"
                            Logoff = True
                            LogoffOverride = True
                        Case "-disconnectwifi"
                            'disconnect from Wifi Networks
                            Networking.WiFi.Utils.DisconnectWifiNetworks()


                        Case Else
                            If cmdSwitch.ToLowerInvariant.StartsWith("http://") Then
                                Writelog("raising HTTP call", 3)
                                Variables.Eventy.raiseBrowserURLRequest(s)

                                Exit For
                            ElseIf cmdSwitch.ToLowerInvariant.StartsWith("https://") Then
                                Writelog("raising HTTPS call", 3)
                                Variables.Eventy.raiseBrowserURLRequest(s)

                                Exit For
                            End If
                    End Select
                Catch ex As Exception
                    ' A failure on one argument is logged, and the loop moves on to the next one.
                    Writelog("ThinKiosk Startup, Exception during startup routine, processing command line: " & ex.Message, 1)
                End Try
            Next
        End If

        'get switches
        For Each s As String In CommandLineArgs

            ' This pass runs for every instance and has no duplicate filter, because setting the
            ' same flag twice changes nothing.
            Try
                If s Like "*=*" Then
                    cmdSwitch = s.Split("="c)(0)
                Else
                    cmdSwitch = s
                End If

                Select Case cmdSwitch.ToLowerInvariant
                    Case "-debug"
                        DebugMode = True
                    Case "-relaunch"
                        Writelog("this is a relaunch session:", 3)
                        relaunch = True
                    Case "-hideui"
                        MainUIHidden = True
                End Select
            Catch ex As Exception
                Writelog("ThinKiosk Startup, Exception during startup routine, processing command line: " & ex.Message, 1)
            End Try
        Next

        ' A logon request is built from the whole argument list; Nothing means no valid logon was
        ' found.
        Dim CosObj As LogonAPIObject = Utils.CommandLine.processCommandLineLogin(CommandLineArgs)
        If CosObj IsNot Nothing Then

            Writelog("received a valid LogonAPICall", 5)
            If Globals.IsEnterpriseLicensed Then
                ' A logon received at first launch is stored for startup to use instead of being
                ' raised at once.
                If firstInstance Then
                    Writelog("Storing credentials for startup item as logon was received on startup", 5)
                    LoginOnStartup = True
                    StartupLoginObject = CosObj
                Else

                    If IsImprivataMode() Then
                        'CodeSafe when imprivata is enabled...

                        If _connectorLoggedOn Then
                            ' The same username and domain counts as a return by the current user:
                            ' the hidden windows are shown again, and the connector is refreshed
                            ' only when no desktops are open.
                            If (CosObj.username = _connectorCredentials.username) And (CosObj.domain = _connectorCredentials.domain) Then

                                Writelog("imprivata - same user detected - unhiding windows", 3)

                                Variables._HideWin.Show()
                                eventy.RaiseSendToBack()

                                If DesktopHandler.desktops.Count > 0 Then
                                    Writelog("imprivata - Desktops detected, not refeshing connector", 3)

                                Else
                                    Writelog("imprivata - No desktops detected, refeshing connector", 3)
                                    eventy.RaiseRefreshConnector()
                                End If
                            Else
                                'different account logged on: reset any credentials tracked and display lock screen
                                'do normal login

                                Variables._HideWin.Reset()

                                ' The hidden-window tracking is reset before the new logon event,
                                ' so windows hidden for the previous user are not restored later
                                ' by Show().
                                Writelog("imprivata - different user detected - raising logon event Current : " & _connectorCredentials.username & ", New : " & CosObj.username, 3)
                                eventy.RaiseLogonApiCall(CosObj)
                            End If
                        Else
                            'no user logged on in the connector: raise normal login event
                            eventy.RaiseLogonApiCall(CosObj)
                        End If

                    Else
                        eventy.RaiseLogonApiCall(CosObj)
                    End If
                End If
            Else
                Writelog("received a LogonAPICall, not enterprise licensed", 3)
            End If

        ElseIf Logoff Then
            Writelog("Received a logOffApiCall", 5)
            If Globals.IsEnterpriseLicensed Then
                eventy.RaiseLogOffApiCall(LogoffOverride)
            Else
                Writelog("received a LogOffAPICall, not enterprise licensed", 3)
            End If

        End If

        ' The relaunch runs only for a later instance and only after the logon and logoff handling
        ' above.
        If Not firstInstance Then
            If resetWindows Then
                Misc.PerformThinKioskReLaunch()
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Picks the status-bar network icon only under an enterprise license; otherwise the icon is
    ''' left as it is. Airplane mode sets its own icon and returns before any WiFi query.
    ''' </summary>
    Private Sub ReportWifi()
        If Globals.IsEnterpriseLicensed Then
            If Environment.IsAirplaneMode() Then
                bbiwifistatus.ImageIndex = 62
                Return
            End If

            ' If the query throws, _wifiStatus keeps its previous value. hasloggedwifierror makes
            ' sure only the first failure is logged, not every poll.
            Try
                _wifiStatus = Networking.WiFi.Utils.WiFiStatus.GetWiFiStatus()
            Catch ex As Exception
                If Not hasloggedwifierror Then
                    Writelog("Exception in WiFi Poller: " & ex.Message, 1)
                    hasloggedwifierror = True
                End If
            End Try
            'if wifi is configured as always available, force it to true

            If _wifiStatus.Available = False And iswifialwaysavailable Then
                ' With the always-available setting, a failed availability check still goes
                ' through the connected and disconnected branches below.
                _wifiStatus.Available = True
            End If

            If _wifiStatus.Available Then
                If _wifiStatus.Connected Then
                    bbiwifistatus.Hint = String.Format("{0} {1}%", _wifiStatus.ProfileName, _wifiStatus.SignalStrengh)

                    ' The signal falls into one of five bands with limits 20, 40, 60 and 80: 19
                    ' gives 24, 45 gives 26, and 80 or more gives 28.
                    Dim i As Integer = _wifiStatus.SignalStrengh

                    If i < 20 Then
                        bbiwifistatus.ImageIndex = 24
                    ElseIf i < 40 Then
                        bbiwifistatus.ImageIndex = 25
                    ElseIf i < 60 Then
                        bbiwifistatus.ImageIndex = 26
                    ElseIf i < 80 Then
                        bbiwifistatus.ImageIndex = 27
                    Else
                        bbiwifistatus.ImageIndex = 28
                    End If
                Else
                    ' When WiFi is not connected, having a local IP address comes first, then
                    ' NetworkAvailable, and the last icon is used only when neither holds.
                    If Environment.GetLocalIPAddress(True, True) IsNot Nothing Then
                        bbiwifistatus.ImageIndex = 63
                    ElseIf _wifiStatus.NetworkAvailable Then
                        'sometimes, the tests to get signal strength fail, instead of shooing an icon with a red cross, show a full strength wifi icon.

                        bbiwifistatus.ImageIndex = 30
                    Else
                        bbiwifistatus.ImageIndex = 29
                    End If
                End If
            Else
                'ethernet not connected?
                If Environment.GetLocalIPAddress(True, True) IsNot Nothing Then
                    ' Without WiFi the icon depends only on whether a local IP address is found.
                    bbiwifistatus.ImageIndex = 63
                Else
                    bbiwifistatus.ImageIndex = 64
                End If
            End If

        End If


    End Sub


    ''' <summary>
    ''' Asks the machine service for patch state over IPC and reads the JSON reply from data.s1
    ''' after the call. It returns Nothing if the send fails, the reply is empty, or anything
    ''' throws, and only the exception case is logged.
    ''' </summary>
    Private Function GetPatchingData() As ClientResponse.PatchingDataThinKiosk
        Try
            Dim data As New IPCData
            data.Command = [Shared].Comms.IPCCommand.GetCurrentPatchData
            If ProcessComms.ServiceComms.ClientSend2WithResult(data, 0) Then
                If Not String.IsNullOrEmpty(data.s1) Then
                    Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of ClientResponse.PatchingDataThinKiosk)(data.s1)
                End If
            End If

        Catch ex As Exception
            Logger.CLogger.LogException("Failed to retieve patchData from machine service", ex, LoggingSeverity.Error, "GetPatchingData")
        End Try
        Return Nothing

    End Function

    ''' <summary>
    ''' Prompts only when the service is neither checking for nor installing updates. A required
    ''' restart wins over a required install, and deferral follows the flag for whichever one was
    ''' chosen.
    ''' </summary>
    Private Sub CheckWindowsUpdate()
        'query the state of the updates

        Dim res As ClientResponse.PatchingDataThinKiosk = GetPatchingData()


        ' Both start False, so when neither restart nor install is required nothing is shown.
        Dim _display As Boolean
        Dim _isRestart As Boolean

        If res IsNot Nothing Then
            If res.CheckingForUpdates = False And res.InstallingUpdates = False Then

                Dim _allowDefer As Boolean = False
                If res.DisplayRestartRequired Then

                    _display = True
                    _isRestart = True
                    If res.CanDeferRestart Then _allowDefer = True

                ElseIf res.DisplayInstallRequired Then
                    _display = True
                    _isRestart = False
                    If res.CanDeferInstall Then _allowDefer = True

                End If

                If _display Then
                    ' A new window opens only when none exists or the last one is hidden, so
                    ' repeated ticks do not stack prompts while one is still visible.
                    If _frmWindowsUpdate Is Nothing OrElse Not _frmWindowsUpdate.Visible Then
                        _frmWindowsUpdate = New frmWindowsUpdate(False, _isRestart, _allowDefer, True, Me.Location)
                        _frmWindowsUpdate.Show()
                        Return
                    End If
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Counts ticks, not seconds: the update check runs on every 30th tick and the license check on
    ''' every 60th. The update counter is reset even when the license or profile check then skips
    ''' the update check.
    ''' </summary>
    Private Sub tmrCheck_Tick(sender As Object, e As EventArgs) Handles tmrCheck.Tick
        'perform checks that need to run every 30 seconds
        _windowsUpdateCounter += 1

        If _windowsUpdateCounter >= 30 Then
            _windowsUpdateCounter = 0

            ' Requires both an enterprise-plus license and the profile's Windows Update setting;
            ' And evaluates both sides.
            If Globals.IsEnterprisePlusLicensed And Globals.TKProfile.EndPointProtection.WindowsUpdate.Enabled Then
                CheckWindowsUpdate()
            End If
        End If

        'perform checks that need to run after 60 seconds
        _licenseCheckCounter += 1
        If _licenseCheckCounter >= 60 Then
            If Globals.IsEnterpriseLicensed And Globals.IsEnterpriseLicenseExpired Then
                Dim f As New frmLicenseExpired
                f.ShowDialog()
            End If
            ' The license counter is reset only after the modal dialog closes.
            _licenseCheckCounter = 0
        End If

    End Sub

#Region "UI events & logic"


    Private Sub bbiStatusDateTime_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiStatusDateTime.ItemClick
        'get time & date properties dialog
        Shell("control timedate.cpl", AppWinStyle.MinimizedFocus, False)
        Writelog("launched date & time from status bar", 5)
    End Sub
    Private Sub bbiBluetooth_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiBluetooth.ItemClick
        'get bluetooth properties dialog
        Shell("control bthprops.cpl", AppWinStyle.MinimizedFocus, False)
    End Sub

    ''' <summary>
    ''' Queries WMI for every Plug and Play device and stops at the first one whose PNPClass equals
    ''' "bluetooth", ignoring case. A device that throws is skipped, and if the whole query fails
    ''' hasBluetooth stays False, so the icon is hidden.
    ''' </summary>
    Private Sub SetBluetoothIconVisibility()
        'check for bluetooth and set visability of taskbar icons
        Dim hasBluetooth As Boolean = False

        Try
            Dim searcher As ManagementObjectSearcher = New ManagementObjectSearcher("root\CIMV2", "SELECT * FROM Win32_PnPEntity")

            For Each queryObj As ManagementObject In searcher.Get()
                Try

                    Dim pclass As String = CType(queryObj.Item("PNPClass"), String)

                    If Not String.IsNullOrWhiteSpace(pclass) Then
                        ' This is overwritten for each device, but the Exit For right after a
                        ' match means a True result is never reset to False.
                        hasBluetooth = pclass.Equals("bluetooth", StringComparison.CurrentCultureIgnoreCase)
                        If hasBluetooth = True Then
                            Exit For
                        End If
                    End If

                Catch ex As Exception

                End Try
            Next

            Writelog($"Bluetooth detection: Hardware {IIf(hasBluetooth, "FOUND", "NOT FOUND")}", 5)

        Catch ex As Exception

        End Try

        'bluetooth related
        bbiBluetooth.Visibility = IIf(hasBluetooth, BarItemVisibility.Always, BarItemVisibility.Never)
    End Sub


#End Region


#Region "web"
    Private Sub OnDownloadManagerDownloadStarted(download As DownloadDetails)
        ' Any download that starts brings up the downloads window, owned by this form.
        DownloadsWindow.ShowWindow(Me)
    End Sub

    ''' <summary>
    ''' Opens the site stored in the clicked tile's Tag. A failed cast or a failed open is only
    ''' logged.
    ''' </summary>
    Sub WebBrowserLinkHandler(sender As Object, e As TileItemEventArgs)
        Dim ti As TileItem = DirectCast(sender, TileItem)
        Dim site As New Profile.SecureBrowserSite
        Dim sb As New Profile.SecureBrowser
        Try
            site = DirectCast(ti.Tag, Profile.SecureBrowserSite)
            OpenWebsite(site)
        Catch
            Writelog("Exception when opening the website", 3)
        End Try

    End Sub

    Private Sub OpenWebsite(site As Profile.SecureBrowserSite)
        Try
            ' A site with no open mode set is treated as a popup.
            If Not site.OpenInDefaultBrowser AndAlso Not site.OpenInSecureBrowser AndAlso Not site.OpenasPopup Then site.OpenasPopup = True
            If site.OpenInDefaultBrowser Then
                Dim startInfo As New ProcessStartInfo()
                ' The URI itself is given as the file to start, so the operating system chooses
                ' the program that opens it.
                startInfo.FileName = site.Uri
                Dim browserProcess As New Process() With {
                    .StartInfo = startInfo
                }
                browserProcess.Start()
            Else
                ' When the secure browser is disabled, a site not set for the default browser is
                ' silently not opened.
                If Globals.TKProfile.SecureBrowser.Enabled Then

                    If site.OpenasPopup Then
                        webBrowserControl.Navigate(site, site.OpenasPopup)
                    Else
                        NavigateToSite(site)
                    End If
                End If

            End If
        Catch
            Writelog("Exception when opening the website", 3)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True as soon as any open form's Text equals name; with no match, or no open forms,
    ''' it returns False.
    ''' </summary>
    Private Function CheckOpened(name As String) As Boolean

        For Each f As Form In Application.OpenForms
            If f.Text = name Then
                Return True
            End If

        Next
        Return False
    End Function

    ''' <summary>
    ''' If the Tag cast fails, site stays the freshly created empty object, and OpenWebsite is still
    ''' called with it.
    ''' </summary>
    Sub ClientWebsiteLinkHandler(sender As Object, e As ItemClickEventArgs)
        Dim bbi As BarButtonItem = DirectCast(e.Item, BarButtonItem)
        Dim site As New Profile.SecureBrowserSite

        Try
            site = DirectCast(bbi.Tag, Profile.SecureBrowserSite)
        Catch ex As Exception
            Writelog("Exception casting website from tag: " & ex.Message, 3)
        End Try


        OpenWebsite(site)
    End Sub

    ''' <summary>
    ''' Handles admin-menu website clicks the same way as client clicks: a failed cast leaves the
    ''' empty site, which is still opened.
    ''' </summary>
    Sub AdminWebsiteLinkHandler(sender As Object, e As ItemClickEventArgs)
        Dim bbi As BarButtonItem = DirectCast(e.Item, BarButtonItem)
        Dim site As New Profile.SecureBrowserSite
        Dim sb As New Profile.SecureBrowser

        Try
            site = DirectCast(bbi.Tag, Profile.SecureBrowserSite)
        Catch ex As Exception
            Writelog("Exception casting website from tag: " & ex.Message, 3)
        End Try


        OpenWebsite(site)
    End Sub
#End Region


#Region "Lock And Unlock"
    ''' <summary>
    ''' Always goes through Invoke, then runs UnlockOnAction with the reason and code inside a modal
    ''' frmAction that has no cancel option. The dialog's FinishedAction event is also wired to
    ''' UnlockOnAction.
    ''' </summary>
    Private Sub UnlockForm(ByVal reason As UnlockReason, ByVal code As String)
        Invoke(New Action(Sub()

                              Dim f As New frmAction
                              AddHandler f.FinishedAction, AddressOf UnlockOnAction

                              f.ShowCancel(False, False)
                              f.ShowDialogWithAction(Sub()
                                                         UnlockOnAction(reason, code)
                                                     End Sub, Me)

                          End Sub))



    End Sub

    ''' <summary>
    ''' When the profile hides the ribbon, it is collapsed and its expand button removed before
    ''' LockOnAction runs inside the modal frmAction.
    ''' </summary>
    Private Sub LockForm()


        Invoke(New Action(Sub()

                              If Globals.TKProfile.Appearance.RibbonStatusBar.HideRibbon Then
                                  Ribbon.Minimized = True
                                  Ribbon.ShowExpandCollapseButton = DevExpress.Utils.DefaultBoolean.False
                                  Ribbon.ShowPageHeadersMode = DevExpress.XtraBars.Ribbon.ShowPageHeadersMode.Show
                              End If


                              Dim f As New frmAction

                              f.ShowCancel(False, False)
                              f.ShowDialogWithAction(Sub()
                                                         LockOnAction()
                                                     End Sub, Me)

                          End Sub))

    End Sub


#End Region

    Public Sub LockBrowser()
        ' Rebuilds the default browser configuration from the profile, which discards every change
        ' made by UnlockBrowser.
        WebManager.DefaultConfiguration = Web.BrowserConfiguration.FromProfile(Globals.TKProfile, Globals.IsEnterpriseLicensed)
    End Sub

    Public Sub UnlockBrowser()
        ' Changes are made on the result of Clone and then assigned back as the default, turning
        ' on the address bar, toolbar, shortcuts and context menu.
        Dim c As Web.BrowserConfiguration = WebManager.DefaultConfiguration.Clone
        c.DisableSciptingErrors = False
        c.EnableShortcutKeys = True
        c.EnableContextMenu = True
        c.ReadOnlyAddressBar = False
        c.HideAddressBar = False
        c.ShowBrowserToolbar = True
        c.ShowClearButton = True
        c.HideCloseButton = False
        WebManager.DefaultConfiguration = c

    End Sub
    ''' <summary>
    ''' Acts as a toggle: while the admin ribbon page is hidden it asks for an unlock code, and
    ''' while it is visible it locks. Only an OK result unlocks, using the code accepted in the
    ''' dialog.
    ''' </summary>
    Private Sub bbiUnlock_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiUnlock.ItemClick
        If Not rpAdmin.Visible Then
            Dim u As New Dialogs.frmUnlock

            Dim r = u.ShowDialog

            If r = DialogResult.OK Then
                UnlockForm(UnlockReason.Manual, u.AcceptedCode)
            End If
        Else
            LockForm()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing unless the connector is logged on. Otherwise it optionally closes sessions,
    ''' stops the logoff timer, resets the caption and buttons, clears tiles, logs out, and clears
    ''' _connectorLoggedOn last.
    ''' </summary>
    Public Sub ConnectorLogoff()
        If _connectorLoggedOn Then
            If Globals.TKProfile.Applications.LoginOptions.CloseSessionsOnLogoff Then
                DesktopHandler.CloseDesktops(True)
            End If


            If tmrConnectorLogoff.Enabled Then
                tmrConnectorLogoff.Stop()
            End If

            ' The caption is blank only when the profile hides the connector text and the license
            ' is enterprise; in every other case it is sfReceiverCaption.
            If Globals.TKProfile.Applications.HideConnectorIconText Then
                If Globals.IsEnterpriseLicensed Then
                    BSISFUsername.Caption = ""
                Else
                    BSISFUsername.Caption = sfReceiverCaption
                End If
            Else
                BSISFUsername.Caption = sfReceiverCaption
            End If

            ' This send is outside the Try. Failures in the registry delete or the session-end
            ' send are swallowed, so the buttons and tiles are still reset.
            ProcessComms.ServiceComms.ClientSend2(New IPCData() With {.Command = [Shared].Comms.IPCCommand.StatusCleanup, .i1 = 11}, 0)
            Try
                RegistryHandler.Delete.DeleteValue(False, "SOFTWARE\ThinKiosk", "ConnectorUserName", False)
                ProcessComms.ServiceComms.ClientSend2(New IPCData() With {.Command = [Shared].Comms.IPCCommand.EndConnectorSi2edSession}, 0)
            Catch ex As Exception

            End Try

            ' After logoff, the login button is the only one of these five that stays visible.
            bbiReceiverRefresh.Visibility = BarItemVisibility.Never
            bbireceiverlogoff.Visibility = BarItemVisibility.Never
            bbiReceiverLogin.Visibility = BarItemVisibility.Always
            bbiUnsubscribe.Visibility = BarItemVisibility.Never
            bbiSubscribe.Visibility = BarItemVisibility.Never

            ClearTileItems()

            _thinkioskConector.Logout()
            _connectorLoggedOn = False
        End If
    End Sub

    ''' <summary>
    ''' Returns True without prompting once the warning has been accepted. If the warning is
    ''' disabled or its text is empty, it is marked as shown straight away. Declining returns False
    ''' and leaves it unshown, so the next call prompts again.
    ''' </summary>
    Private Function ConnectorDoMOTD() As Boolean
        If _motdShown Then Return True

        If Globals.TKProfile.Applications.LoginOptions.LegalWarning.Enabled AndAlso Globals.TKProfile.Applications.LoginOptions.LegalWarning.Data.Length > 0 Then
            Dim MOTD As New frmMOTD("", Globals.TKProfile.Applications.LoginOptions.LegalWarning.Data)
            If MOTD.ShowDialog <> DialogResult.OK Then
                Return False
            End If
        End If

        _motdShown = True
        Return True

    End Function
End Class
