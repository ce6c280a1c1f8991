' Handles the main window's ribbon buttons, timers, tile context menu and raw window messages,
' mostly by starting control-panel tools or by driving the connector logon, logoff and refresh
' routines defined elsewhere in the form. Behaviour is steered by Globals.TKProfile settings and
' by the shared _connectorLoggedOn flag, which decides whether a logoff or re-logon is needed.
' Handlers that end the session all set ClosePowerActionEnabled, ClosePowerAction and
' AllowedToClose before calling Me.Close, so the close path knows which power action to run. The
' timer-driven logoffs reuse the button handlers through PerformClick, so their logic and logging
' stay in one place. Tile groups can be filled from worker threads, so the tile methods marshal
' onto the UI thread first.
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTab
Imports System.IO
Imports ThinKiosk.Common
Imports ThinKiosk.Configuration
Imports ThinKiosk.WiFi
Imports PrileRex.Connector2

Partial Friend Class frmWindow
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm


    ''' <summary>
    ''' show date & time control panel.
    ''' </summary>
    Private Sub bbiDateTime_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiDateTime.ItemClick
        ' Shell returns without waiting, so the control panel runs beside the kiosk window and the
        ' log line is written at once.
        Shell("control timedate.cpl", AppWinStyle.MinimizedFocus)
        Writelog("launched date & time from ribon bar", 5)
    End Sub

    ''' <summary>
    ''' launch language selection dialog (predates ribbon stuff).
    ''' </summary>
    Private Sub bbiLangFrench_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiLangEn.ItemClick, bbiLangDutch.ItemClick, bbiLangFrench.ItemClick, bbiLangDe.ItemClick, bbiLangIt.ItemClick, bbiLangEs.ItemClick
        ' Records whether the pop-down bar was open, so it can be reopened once the language
        ' switch has rebuilt the UI text.
        Dim closedPopDown As Boolean = False

        If frmPopDown.Visible Then
            frmPopDown.Close()
            closedPopDown = True
        End If

        ' Any pending connector login form is marked hidden before the language change, since its
        ' text would otherwise stay in the old language.
        frmConnectorLogin.FormVisible = False

        If BarTSConnector.Visible Then
            Dim windowsWasLoggedOn = False

            ' The flag is named for Windows but tracks whether a connector session was ended here,
            ' which decides below whether to log the user back on.
            If _connectorLoggedOn Then
                ConnectorLogoff()
                windowsWasLoggedOn = True
            End If

            ' The button's Tag holds the language to switch to, so all six language buttons share
            ' this one handler.
            changelanguage(e.Item.Tag, e.Item)

            ' Logon is shown again only on the apps tab with an enterprise licence, only if a
            ' session was ended above, and only when auto-login at startup is not turned off.
            If tcMain.SelectedTabPage Is tpApps AndAlso Globals.IsEnterpriseLicensed Then
                If windowsWasLoggedOn Then
                    If Not Globals.TKProfile.Applications.LoginOptions.DontAutoLoginAtStartup Then
                        ConnectorShowLogon()
                    End If
                End If
            End If
        Else
            changelanguage(e.Item.Tag, e.Item)
        End If

        If closedPopDown Then
            showpopdownbar(Me)
        End If
    End Sub

    ''' <summary>
    ''' launch wifi settings.
    ''' </summary>
    Private Sub bbiWifi_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiWifi.ItemClick
        ' Opens the Windows network settings through an explorer shell namespace path instead of
        ' an in-app dialog.
        Shell("explorer.exe shell:::{1FA9085F-25A2-489B-85D4-86326EEDCD87}", AppWinStyle.NormalFocus)
    End Sub

    ''' <summary>
    ''' launches the profile editor (predates ribbon stuff).
    ''' </summary>
    Private Sub bbiProfileEditor_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiProfileEditor.ItemClick
        ' The executable path only gates the feature: the editor shown below is the in-process
        ' EditorClient form, and the file name chosen by product capability must exist beside the
        ' application.
        Dim ThinKioskProfEditLoc As String = My.Application.Info.DirectoryPath

        If PrileRex.Core.Products.ProductManager.IsEnabled(PrileRex.Core.Products.ProductCapabilities.SecureRemoteWorker) Then
            ThinKioskProfEditLoc = IO.Path.Combine(ThinKioskProfEditLoc, "SecureRemoteWorker.ProfileEditor.exe")
        Else
            ThinKioskProfEditLoc = IO.Path.Combine(ThinKioskProfEditLoc, "ThinKiosk.ProfileEditor.exe")
        End If

        If IO.File.Exists(ThinKioskProfEditLoc) Then
            Dim newform As New EditorClient.frmMain(Globals.LocalProfileFilename)
            newform.ShowDialog()
            ' ProfileSaved is read after ShowDialog returns, so nothing is sent if the user closed
            ' the editor without saving.
            If newform.ProfileSaved Then
                Try
                    XtraMessageBox.Show("The local profile has been updated, ThinKiosk will be restarted", "Profile updated", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Writelog("copying updated profile to system via pipe", 5)
                    ' The saved file is passed to the service as IPC string s1 with the
                    ' ReplaceProfileFile command; a False result means the service did not take
                    ' it, and a warning naming the file is shown.
                    If Not ProcessComms.ServiceComms.ClientSend2(New IPCData With {.Command = [Shared].Comms.IPCCommand.ReplaceProfileFile, .s1 = newform.ProfileFileName}, 0) Then
                        RaiseMsgBox("ThinKiosk", String.Format("{0} - new profile file does not exist: {1}", Resources.Language.Strings.Couldnotsaveprofile, newform.ProfileFileName), DialogTypeEnum.MSGBoxWarning)
                    End If
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' sets the visibility of browser or app tabs when the browser tab is selected from taskbar/ribbonbar.
    ''' </summary>
    Private Sub tcmain_SelectedPageChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles tcMain.SelectedPageChanged
        Try
            Dim SelectedTab As XtraTabPage
            SelectedTab = e.Page

            ' Runs only when both tabs exist and the profile asks for an opposite-tab button, so a
            ' single-tab kiosk keeps its buttons unchanged.
            If AppsTabAvailable And BrowserTabAvailable AndAlso Globals.TKProfile.Appearance.RibbonStatusBar.ShowOppositeTab Then
                ' There are two button pairs, one for the status bar and one for the ribbon, and
                ' ShowTabsInRibbon picks which pair to toggle. For example, choosing tpBrowser
                ' with ShowTabsInRibbon off shows bbiAppTab and hides bbiBrowserTab, so the button
                ' always leads to the other tab.
                If Not Globals.TKProfile.Appearance.RibbonStatusBar.ShowTabsInRibbon Then
                    If SelectedTab Is tpBrowser Then
                        bbiAppTab.Visibility = BarItemVisibility.Always
                        bbiBrowserTab.Visibility = BarItemVisibility.Never
                    Else
                        bbiBrowserTab.Visibility = BarItemVisibility.Always
                        bbiAppTab.Visibility = BarItemVisibility.Never
                    End If
                Else
                    If SelectedTab Is tpBrowser Then
                        bbiAppsrib.Visibility = BarItemVisibility.Always
                        bbiBrowserrib.Visibility = BarItemVisibility.Never
                    Else
                        bbiBrowserrib.Visibility = BarItemVisibility.Always
                        bbiAppsrib.Visibility = BarItemVisibility.Never
                    End If
                End If
            End If
        Catch ex As Exception
            Writelog("exception in browsertabbutton: " & ex.Message, 1)
        End Try
    End Sub

    ''' <summary>
    ''' process messages on winform.
    ''' </summary>
    Private Const SC_MOVE As Integer = &HF010 ' constant for window movement.
    Private Const WM_NCLBUTTONDOWN As Integer = &HA1 ' non-client mouse click.
    Private Const WM_SYSCOMMAND As Integer = &H112 ' system command.
    Private Const WM_DEVICECHANGE As Integer = &H219 ' usb device plugged in / unplugged.
    Private Const WM_INITMENUPOPUP As Integer = &H117 ' menu popup (used to remove the senseless move item from it).
    Private Const WM_NCLBUTTONDBLCLK As Integer = &HA3
    ''' <summary>
    ''' Message filter: the hotkey, device-change, menu-popup and double-click cases act and then
    ''' fall through to the base handler, while caption drags and the Move system command are
    ''' swallowed when moveable is False.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = Hotkey.WM_HOTKEY Then
            handleHotKeyEvent(m.WParam)
        End If

        If m.Msg = WM_DEVICECHANGE Then
            ' A device plug or unplug can add or remove a Bluetooth adapter, so the icon
            ' visibility is checked again.
            SetBluetoothIconVisibility()
        End If

        If m.Msg = WM_INITMENUPOPUP Then
            ' A non-zero high word of lParam means the opening menu is the window's system menu,
            ' so only that menu has its Move entry adjusted.
            If (m.LParam.ToInt32 \ 65536) Then ' see https://msdn.microsoft.com/en-us/library/windows/desktop/ms647634(v=vs.85).aspx 
                Dim nAttr As Integer = 0
                ' The flags come out as 3 when the form is not moveable and 0 otherwise, so the
                ' Move entry's state follows moveable every time the menu opens.
                If Not moveable Then nAttr = 3
                EnableMenuItem(m.WParam, SC_MOVE, 0 Or nAttr)
            End If
        End If

        If m.Msg = WM_NCLBUTTONDBLCLK Then
            ' A double-click on the title bar toggles between maximised and restored, but only
            ' when the form may be resized; the message still reaches the base class afterwards.
            If FormCanReSize Then
                If FormIsMaximised Then
                    DoResize(False)
                Else
                    DoResize(True)
                End If
            End If
        End If
        If Not moveable Then
            If m.Msg = WM_NCLBUTTONDOWN Then ' message to intercept drag on title.
                ' A wParam hit-test of 2 is the caption; returning before MyBase.WndProc stops the
                ' drag from starting, while clicks on other non-client areas still go through.
                If m.WParam.ToInt32 = 2 Then ' caption.
                    m.Result = IntPtr.Zero ' ignore it.
                    Return
                End If
            End If

            If m.Msg = WM_SYSCOMMAND Then ' intercepts menu calls.
                ' The low four bits of a system command are used by Windows itself, so they are
                ' masked off before comparing with SC_MOVE. Keyboard or menu moves are dropped by
                ' returning early.
                Dim command As Integer = m.WParam.ToInt32 And &HFFF0
                If command = SC_MOVE Then
                    Return
                End If
            End If
        End If

        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' shows on-screen keyboard button (predates the ribbon stuff).
    ''' </summary>
    Private Sub bbiTouchKeyboard_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiTouchKeyboard.ItemClick
        ' File-system redirection is turned off first, so in a 32-bit process
        ' Environment.SystemDirectory finds the native osk.exe and not the redirected copy; Item1
        ' tells whether it was turned off and Item2 holds the state needed to restore it.
        Dim disableRedirResults = PrileRex.Core.Utils.FileFolderHandler.DisableX64Redirection()

        ' path env variable
        Dim ProgramW6432 As String = Environment.ExpandEnvironmentVariables("%ProgramW6432%")

        ' path for osk.exe
        Dim w10oskLoc As String = Environment.SystemDirectory & "\osk.exe"

        'path for tabtip.exe
        Dim TabTipLoc As String = ProgramW6432 & "\Common Files\microsoft shared\ink\TabTip.exe"

        Writelog(String.Format("Looking for {0} or {1} (OS64bit:{2})", w10oskLoc, TabTipLoc, _osv.IsOperatingSystem64Bit), 5)

        Try
            ' osk.exe is preferred on Windows 10 when it exists, then TabTip.exe. If neither is
            ' found the failure is only logged, and Exit Sub still runs the Finally block.
            If _osv.IsWindows10 And File.Exists(w10oskLoc) Then
                Writelog(String.Format("Opening {0} (OS64bit:{1})", w10oskLoc, _osv.IsOperatingSystem64Bit), 5)
                Process.Start(w10oskLoc)
            ElseIf File.Exists(TabTipLoc) Then
                Writelog(String.Format("Opening {0} (OS64bit:{1})", TabTipLoc, _osv.IsOperatingSystem64Bit), 5)
                Process.Start(TabTipLoc)
            Else
                Writelog(String.Format("Failed to find on screen keyboard {0} or {1} (OS64bit:{2})", w10oskLoc, TabTipLoc, _osv.IsOperatingSystem64Bit), 5)
                Exit Sub
            End If
        Finally
            ' Redirection is restored only if this call turned it off, so a failed disable never
            ' triggers a revert.
            If disableRedirResults.Item1 Then
                PrileRex.Core.Utils.FileFolderHandler.RevertX64Redirection(disableRedirResults.Item2)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' shows list of available wifi connections when clicked.
    ''' </summary>
    Private Sub bbiwifistatus_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiwifistatus.ItemClick
        Try
            ' When the profile defers to Windows networking the system UI is opened; otherwise the
            ' in-app dialog opens at the clicked link's screen position and is shown modelessly.
            If Globals.TKProfile.ComputerSettings.SessionSettings.UseWindowsNetworkSettings Then
                frmWiFi.ShowWindowsNetworking(Globals.TKProfile.ComputerSettings.SessionSettings.EnableUWPSupport)
            Else
                Dim newform As New frmWiFi(Globals.TKProfile.ComputerSettings.SessionSettings.DontAllowWiFiChanges, e.Link.ScreenBounds.X, e.Link.ScreenBounds.Y, _wifiStatus.Available, Globals.TKProfile.ComputerSettings.SessionSettings.HideOpenConnectionsLink, False)
                newform.Show()
            End If
        Catch ex As Exception
            Writelog(String.Format("exception showing WiFi dailog: {0}", ex.Message), 1)
        End Try
    End Sub

    ''' <summary>
    ''' checks strength of wifi connection.
    ''' </summary>
    Private Sub tmrWifi_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrWifi.Tick
        ' Each tick only calls ReportWifi, so how often signal strength is refreshed depends on
        ' the timer interval.
        ReportWifi()
    End Sub

    ''' <summary>
    ''' launches audio when selected (predates ribbon development).
    ''' </summary>
    Private Sub bbiSound_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiSound.ItemClick
        ' The sound control panel is opened through rundll32 and Control_RunDLL, and Shell does
        ' not wait for it to close.
        Shell("rundll32 shell32.dll,Control_RunDLL mmsys.cpl", AppWinStyle.MinimizedFocus)
        Writelog("launched audio from ribbon", 5)
    End Sub

    ''' <summary>
    ''' timer for connector logoff after a given interval.
    ''' </summary>
    Private Sub tmrLogoff_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrLogoff.Tick
        Writelog("logoff invoked via timer", 5)

        ' The action depends on the visible tab: the apps tab logs off the connector, the browser
        ' tab logs off the web interface, and any other tab does nothing.
        If tcMain.SelectedTabPage Is tpApps Then
            If Globals.TKProfile.Applications.LoginOptions.LogoffOnSessionLaunch Then
                If _connectorLoggedOn Then
                    ConnectorLogoff()

                    ' Logon reopens through PerformClick, which runs bbireceiverLogon_ItemClick,
                    ' only when the profile asks for it and ConnectorLoginRequired is True.
                    If Globals.TKProfile.Applications.LoginOptions.ShowLoginAfterAutomaticLogoff And ConnectorLoginRequired() Then
                        bbiReceiverLogin.PerformClick()
                    End If
                End If
            End If
        ElseIf tcMain.SelectedTabPage Is tpBrowser Then
            If Globals.TKProfile.SecureBrowser.LogoffVDIResourcesAfterSessionLaunch Then
                BrowserCode.WebInterfaceLogoff(Me)
            End If
        End If

        'stop further execution
        tmrLogoff.Enabled = False
    End Sub

#Region "Connector Menu"

    ''' <summary>
    ''' adds a tile item to the window (control object needs to be passed as an event owner to run the event on the window's thread).
    ''' </summary>
    Public Sub addtileitem(ByVal ti As TileItem, ByVal isApp As Boolean)
        ' Invoke is synchronous, so a background caller waits until the tile has been added on the
        ' UI thread.
        If Me.InvokeRequired Then
            Me.Invoke(Sub() addtileitem(ti, isApp))
        Else
            ' In merged mode every tile goes to tgApps; otherwise isApp sends the tile to
            ' tgRemoteApps and False sends it to tgResources.
            If Globals.TKProfile.Applications.MergeLocalAndRemoteIcons Then
                tgApps.Items.Add(ti)
            Else
                If Not isApp Then
                    tgResources.Items.Add(ti)
                Else
                    tgRemoteApps.Items.Add(ti)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears all the connector tile items.
    ''' </summary>
    Private Sub ClearTileItems()
        If Me.InvokeRequired Then
            Me.Invoke(Sub() ClearTileItems())
        Else
            Writelog("Clearing tile items", 5)

            ' In merged mode tgApps also holds what buildappslist adds, so after clearing it that
            ' list is rebuilt; in split mode only the two connector groups are emptied.
            If Globals.TKProfile.Applications.MergeLocalAndRemoteIcons Then
                tgApps.Items.Clear()
                buildappslist(Me)
            Else
                tgResources.Items.Clear()
                tgRemoteApps.Items.Clear()
            End If
        End If
    End Sub

    ''' <summary>
    ''' log on to the connector gateway.
    ''' </summary>
    Private Sub bbireceiverLogon_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiReceiverLogin.ItemClick
        ConnectorShowLogon()

        Writelog("connector log in pressed", 5)
    End Sub

    ''' <summary>
    ''' logoff from connector gateway.
    ''' </summary>
    Private Sub bbireceiverlogoff_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbireceiverlogoff.ItemClick
        Writelog("connector log off pressed", 5)

        ' The session is always ended first; the configured follow-up action runs only if
        ' ManualLogoffAction is enabled.
        ConnectorLogoff()

        If Globals.TKProfile.Applications.LoginOptions.ManualLogoffAction.Enabled Then
            Select Case Globals.TKProfile.Applications.LoginOptions.ManualLogoffAction.Data
                Case Profile.PowerAction.Login
                    If ConnectorLoginRequired() Then
                        ConnectorShowLogon()
                    End If
                ' Logoff, restart and shutdown all close the window with AllowedToClose set and
                ' the chosen action stored in ClosePowerAction, so the form's closing logic can
                ' carry it out.
                Case Profile.PowerAction.Logoff, Profile.PowerAction.Restart, Profile.PowerAction.Shutdown
                    ClosePowerActionEnabled = True
                    ClosePowerAction = Globals.TKProfile.Applications.LoginOptions.ManualLogoffAction.Data
                    AllowedToClose = True
                    Me.Close()
                Case Profile.PowerAction.Lock
                    ThinKioskStartup.Lock()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' refreshes connector resources.
    ''' </summary>
    Private Sub bbiReceiverRefresh_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiReceiverRefresh.ItemClick
        ' The False argument is passed through to ConnectorRefreshResources; the unsubscribe
        ' handler passes True instead.
        ConnectorRefreshResources(False)
    End Sub

    ''' <summary>
    ''' unsubscribe from Windows365 cloud.
    ''' </summary>
    Private Sub bbiUnsubscribe_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiUnsubscribe.ItemClick
        ' Every running process whose name contains "msrdcw" is killed before the subscription
        ' changes, and the same loop runs again on subscribe.
        For Each proc As Process In Process.GetProcesses
            If proc.ProcessName.Contains("msrdcw") Then
                proc.Kill()
            End If
        Next

        ThinKiosk.Connector.WVDV2.UnsubscribeWVDV2()
        bbiUnsubscribe.Visibility = BarItemVisibility.Never

        ' The subscribe button appears only when the login button is not set to Always visible.
        If bbiReceiverLogin.Visibility <> BarItemVisibility.Always Then
            Writelog(String.Format("Receiver visibility: {0}", bbiReceiverLogin.Visibility), 1)
            bbiSubscribe.Visibility = BarItemVisibility.Always
        End If
        ConnectorRefreshResources(True)
    End Sub

    ''' <summary>
    ''' subscribe to Windows365 cloud.
    ''' </summary>
    Private Sub bbiSubscribe_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiSubscribe.ItemClick
        For Each proc As Process In Process.GetProcesses
            If proc.ProcessName.Contains("msrdcw") Then
                proc.Kill()
            End If
        Next

        ThinKiosk.Connector.WVDV2.SubscribeWVDV2()
        ' After subscribing, logon starts with no credentials and no second argument.
        ConnectorDoLogon(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' handles connection to the service via pipe.
    ''' </summary>
    Private Sub bwpipecomms_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwpipecomms.RunWorkerCompleted
        Writelog("pipe handshake finished", 5)

        ' The flag is set once the pipe handshake worker ends, whether or not it succeeded, since
        ' the completion result is not inspected.
        pipestartupfinished = True
    End Sub

#End Region

#Region "Admin Menu"

    ''' <summary>
    ''' exports logs (predates ribbon bar).
    ''' </summary>
    Private Sub BBIExportLogs_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BBIExportLogs.ItemClick
        Writelog("Logs exported from admin menu...", 5)
        ' Export happens in the FileOk handler below, which is raised only when the user confirms
        ' a file name, so cancelling the dialog exports nothing.
        sfdLogs.ShowDialog()
    End Sub

    Private Sub sfdLogs_FileOk(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles sfdLogs.FileOk
        CaptureLogs.gatherfiles(sfdLogs.FileName)
    End Sub
#End Region

    ''' <summary>
    ''' resize tilegroup layout when form resized.
    ''' </summary>
    Private Sub tilecApps_Resize(sender As Object, e As EventArgs) Handles tilecApps.Resize
        resizetilegroups(Me)
    End Sub

    Private Sub tilecApps_RightItemClick(sender As Object, e As TileItemEventArgs) Handles tilecApps.RightItemClick
        ' The stored resource is cleared first, so a right-click that does not open the menu
        ' cannot leave an older tile's resource behind.
        menuContextTile.Tag = Nothing
        If Globals.TKProfile.Applications.VDIConnectors.AllowDesktopRestart Then
            If e.Item IsNot Nothing Then
                ' The menu opens only for tiles whose Tag is an IResource that reports
                ' PowerOffAvailable; other tiles get no context menu.
                If e.Item.Tag IsNot Nothing AndAlso TypeOf (e.Item.Tag) Is IResource Then
                    Dim iResource As IResource = CType(e.Item.Tag, IResource)
                    If iResource.PowerOffAvailable Then
                        menuTileRestartVDI.Caption = Resources.Language.Strings.MenuRestart
                        menuContextTile.Tag = iResource
                        menuContextTile.ShowPopup(MousePosition)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub BarManagerContextMenu_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarManagerContextMenu.ItemClick
        ' The resource saved when the menu opened is powered off only when the restart item was
        ' chosen, and the Tag is cleared after any item click.
        If menuContextTile.Tag IsNot Nothing Then
            If e.Item Is menuTileRestartVDI Then
                ConnectorPowerOffResource(CType(menuContextTile.Tag, IResource))
            End If
        End If
        menuContextTile.Tag = Nothing
    End Sub

    ''' <summary>
    ''' change password button was pressed.
    ''' </summary>
    Private Sub bbiChgPwd_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiChgPwd.ItemClick
        Writelog("change password pressed", 5)

        ' Without an enterprise licence a licensing error is shown and the dialog never opens.
        If Not IsEnterpriseLicensed Then
            RaiseMsgBox(Resources.Language.Strings.LicenseErrTitle, Resources.Language.Strings.ConnectorLicensingError, 2)
            Exit Sub
        End If

        Dim passwordForm As New frmChangePwd

        Writelog("change password dialog shown", 5)

        ' When no connector session exists, username and current password start empty; otherwise
        ' the username and domain of the current session are filled in.
        If Not _connectorLoggedOn Then
            passwordForm.teusername.Text = ""
            passwordForm.tecurpassword.Text = ""
        Else
            passwordForm.teusername.Text = _connectorCredentials.username
            passwordForm.cbeDomain.Text = _connectorCredentials.domain
        End If

        passwordForm.ShowDialog()

        If passwordForm.changed Then ' redo logon with new password.
            Try
                ' A registry write failure here is only logged, so the re-logon below still runs.
                If TKProfile.Applications.LoginOptions.RetainLastDomainname Then
                    PrileRex.Core.Utils.RegistryHandler.SetValue.SetStringValue(False, UserAppPath, "LastDomain", passwordForm.cbeDomain.Text, False, True)
                End If
            Catch ex As Exception
                Writelog("exception caught commiting domain details after password changed: " & ex.Message, 1)
            End Try

            ' Logon with the new password is repeated only when a session existed; the new
            ' password is used and the current one is not.
            If _connectorLoggedOn Then
                ConnectorLogoff()
                ConnectorDoLogon(New LogonAPIObject With {.username = passwordForm.teusername.Text, .password = passwordForm.tenewpassword.Text, .domain = passwordForm.cbeDomain.Text}, Nothing)
            End If
        End If

    End Sub

    ''' <summary>
    ''' checks for connector logoff interval.
    ''' </summary>
    Private Sub tmrConnectorLogoff_Tick(sender As Object, e As EventArgs) Handles tmrConnectorLogoff.Tick
        ' The Or evaluates both sides. With no login required, the window closes with a logoff
        ' power action once no desktops are open or when the profile allows logoff during an
        ' active session. For example, 2 open desktops with LogoffIntervalWithActiveSession False
        ' leaves the session running.
        If Not ConnectorLoginRequired() Then
            If desktops.Count = 0 Or TKProfile.Applications.LoginOptions.LogoffIntervalWithActiveSession Then
                ClosePowerActionEnabled = True
                ClosePowerAction = Profile.PowerAction.Logoff
                AllowedToClose = True
                Me.Close()
            End If
        Else
            ' The same condition applies, but only while the logoff button is visible; clicking it
            ' runs bbireceiverlogoff_ItemClick, including any configured ManualLogoffAction.
            If (desktops.Count = 0 Or TKProfile.Applications.LoginOptions.LogoffIntervalWithActiveSession) AndAlso bbireceiverlogoff.Visibility = BarItemVisibility.Always Then
                bbireceiverlogoff.PerformClick()

                If Globals.TKProfile.Applications.LoginOptions.ShowLoginAfterAutomaticLogoff Then
                    bbiReceiverLogin.PerformClick()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' resize tilegroup layout when main form resized.
    ''' </summary>
    Private Sub frmWindow_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        ' The main form shares the tile-group layout routine used when the tile control itself is
        ' resized.
        resizetilegroups(Me)
    End Sub

    ''' <summary>
    ''' disables aotologon on the local computer. Requires the service to be present and running.
    ''' </summary>
    Private Sub bbiDisableAutologon_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiDisableAutologon.ItemClick
        If XtraMessageBox.Show(
            text:="Clicking ok will attempt to disable autologon and log off this session," &
            " are you sure you want to continue?",
            caption:="ThinKiosk",
            buttons:=MessageBoxButtons.YesNo,
            icon:=MessageBoxIcon.Information
            ) = DialogResult.Yes Then
            ' The close path runs only after the service confirms the DisableAutoLogon command; if
            ' it fails, the user sees an error and the session stays.
            If ProcessComms.ServiceComms.ClientSend2([Shared].Comms.IPCCommand.DisableAutoLogon, 0) Then
                Writelog("Auto logon disabled from admin menu...", 5)
                ClosePowerActionEnabled = True
                ClosePowerAction = Profile.PowerAction.Logoff
                AllowedToClose = True
                Me.Close()
            Else
                RaiseMsgBox("ThinKiosk", "Task Cancelled, failed to disable auto logon", DialogTypeEnum.MSGBoxError)
            End If
        End If
    End Sub

    ''' <summary>
    ''' to send screen to the back after mouse press event.
    ''' </summary>
    Private Sub tmrSendToBack_Tick(sender As Object, e As EventArgs) Handles tmrSendToBack.Tick
        ' The timer stops after one send-to-back, so each start moves the window back only once.
        Me.SendToBack()
        tmrSendToBack.Stop()
    End Sub

End Class
