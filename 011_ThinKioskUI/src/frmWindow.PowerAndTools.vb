' Runs the kiosk form's periodic timer work, power and close requests, the first-shown startup
' sequence, the admin ribbon tools, language switching and global hotkeys. The tick handler does
' real work only after the Shown handler has set hasshown. On the first such tick it runs the
' autolaunch lists and enables the WiFi timer; on every tick it applies the WiFi and
' security-centre policies, processes desktops, refreshes clock and battery, and acts on the idle
' power policy. FormClosing cancels any close unless AllowedToClose is set, so callers that mean
' to close set it before calling Close. reghotkey registers hotkey IDs 1 to 5, and
' handleHotKeyEvent dispatches on those same IDs.
Imports System.Threading
Imports DevExpress.Utils.Extensions
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.TileItem
Imports Newtonsoft.Json.Linq
Imports [Shared].Comms
Imports ThinKiosk.Common
Imports ThinKiosk.Common.KnownApplications
Imports ThinKiosk.Configuration.Profile
Imports ThinKiosk.Connector
Imports ThinKiosk.Resources
Imports ThinKiosk.Resources.Dialogs
Imports PrileRex.Core
Imports PrileRex.Core.Products
Imports PrileRex.Core.Utils
Imports PrileRex.Core.Utils.RegistryHandler
Imports PrileRex.Core.Windows
Imports TileHorizontalAlignment = DevExpress.XtraEditors.TileHorizontalAlignment


Partial Friend Class frmWindow
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm


    ''' <summary>
    ''' Shared, so it can be read without a form instance; the first pass of the Shown handler
    ''' clears it.
    ''' </summary>
    Public Shared isStartingUp As Boolean

    ''' <summary>
    ''' Runs in this order: WiFi policy, security-centre policy, first-tick bookkeeping, closing the
    ''' startup log, desktops, clock, battery, first-tick autolaunch, then the idle power action.
    ''' Until the form has been shown once, a tick only writes a log line.
    ''' </summary>
    Private Sub tmrTicker_Tick(sender As Object, e As EventArgs) Handles tmrTicker.Tick
        ' Despite its name, this is True only on the first tick after showing, and it gates the
        ' autolaunch lists and the enabling of tmrWifi further down.
        Dim blnCheckWifi = False

        If hasshown Then

            ' Uses And rather than AndAlso, so all three operands are evaluated; the check runs
            ' only with an Enterprise licence and with both the message and continued checks
            ' switched on in the profile.
            If IsEnterpriseLicensed And Globals.TKProfile.EndPointSecurity.WiFiAdapter.DisplayMessage And Globals.TKProfile.EndPointSecurity.WiFiAdapter.ContinueChecks Then
                If ThinKiosk.Networking.WiFi.Utils.IsWiFiAdapterEnabled Then

                    Dim isConnected As Boolean = ThinKiosk.Networking.WiFi.Utils.IsWiFiAdapterConnected

                    ' Worked cases: with IgnoreNotConnected True and the adapter not connected,
                    ' this is Not (True And True) = False and nothing happens; with
                    ' IgnoreNotConnected False, any enabled adapter triggers the warning.
                    If Not (Globals.TKProfile.EndPointSecurity.WiFiAdapter.IgnoreNotConnected And Not isConnected) Then

                        ' This profile-change request goes to the service on every tick the
                        ' condition holds, even while the warning dialog is already up; only the
                        ' dialog itself is guarded.
                        ProcessComms.ServiceComms.ClientSend2(New IPCData With {.Command = IPCCommand.ExecuteProfileChange, .i1 = ProfileChangeAction.ShowTaskbutton, .b1 = True}, 0)

                        ' The flag keeps later ticks from stacking new dialogs; the FormClosed
                        ' handler below is the only place here that clears it.
                        If Not _wifiAdapterDialogActive Then
                            _wifiAdapterDialogActive = True

                            Dim message As String = ConvertUserMessage(Globals.TKProfile.EndPointSecurity.WiFiAdapter.Message.Default, Nothing, Nothing)

                            Dim Dialog = New frmWarningMessage(Globals.TKProfile.EndPointSecurity.WiFiAdapter.Message.Default.Title, message, True, 5, True, False, Point.Empty, Nothing, Nothing)

                            ' The handler is attached before the dialog is shown, so it runs on
                            ' dismissal in both the modal and the modeless case. With CloseTK it
                            ' closes the desktops and sets AllowedToClose so FormClosing lets the
                            ' close through.
                            AddHandler Dialog.FormClosed, Sub(sender2 As Object, e2 As EventArgs)
                                                              _wifiAdapterDialogActive = False

                                                              If Globals.TKProfile.EndPointSecurity.WiFiAdapter.MessageAction = ContinueAction.CloseTK Then
                                                                  DesktopHandler.CloseDesktops(True)
                                                                  AllowedToClose = True
                                                                  Me.Close()
                                                              End If
                                                          End Sub

                            ' With CloseTK the dialog is modal, and the rest of this tick waits
                            ' until it is dismissed; otherwise it is modeless, owned by this form,
                            ' and the tick carries on.
                            If Globals.TKProfile.EndPointSecurity.WiFiAdapter.MessageAction = ContinueAction.CloseTK Then
                                Dialog.ShowDialog()
                            Else
                                Dialog.Show(Me)
                            End If
                        End If
                    End If
                End If
            End If

            If IsEnterprisePlusLicensed And Globals.TKProfile.EndPointProtection.SecurityCentre.Enabled And Globals.TKProfile.EndPointProtection.SecurityCentre.ContinueChecks Then
                ' Runs only when a notification has arrived, no security-centre dialog is open and
                ' the admin ribbon page is hidden. Clearing the notification flag first means one
                ' notification leads to one check.
                If _
                        SecurityCentreNotificationRecevied And Not _securityCentreDialogActive And Not rpAdmin.Visible Then
                    SecurityCentreNotificationRecevied = False

                    Dim products = DoSecurityCentreCheck()

                    ' An empty product list means no warning and no close. Otherwise the products
                    ' are passed with the %PRODUCTS% token when building the message text.
                    If products.Count > 0 Then
                        Dim message As String = ConvertUserMessage(Globals.TKProfile.EndPointProtection.SecurityCentre.Message.Default, "%PRODUCTS%", products)
                        _securityCentreDialogActive = True

                        Dim dialog = New frmWarningMessage(Globals.TKProfile.EndPointProtection.SecurityCentre.Message.Default.Title, message, True, 5, True, False, Point.Empty, Nothing, Nothing)

                        ' Modal, so the active flag stays True for the whole time the dialog is
                        ' open. After it is dismissed, CloseTK closes the desktops and the form
                        ' the same way the WiFi path does.
                        dialog.ShowDialog()
                        _securityCentreDialogActive = False

                        If Globals.TKProfile.EndPointProtection.SecurityCentre.MessageAction = ContinueAction.CloseTK Then
                            DesktopHandler.CloseDesktops(True)
                            AllowedToClose = True
                            Me.Close()
                        End If
                    End If
                End If
            End If

            ' Turns the one-time flag off so the autolaunch block below runs on exactly one tick.
            If TimerFirstTick Then
                Misc.Writelog("Turning off Timer First Tick", 4)
                TimerFirstTick = False
                blnCheckWifi = True
            End If

            Try
                ' The startup debug window is closed only once both pipe flags line up;
                ' pipestartup is cleared so this step happens once.
                If pipestartup Then ' hide startup log when the pipe connects after we assume the service is done
                    If pipestartupfinished Then
                        pipestartup = False

                        If startupDebug AndAlso frmDebug IsNot Nothing AndAlso Not frmDebug.IsDisposed Then
                            Misc.Writelog("pipestartup finished, supressing boot log", 5)
                            frmDebug.Close()
                        End If
                    End If
                End If

            Catch ex As Exception
                Misc.Writelog("exception caught while trying to close startup debug window: " & ex.Message, 1)
            End Try

            ' Desktop processing runs on every tick once the form has been shown, regardless of
            ' licence.
            DesktopHandler.ProcessDesktops()

            ' The clock is refreshed each tick unless the profile sets it to No; battery status
            ' follows the same pattern, controlled by HideBattery.
            If Globals.TKProfile.Appearance.RibbonStatusBar.Clock <> Clock.No Then
                updateclock()
            End If

            If Not Globals.TKProfile.Appearance.RibbonStatusBar.HideBattery Then
                BatteryStatus()
            End If


            ' Autolaunch is skipped on a relaunch. Each list has its own Try, so a failure in one
            ' list does not stop the others, but an exception ends the rest of that same list.
            If blnCheckWifi Then
                If Not relaunch Then
                    If autolaunchlist.Count > 0 Then
                        Try
                            For Each a As TileItem In autolaunchlist
                                Misc.Writelog("Auto Launching APP: " & a.Text, 5)
                                a.PerformItemClick()
                            Next
                        Catch ex As Exception
                            Misc.Writelog("Exception caught during autolaunch: " & ex.Message, 1)
                        End Try
                    End If

                    If autolaunchClientList.Count > 0 Then
                        Try
                            For Each uItem In autolaunchClientList
                                Misc.Writelog("Auto Launching client APP: " & uItem.Caption, 5)
                                uItem.PerformClick()
                            Next
                        Catch ex As Exception
                            Misc.Writelog("Exception caught during autoclientlaunch: " & ex.Message, 1)
                        End Try
                    End If

                    If autolaunchadminlist.Count > 0 Then
                        Try
                            For Each uItem In autolaunchadminlist
                                Misc.Writelog("Auto Launching admin APP: " & uItem.Caption, 5)
                                uItem.PerformClick()
                            Next
                        Catch ex As Exception
                            Misc.Writelog("Exception caught during autoadminlaunch: " & ex.Message, 1)
                        End Try
                    End If
                End If

                ' Runs on the first tick whether or not this is a relaunch.
                If Not tmrWifi.Enabled Then tmrWifi.Enabled = True
            End If

            ' The tuple holds whether the idle time has elapsed (Item1) and the configured action
            ' (Item2).
            Dim idleResult = PowerManagement.HasIdleTimeElapsed

            If idleResult.Item1 Then
                Select Case idleResult.Item2
                    ' LogOut and Restart go through a normal close, with the action recorded in
                    ' ClosePowerAction. Shutdown raises an event instead of closing here, Lock
                    ' locks without closing, and any other action is ignored.
                    Case PowerAction.LogOut, PowerAction.Restart
                        ClosePowerActionEnabled = True
                        ClosePowerAction = idleResult.Item2
                        AllowedToClose = True
                        Me.Close()
                    Case PowerAction.Shutdown
                        Variables.Eventy.raisePowerManagementShutdown()
                    Case PowerAction.Lock
                        Lock()
                End Select
            End If
        Else
            ' Ticks before the first Shown pass do nothing else.
            Misc.Writelog("timer suppressed, app not ready", 4)
        End If
    End Sub

    ''' <summary>
    ''' Shutdown, restart and log off all go through PowerWarning's confirmation; lock does not.
    ''' </summary>
    Private Sub bbiShutdown_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiShutdown.ItemClick
        Misc.Writelog("shutdown pressed from ribbon", 5)
        PowerWarning(PowerAction.Shutdown)
    End Sub

    Private Sub bbiRestart_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiRestart.ItemClick
        Misc.Writelog("restart pressed from ribbon", 5)
        PowerWarning(PowerAction.Restart)
    End Sub

    Private Sub bbiLogoff_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiLogoff.ItemClick
        Misc.Writelog("logoff pressed from ribbon", 5)
        PowerWarning(PowerAction.LogOut)
    End Sub

    Private Sub bbiLock_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiLock.ItemClick
        Misc.Writelog("lock pressed from ribbon", 5)
        Lock()
    End Sub

    ''' <summary>
    ''' Confirms a power action with the user unless the profile suppresses warnings. On Yes it
    ''' sends the request to the service, then closes the form with the action recorded.
    ''' </summary>
    Private Sub PowerWarning(ByVal type As PowerAction)
        'get the product name
        Dim productname As String = ThinKiosk.Configuration.Macros.ExpandMacros("%PRODUCT_NAME%")
        ' Stays empty for any action other than the three handled below.
        Dim dialogmsg As String = ""
        'set the message
        Select Case type
            Case PowerAction.Restart
                dialogmsg = ThinKiosk.Configuration.Macros.ExpandMacros(Language.Strings.RestartMsg)
            Case PowerAction.Shutdown
                dialogmsg = ThinKiosk.Configuration.Macros.ExpandMacros(Language.Strings.ShutdownMsg)
            Case PowerAction.LogOut
                dialogmsg = ThinKiosk.Configuration.Macros.ExpandMacros(Language.Strings.LogOffMsg)
        End Select
        'check if debug window is on top, if so turn off always on top
        If frmDebug.Visible Then
            ' Clears always-on-top on the debug window so it does not cover the confirmation box.
            frmDebug.ceAlwaysOnTop.Checked = False
        End If
        ' close modal dialogs
        Variables.Eventy.RaiseCloseModalDialogs()

        ' are warnings disabled, if so go to yes
        Dim _result As DialogResult = DialogResult.Yes
        ' When SurpressWarnings is True, _result keeps its Yes default and the action goes ahead
        ' without a prompt.
        If Not Globals.TKProfile.ComputerSettings.PowerOptions.SurpressWarnings Then
            'if not disabled, ask for confirmation.
            _result = XtraMessageBox.Show(dialogmsg, productname, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If

        If _result = DialogResult.Yes Then
            ' i2 carries the action's numeric enum value, and the request is sent before the form
            ' starts closing.
            ProcessComms.ServiceComms.ClientSend2(New IPCData With {.Command = IPCCommand.ExecuteProfileChange, .i1 = ProfileChangeAction.RebootShutdown, .i2 = CType(type, Integer)}, 0)

            ' AllowedToClose is set on Yes for any action, but Close is called only for the three
            ' cases below.
            AllowedToClose = True
            
            Select Case type
                Case PowerAction.LogOut, PowerAction.Restart, PowerAction.Shutdown
                    ClosePowerAction = type
                    ClosePowerActionEnabled = True
                    Me.Close()

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Close requests from a Windows shutdown or from Task Manager are always allowed; any other
    ''' close is cancelled unless a caller has set AllowedToClose beforehand.
    ''' </summary>
    Private Sub frmWindow_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Select Case e.CloseReason
            Case CloseReason.WindowsShutDown
                AllowedToClose = True
            Case CloseReason.TaskManagerClosing
                AllowedToClose = True
        End Select

        If AllowedToClose Then

            ' Errors are swallowed so the close goes ahead; a script exception also skips
            ' HideWatermarks.
            Try
                FormIsClosing = True

                ' Uses And, so both operands are evaluated; the logoff script runs only with an
                ' Enterprise licence and when it is enabled in the profile.
                If IsEnterpriseLicensed And Globals.TKProfile.ComputerSettings.LogoffScript.Enabled Then
                    Misc.Writelog("Executing Logoff Script...", 9)

                    Script.ExecuteScript(Globals.TKProfile.ComputerSettings.LogoffScript)
                End If

                ThinKiosk.Display.WatermarkManager.HideWatermarks()

            Catch ex As Exception

            End Try


        Else
            Misc.Writelog("Suppressed a close request.", 5)
            ' Cancelling keeps the kiosk window up.
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' The guarded block runs on the first Shown pass, and only when a profile is loaded. The
    ''' licence-expiry dialog and HideOnFirstLoad sit outside that guard.
    ''' </summary>
    Private Sub frmWindow_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        If Not hasshown AndAlso Not IHaveNoProfile Then ' run only once

            hasshown = True
            ' Setting hasshown here is what lets tmrTicker_Tick start doing work.
            isStartingUp = False

            If IsEnterpriseLicensed Then
                ' A user in an excluded group, or in none of the included ones, gets the kiosk unlocked.
                If checkexclusiongroups() OrElse checkinclusiongroups() Then UnlockForm(UnlockReason.Group, Nothing)
                ' Handles the admin choice dialog: Cancel does nothing, Abort unlocks with the
                ' Drac reason, and OK opens Explorer through its ribbon button and then closes the
                ' form.
                If _showDracDialog Then
                    ' show menu (if selected, restart DRAC TK)
                    Dim frm As New frmAdminChoice
                    Dim result = frm.ShowDialog()
                    If result = DialogResult.Cancel Then 'do nothing
                    ElseIf result = DialogResult.Abort Then ' run dell DRAC
                        UnlockForm(UnlockReason.Drac, Nothing)
                    ElseIf result = DialogResult.OK Then ' windows explorer, then close tk
                        bbiWindowsExplorer.PerformClick()
                        Explorer.BroadcastPolicyChange()
                        Variables.AllowedToClose = True
                        ' The flag is set on Variables before closing so FormClosing does not
                        ' cancel the close.
                        Me.Close()
                    End If
                End If

                ' The auto-login object is filled only when username, password and domain are all
                ' non-empty; And evaluates all three checks.
                If Not LoginOnStartup Then

                    If Globals.TKProfile.Applications.LoginOptions.AutoConnectorLogin.Enabled Then
                        'check if all 3 fields are not empty
                        If Not String.IsNullOrEmpty(Globals.TKProfile.Applications.LoginOptions.AutoConnectorLogin.Data.Username) And Not String.IsNullOrEmpty(Globals.TKProfile.Applications.LoginOptions.AutoConnectorLogin.Data.Password) And Not String.IsNullOrEmpty(Globals.TKProfile.Applications.LoginOptions.AutoConnectorLogin.Data.Domain) Then
                            ' fill logon object
                            StartupLoginObject = New LogonAPIObject(Globals.TKProfile.Applications.LoginOptions.AutoConnectorLogin.Data.Username, Globals.TKProfile.Applications.LoginOptions.AutoConnectorLogin.Data.Password, Globals.TKProfile.Applications.LoginOptions.AutoConnectorLogin.Data.Domain)
                            LoginOnStartup = True
                        End If
                    End If
                End If

                ' Clearing LoginOnStartup makes the logon call fire once. The receiver logon runs
                ' instead only when the apps tab is selected and startup auto-login is not
                ' disabled.
                If LoginOnStartup Then ' uses username domain password
                    Misc.Writelog("A logon on startup was detected", 5)
                    LoginOnStartup = False
                    ' setup event fire
                    Eventy.RaiseLogonApiCall(StartupLoginObject)
                ElseIf tcMain.SelectedTabPage Is tpApps AndAlso Not Globals.TKProfile.Applications.LoginOptions.DontAutoLoginAtStartup Then
                    Misc.Writelog("starting receiver logon process", 5)

                    ConnectorShowLogon()
                End If
            End If

            ' Any failure deleting the value is ignored, so startup is not interrupted.
            Try
                ' last, clean up registry key
                Delete.DeleteValue(False, "software\thinkiosk", "crashsupress", False)
            Catch ex As Exception

            End Try
        End If

        ' Checked on every Shown, outside the one-time guard.
        If IsEnterpriseLicensed And IsEnterpriseLicenseExpired Then
            Dim frm2 As New frmLicenseExpired
            frm2.ShowDialog()
        End If

        ' Two names are passed as exclusions to _HideWin.Hide; Insert(0) puts the expanded app
        ' name ahead of the other entry. The flag is cleared so this runs once.
        If HideOnFirstLoad Then
            Dim excludelist As New List(Of String)
            excludelist.Insert(0, "iexplore")
            excludelist.Insert(0, ThinKiosk.Configuration.Macros.ExpandMacros("%APP_NAME%"))
            _HideWin.Hide(excludelist)
            HideOnFirstLoad = False
        End If

    End Sub

    Private Sub bbiCMD_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiCMD.ItemClick
        Misc.Writelog("CMD launched from admin menu.....", 5)
        ' Shell returns as soon as the process starts; the path is fixed to the system32 folder.
        Shell("c:\windows\system32\cmd.exe", vbNormalFocus)
    End Sub

    Private Sub bbiinetcpl_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiinetcpl.ItemClick
        Shell("control inetcpl.cpl", vbNormalFocus)
    End Sub

    ''' <summary>
    ''' Closes the taskbar first when it is shown, then notifies the service and starts Explorer.
    ''' The Shown handler's OK choice also runs this through PerformClick.
    ''' </summary>
    Private Sub bbiWindowsExplorer_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiWindowsExplorer.ItemClick
        Misc.Writelog("Explorer launched from admin menu or autolaunched after unlock.....", 5)

        'close tk and apps list
        If Globals.TKProfile.ThinKiosk.ShowTaskbar Then
            Misc.Writelog("Disabling Windows 10 UWP Applications...", 9)
            TKTaskbar.Close(Globals.TKProfile.ComputerSettings.SessionSettings.EnableUWPSupport)
        End If

        ' The service is told about Explorer before the process is started.
        ProcessComms.ServiceComms.ClientSend2(New IPCData With {.Command = IPCCommand.TASK_EXPLORER}, 0)
        Shell("c:\windows\explorer.exe", vbNormalFocus)
    End Sub

    Private Sub bbiRDP_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiRDP.ItemClick
        Shell("c:\windows\system32\mstsc.exe", vbNormalFocus)
    End Sub

    Private Sub bbiTaskMgr_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiTaskMgr.ItemClick
        Try
            Misc.Writelog("Task Manager launched from admin menu...", 5)
            ' Launch failures are shown to the user in a message box instead of being logged.
            Dim start = New ProcessStartInfo With {.FileName = "taskmgr.exe", .Arguments = ""}
            Dim proc As New Process With {.StartInfo = start}
            proc.Start()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub bbiScreenShot_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiScreenShot.ItemClick
        Misc.Writelog("screenshot button fired", 5)
        ' The screenshot is shown zoomed in a modal dialog owned by this form.
        Dim capture As Image = Misc.TakeScreenshot()
        Dim frm As New frmScreenShot
        frm.pbScreenShot.BackgroundImage = capture
        frm.pbScreenShot.BackgroundImageLayout = ImageLayout.Zoom
        frm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Shows the debug window or brings it to the front, and turns DebugMode on; nothing here turns
    ''' it off again.
    ''' </summary>
    Private Sub bbiDebug_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiDebug.ItemClick
        If Not frmDebug.Visible Then
            Misc.Writelog("TK/SRW Debug window shown...", 5)
            frmDebug.Show()
        Else
            frmDebug.BringToFront()
        End If
        If Not DebugMode Then
            DebugMode = True
        End If
    End Sub

    Private Sub bbiPrinters_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiPrinters.ItemClick
        If frmPrinters.Visible Then
            frmPrinters.BringToFront()
        Else
            frmPrinters.Show()
        End If
    End Sub

    ''' <summary>
    ''' AllowedToClose is set before the relaunch so the form's own close is not cancelled.
    ''' </summary>
    Private Sub bbiRestartThinKiosk_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiRestartThinKiosk.ItemClick
        If XtraMessageBox.Show(ThinKiosk.Configuration.Macros.ExpandMacros(Language.Strings.RefreshMsg), ThinKiosk.Configuration.Macros.ExpandMacros("%PRODUCT_NAME%"), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
            Misc.Writelog("Restart pressed from admin menu...", 5)
            AllowedToClose = True
            Misc.PerformThinKioskReLaunch()
        End If
    End Sub

    Private Sub bbiViewProfile_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiViewProfile.ItemClick
        Dim _filename As String

        Try
            ' Export returns the profile as a JSON string, not a path; JToken.Parse re-indents it
            ' for display, and any failure quietly skips the viewer.
            _filename = TKProfile.Export(Globals.TKProfile)

            Dim _json As String = JToken.Parse(_filename).ToString(Newtonsoft.Json.Formatting.Indented)
            Dim frmPV As New frmProfileViewer(Language.Strings.ProfileViewerTitleText, _json)
            frmPV.ShowDialog()
        Catch ex As Exception
            'move on.
        End Try
    End Sub

    Private Sub bbiViewMachineLog_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiViewMachineLog.ItemClick
        If My.Computer.FileSystem.FileExists(machinelogpath) Then
            Try
                Dim _FileContents As String
                ' FileShare.ReadWrite lets the log be read while another handle still has it open
                ' for writing.
                Using r As New System.IO.StreamReader(New System.IO.FileStream(machinelogpath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
                    _FileContents = r.ReadToEnd
                End Using
                Dim frmPV As New frmProfileViewer(Language.Strings.LogViewerTitle, _FileContents)
                ' Reuses the viewer form with the icon associated with notepad.exe.
                frmPV.Icon = Drawing.Icon.ExtractAssociatedIcon("c:\windows\notepad.exe")
                frmPV.ShowDialog()
            Catch ex As Exception
                Misc.RaiseMsgBox(Language.Strings.LogViewerTitle, Language.Strings.LogViewerErrReading & ex.Message, DialogTypeEnum.MSGBoxError)
            End Try
        Else
            ' A missing file shows a warning without any exception text; a read failure adds the
            ' exception message.
            Misc.RaiseMsgBox(Language.Strings.LogViewerTitle, Language.Strings.LogViewerErrReading, DialogTypeEnum.MSGBoxWarning)
        End If
    End Sub

    ''' <summary>
    ''' Handles bbiExit despite its name; AllowedToClose is set only after the user confirms.
    ''' </summary>
    Private Sub BarButtonItem4_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiExit.ItemClick
        If XtraMessageBox.Show(ThinKiosk.Configuration.Macros.ExpandMacros(Language.Strings.CloseMsg), ThinKiosk.Configuration.Macros.ExpandMacros("%PRODUCT_NAME%"), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
            Misc.Writelog("Exit pressed from admin menu...", 5)
            AllowedToClose = True
            Me.Close()
        End If
    End Sub

    Private Sub bbiAbout_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiAbout.ItemClick
        If frmAbout.Visible Then
            frmAbout.BringToFront()
        Else
            frmAbout.Show(Me)
        End If
    End Sub

    ''' <summary>
    ''' No Handles clause here; a close from this path is cancelled by FormClosing unless
    ''' AllowedToClose is already set or the close reason is one of the two always allowed.
    ''' </summary>
    Private Sub exitToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the whole form in the new culture. The ticker is stopped first so no tick runs
    ''' against half-built controls, and it is restarted at the end.
    ''' </summary>
    Private Sub changelanguage(culture As String, sender As DevExpress.XtraBars.BarButtonItem)
        ' push a change to the selected culture
        Misc.Writelog("Changing language to: " & culture, 5)
        Misc.Writelog("Stopping Timer", 4)
        If tmrTicker.Enabled Then
            tmrTicker.Stop()
        End If
        Misc.Writelog("Setting Last Language key.", 5)
        ' The culture string must be a name CultureInfo accepts, or the constructor below throws.
        ' The registry value is written before that happens.
        ' The root is named in capitals: Mono's registry matches root names case-sensitively.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\software\ThinKiosk", "LastLanguage", culture, Microsoft.Win32.RegistryValueKind.String)

        Misc.Writelog("Changing controls and updating language", 5)
        bsiLang.Glyph = sender.Glyph
        bsiLang.Hint = sender.Caption
        ' Both the thread's UI culture and publicculture are set, so resources loaded by
        ' InitializeComponent below use the new language.
        Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(culture)
        publicculture = New System.Globalization.CultureInfo(culture)
        ' rebuilding the controls can change the form's opacity, so keep the current value and restore it afterwards.
        Dim currentOpacity As Double = Me.Opacity
        Me.Controls.Clear()
        InitializeComponent()
        Me.Opacity = currentOpacity
        ' IIf evaluates both resources before choosing one.
        Me.Icon = IIf(ProductManager.IsEnabled(ProductCapabilities.ThinKiosk), My.Resources.SRW, My.Resources.ThinKiosk)

        ' Re-registers the browser control after it has been recreated.
        webBrowserControl.RegisterAsHost()

        Misc.Writelog("Redrawing Form", 5)
        ' The default layout is applied first, then Startup.DoLayout lays the form out again over
        ' it.
        DefaultFormLayout()
        Startup.DoLayout(Me, True)

        ' InitializeComponent restores the group's raw text, so macros in it are expanded again.
        RibbonPageGroup3.Text = ThinKiosk.Configuration.Macros.ExpandMacros(RibbonPageGroup3.Text)

        ' Refreshes the WiFi status on the rebuilt controls, and the WiFi timer is re-enabled if
        ' it was off.
        ReportWifi()

        If tmrWifi.Enabled = False Then tmrWifi.Enabled = True

        Misc.Writelog("Starting Timer", 4)
        If Not tmrTicker.Enabled Then
            tmrTicker.Start()
        End If
    End Sub

    ''' <summary>
    ''' Modifier 3 is Alt plus Control under Win32 RegisterHotKey, so ID 1 is Ctrl+Alt+U. IDs 2 to 4
    ''' are the bare volume keys, and ID 5 is the pulldown key with Ctrl+Alt. The IDs must match
    ''' handleHotKeyEvent.
    ''' </summary>
    Private Sub reghotkey()
        If Not Globals.TKProfile.Administration.DisableUnlockHotkey Then
            Hotkey.RegisterHotKey(Me.Handle, 1, 3, Asc("U".ToUpperInvariant))
        End If

        If Globals.TKProfile.ComputerSettings.SessionSettings.EnableVolumeHotKey Then
            Hotkey.RegisterHotKey(Me.Handle, 2, 0, VK_VOLUME_DOWN)
            Hotkey.RegisterHotKey(Me.Handle, 3, 0, VK_VOLUME_UP)
            Hotkey.RegisterHotKey(Me.Handle, 4, 0, VK_VOLUME_MUTE)
        End If

        If Globals.TKProfile.ThinKiosk.EnablePulldownMenu.Enabled Then
            ' The length check avoids calling Asc on an empty string, which throws.
            If Globals.TKProfile.ThinKiosk.EnablePulldownMenu.Data.Length > 0 Then
                Dim pulldownKey As Integer

                ' "{DARROW}" maps to the Down arrow. Otherwise Asc takes the first character of
                ' the uppercased text; for example "p" becomes "P", which is code 80, giving
                ' Ctrl+Alt+P.
                If Globals.TKProfile.ThinKiosk.EnablePulldownMenu.Data = "{DARROW}" Then
                    pulldownKey = Keys.Down
                Else
                    pulldownKey = Asc(Globals.TKProfile.ThinKiosk.EnablePulldownMenu.Data.ToUpperInvariant)
                End If

                Hotkey.RegisterHotKey(Me.Handle, 5, 3, pulldownKey)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Dispatches on the IDs given in reghotkey; an ID that is not matched is only logged.
    ''' </summary>
    Private Sub handleHotKeyEvent(hotkeyID As IntPtr)
        Select Case hotkeyID
            Case 1
                Misc.Writelog("hotkey pressed", 5)
                If Me.Visible Then
                    ' check visible as under some circumstances the hotkey 
                    ' isn't always unregisterd if the form hides due to unexpected close
                    bbiUnlock.PerformClick()
                Else
                    Misc.Writelog("form hidden, ignoring hotkey", 5)
                End If

            Case 2
                ' -1 lowers the volume and 1 raises it; ID 4 toggles mute.
                AudioHelper.HandleHotKeyVolumeAction(-1)

            Case 3
                AudioHelper.HandleHotKeyVolumeAction(1)

            Case 4
                AudioHelper.HandleHotKeyMuteAction()

            Case 5
                Misc.Writelog("Pulldown hotkey fired.", 5)
                ' Shows the pulldown bar for this form.
                showpopdownbar(Me)

            Case Else
                Misc.Writelog("unknown hotkey sequence", 1)
        End Select
    End Sub

End Class
