Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Broker
Imports PrileRex.Core.Products
Imports Newtonsoft.Json
Imports [Shared].Comms.IPCCommand
Imports ThinKiosk.Common
Imports ThinKiosk.Configuration.Profile
Imports ThinKiosk.UI

Namespace Shell

    ' The Apps tab's broker connectors, against the broker stand-in on
    ' 127.0.0.1: an RD Web feed, a StoreFront store, a Horizon connection server and the RDmi feed
    ' discovery. Each test begins behind the licence check.
    <Collection("ShellWindow")>
    Public Class ConnectorTests
        Implements IDisposable

        Private ReadOnly _sent As New List(Of IPCData)
        Private ReadOnly _broker As BrokerServer
        Private ReadOnly _clients As String = Path.Combine(Path.GetTempPath(), "clients" & Guid.NewGuid().ToString("N"))

        Public Sub New()
            Dim config = BrokerConfig.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Broker.json"))
            _broker = New BrokerServer(config)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _broker.Dispose()
            Environment.SetEnvironmentVariable("PRILEREX_RDMI_URL", Nothing)
            Environment.SetEnvironmentVariable("PRILEREX_WVD_SIGNIN_URL", Nothing)
            Globals.IsEnterpriseLicensed = False
        End Sub

        Private Function NewWindow(Optional storeFront As Boolean = True, Optional rds As Boolean = True, Optional horizon As Boolean = False, Optional rdmi As Boolean = False) As frmWindow
            Misc.SetupLogging()
            Globals.TKProfile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk)
            With Globals.TKProfile.Applications
                .LoginOptions.DontAutoLoginAtStartup = True
                .VDIConnectors.PromptWhenPasswordExpiring = True
                .WorkspaceControl.DontAutoLaunchSingleResource = True
                .WorkspaceControl.DontAutoReconnectSingleActiveSession = True
                .WorkspaceControl.DontDisplayActiveSessionReconnect = True
                .VDIConnectors.AllowDesktopRestart = True
                If rds Then .VDIConnectors.Connectors.Add(New ThinKiosk.Configuration.Profile.Connector With {.Type = ConnectorType.RDS, .Enabled = True,
                    .Primary = New ConnectorSettings With {.Name = "Feed", .ConnectionURI = _broker.BaseUrl & "/RDWeb/Feed/webfeed.aspx", .DisplayDesktops = True, .DisplayApplications = True}})
                If storeFront Then .VDIConnectors.Connectors.Add(New ThinKiosk.Configuration.Profile.Connector With {.Type = ConnectorType.StoreFront, .Enabled = True,
                    .Primary = New ConnectorSettings With {.Name = "Store", .ConnectionURI = _broker.BaseUrl & "/Citrix/Store", .DisplayDesktops = True, .DisplayApplications = True}})
                If horizon Then .VDIConnectors.Connectors.Add(New ThinKiosk.Configuration.Profile.Connector With {.Type = ConnectorType.Horizon, .Enabled = True,
                    .Primary = New ConnectorSettings With {.Name = "View", .ConnectionURI = _broker.BaseUrl & "/broker/xml", .DisplayDesktops = True, .DisplayApplications = True}})
                If rdmi Then .VDIConnectors.Connectors.Add(New ThinKiosk.Configuration.Profile.Connector With {.Type = ConnectorType.RDmi, .Enabled = True,
                    .Primary = New ConnectorSettings With {.Name = "Workspace", .ConnectionURI = _broker.BaseUrl, .DisplayDesktops = True, .DisplayApplications = True}})
            End With
            Environment.SetEnvironmentVariable("PRILEREX_RDMI_URL", _broker.BaseUrl) ' the discovery service's setting
            Globals.IsEnterpriseLicensed = False
            ThinKiosk.UI.Variables._osv = New PrileRex.Core.Utils.OSDetection()
            ThinKiosk.UI.Variables.ConnectionFileLocation = Path.Combine(_clients, "ConnectionFiles")
            ProcessComms.ServiceComms = New ProcessComms(Function(data, timeout)
                                                             SyncLock _sent
                                                                 _sent.Add(JsonConvert.DeserializeObject(Of IPCData)(Text.Encoding.Unicode.GetString(data)))
                                                             End SyncLock
                                                             Return Nothing
                                                         End Function)
            ThinKioskStartup._frmWindow = New frmWindow()
            ThinKioskStartup._frmWindow.Show()
            ThinKioskStartup._frmWindow.tmrTicker.Stop()
            Globals.IsEnterpriseLicensed = True ' a test begins behind the licence check
            Return ThinKioskStartup._frmWindow
        End Function

        ' Runs a click while a timer answers the dialogs it opens (every open form but the main
        ' one, the progress dialogs left to finish); after 60 s each is closed so the test fails
        ' instead of hanging.
        Private Shared Sub Drive(main As Form, click As Action, answer As Action(Of Form))
            Using t As New Timer With {.Interval = 200}
                Dim ticks As Integer = 0
                AddHandler t.Tick, Sub()
                                       ticks += 1
                                       For Each form As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x IsNot main AndAlso Not TypeOf x Is AsyncDialog).ToList()
                                           answer(form)
                                       Next
                                       If ticks > 300 Then
                                           For Each form As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x IsNot main).ToList()
                                               form.Close()
                                           Next
                                       End If
                                   End Sub
                t.Start()
                click()
                t.Stop()
            End Using
        End Sub

        ' The logon dialog gets the user's name and password; message boxes are read and closed.
        Private Shared Function Answer(user As String, password As String, messages As List(Of String)) As Action(Of Form)
            Return Sub(form)
                       Dim login = TryCast(form, frmConnectorLogin)
                       If login IsNot Nothing Then
                           login.txtuser.Text = user
                           login.txtpassword.Text = password
                           login.sbOk.PerformClick()
                       ElseIf form.GetType().Name.Contains("MessageBox") Then
                           messages.Add(AllText(form))
                           form.Close()
                       End If
                   End Sub
        End Function

        ' A message box's text (Mono draws it, no control holds it).
        Private Shared Function AllText(box As Form) As String
            Return CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(box))
        End Function

        Private Shared Function Tiles(group As DevExpress.XtraEditors.TileGroup) As String()
            Return group.Items.Cast(Of DevExpress.XtraEditors.TileItem).Select(Function(t) CType(t.Tag, PrileRex.Connector2.IResource).Connector.ConnectorName & ":" & t.Name).OrderBy(Function(s) s).ToArray()
        End Function

        Private Function LogOn(f As frmWindow, Optional password As String = "Kiosk-1") As List(Of String)
            Dim messages As New List(Of String)
            Drive(f, AddressOf f.bbiReceiverLogin.PerformClick, Answer("CORP\ann", password, messages))
            Return messages
        End Function

        ' The host programs of the VDI clients: stand-ins of the same names on PATH write down how
        ' they were started and the connection file they were given; the log once it holds each
        ' expected text (up to 60 s).
        Private Function WithFakeClients(run As Action, ParamArray expected As String()) As String
            Directory.CreateDirectory(_clients)
            Dim log = Path.Combine(_clients, "log")
            For Each name In {"mstsc.exe", "c:\windows\system32\mstsc.exe", "vmware-view.exe"}
                Dim file = Path.Combine(_clients, Path.GetFileName(name.Replace("\", "/")))
                IO.File.WriteAllText(file, "#!/bin/sh" & vbLf & "echo ""$(basename $0) $*"" >> " & log & vbLf & "cat ""$1"" >> " & log & vbLf)
                Process.Start("chmod", "+x " & file).WaitForExit(60000)
            Next
            Dim oldPath = Environment.GetEnvironmentVariable("PATH")
            Environment.SetEnvironmentVariable("PATH", _clients & ":" & oldPath)
            Try
                run()
                BrowserTests.WaitUntil(Function() IO.File.Exists(log) AndAlso expected.All(AddressOf IO.File.ReadAllText(log).Contains))
                Return If(IO.File.Exists(log), IO.File.ReadAllText(log), "")
            Finally
                Environment.SetEnvironmentVariable("PATH", oldPath)
            End Try
        End Function

        ' The user logs on to an RD Web feed; its desktops and apps become tiles, the user is
        ' shown and the service told.
        <Fact>
        Public Sub RdWebLogonListsTheFeedAsTiles()
            Using f = NewWindow(storeFront:=False)
                LogOn(f)

                Assert.Equal({"Feed:Office Desktop"}, Tiles(f.tgResources))
                Assert.Equal({"Feed:Calculator", "Feed:Word"}, Tiles(f.tgRemoteApps))
                Assert.Equal("CORP\ann", f.BSISFUsername.Caption)
                Assert.Equal(DevExpress.XtraBars.BarItemVisibility.Always, f.bbireceiverlogoff.Visibility)
                Assert.Contains(_sent, Function(d) d.Command = SetConnectorUserName AndAlso d.s1 = "CORP\ann")
            End Using
        End Sub

        ' A StoreFront logon lists the store's resources and reports the sign-in answer's
        ' days to password expiry.
        <Fact>
        Public Sub StoreFrontLogonListsTheStoreAndReportsThePasswordExpiry()
            Using f = NewWindow(rds:=False)
                Dim messages = LogOn(f)

                Assert.Equal({"Store:Office Desktop"}, Tiles(f.tgResources))
                Assert.Equal({"Store:Calculator", "Store:Word"}, Tiles(f.tgRemoteApps))
                Assert.Contains(messages, Function(m) m.Contains(" 5 "))
            End Using
        End Sub

        ' A Horizon logon lists the connection server's launch items; a desktop
        ' tile starts the View client (a Windows host, found where its installer registers it) with
        ' the server, the desktop, the user and the profile's USB option. Its launch dialog reads whole
        ' what it launches and what it waits for (the empty resource-name label in their row takes no room).
        <Fact>
        Public Sub HorizonLogonListsTheLaunchItemsAndStartsTheViewClient()
            Using f = NewWindow(storeFront:=False, rds:=False, horizon:=True)
                Globals.TKProfile.Applications.VDIConnectors.USBStartOptions = HorizonUSBOptions.Enabled
                LogOn(f)

                Assert.Equal({"View:Office Desktop"}, Tiles(f.tgResources))
                Assert.Equal({"View:Calculator", "View:Word"}, Tiles(f.tgRemoteApps))
                Dim desktop = f.tgResources.Items.Cast(Of DevExpress.XtraEditors.TileItem).Single()
                Try
                    Using client = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\VMware, Inc.\VMware VDM\Client")
                        client.SetValue("InstallPath", _clients)
                    End Using
                    Dim started = "vmware-view.exe -serverURL " & New Uri(_broker.BaseUrl).Authority & " -desktopName Office Desktop -userName ann -domainName CORP -connectUSBOnStartup True"
                    ' The launch dialog's labels, read while the launch fills them: their texts, and those too narrow for their text.
                    Dim shown As New List(Of String), cut As New List(Of String), log As String
                    Using reader As New Timer With {.Interval = 100}
                        AddHandler reader.Tick, Sub()
                                                    For Each fl In Application.OpenForms.OfType(Of frmConnectorLaunch)()
                                                        For Each label In {fl.lblCaption, fl.lblDescription}
                                                            shown.Add(label.Text)
                                                            If label.Width < TextRenderer.MeasureText(label.Text, label.Font, Drawing.Size.Empty, TextFormatFlags.NoPadding).Width Then cut.Add(label.Text & " in " & label.Width & " px")
                                                        Next
                                                    Next
                                                End Sub
                        reader.Start()
                        log = WithFakeClients(Sub() Drive(f, AddressOf desktop.PerformItemClick, Answer("", "", New List(Of String))), started)
                    End Using
                    Assert.Contains(started, log)
                    Assert.Contains("Launching Office Desktop", shown)
                    Assert.Contains("Waiting for the desktop...", shown)
                    Assert.True(cut.Count = 0, "labels cut off: " & String.Join(", ", cut.Distinct()))
                Finally
                    Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\VMware, Inc.\VMware VDM\Client", False)
                End Try
            End Using
        End Sub

        ' An RDmi logon signs the user in on the web (at the identity provider the setting names,
        ' which the workspace trusts): the workspace the discovery names for the token's user is listed and
        ' its publisher kept for the remote-desktop client.
        <Fact>
        Public Sub RdmiLogonSignsInOnTheWebAndListsTheWorkspace()
            Using idp As New IdentityProvider.IdentityProviderServer(), f = NewWindow(storeFront:=False, rds:=False, rdmi:=True)
                Environment.SetEnvironmentVariable("PRILEREX_WVD_SIGNIN_URL", idp.AzureDiscoveryUrl(Guid.NewGuid().ToString()))
                LogOn(f)

                Assert.Equal({"Workspace:Office Desktop"}, Tiles(f.tgResources))
                Assert.Equal({"Workspace:Calculator", "Workspace:Word"}, Tiles(f.tgRemoteApps))
                Using publishers = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\ThinKiosk\RDmiPublishers")
                    Assert.Contains(publishers.GetSubKeyNames(), Function(id) CStr(publishers.OpenSubKey(id).GetValue("Name")) = "CORP")
                End Using
            End Using
        End Sub

        ' A wrong password is refused by both brokers: an error, no tiles, still logged off; the
        ' corrected one then logs on.
        <Fact>
        Public Sub WrongPasswordIsRefusedAndTheCorrectedOneIsTaken()
            Using f = NewWindow()
                Dim messages = LogOn(f, "wrong")

                Assert.Empty(f.tgResources.Items)
                Assert.Empty(f.tgRemoteApps.Items)
                Assert.NotEmpty(messages)
                Assert.Equal(DevExpress.XtraBars.BarItemVisibility.Never, f.bbireceiverlogoff.Visibility)

                LogOn(f)
                Assert.Equal({"Feed:Office Desktop", "Store:Office Desktop"}, Tiles(f.tgResources))
            End Using
        End Sub

        ' A second logon with no logoff before it (as Subscribe and the retry after a password change
        ' start one) lists only the new user's resources, once: the earlier user's tiles go. One that
        ' every broker refuses (an authentication failure of bad credentials) has ended the earlier
        ' logon, so it leaves the shell as its logoff does: no tiles, no user, logged off.
        <Fact>
        Public Sub SecondLogonWithoutLogoffListsOnlyItsOwnUsersResourcesOnce()
            Using f = NewWindow()
                LogOn(f)
                Drive(f, Sub() f.ConnectorDoLogon(New ThinKiosk.UI.Variables.LogonAPIObject("bob", "wrong", "CORP")), Answer("", "", New List(Of String)))

                Dim connector = CType(GetType(frmWindow).GetField("_thinkioskConector", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), ThinKiosk.Connector.TSConnector)
                Assert.True(connector.AuthenticationFailedAllConnectors)
                Assert.Equal(PrileRex.Connector2.AuthFailedReason.BadCredentials, connector.AuthenticationFailedReason)
                Assert.Equal({GetType(PrileRex.Connector2.AuthenticationException), GetType(PrileRex.Connector2.AuthenticationException)}, connector.Exceptions.Select(Function(e) e.Exception.GetType()))
                Assert.Empty(f.tgResources.Items)
                Assert.Empty(f.tgRemoteApps.Items)
                Assert.Equal(ThinKiosk.UI.Variables.sfReceiverCaption, f.BSISFUsername.Caption)
                Assert.Equal(DevExpress.XtraBars.BarItemVisibility.Always, f.bbiReceiverLogin.Visibility)

                Drive(f, Sub() f.ConnectorDoLogon(New ThinKiosk.UI.Variables.LogonAPIObject("bob", "Kiosk-2", "CORP")), Answer("", "", New List(Of String)))

                Assert.Equal({"Feed:Office Desktop", "Store:Office Desktop"}, Tiles(f.tgResources))
                Assert.Equal({"Feed:Calculator", "Store:Calculator"}, Tiles(f.tgRemoteApps))
                Assert.Equal("CORP\bob", f.BSISFUsername.Caption)
            End Using
        End Sub

        ' With connector logons checked at the directory (LDAP integration), a logon the directory
        ' does not confirm (none answers here) is refused with its reason before any broker is asked;
        ' the earlier user's logon, which it ended, is logged off.
        <Fact>
        Public Sub LogonTheDirectoryDoesNotConfirmIsRefusedBeforeTheBrokers()
            Using f = NewWindow()
                LogOn(f)
                With Globals.TKProfile.Applications.LDAPIntegration
                    .Enabled = True
                    .ValidateConnectorLogins = True
                    .Domains.Add("127.0.0.1")
                    .Username = "binder"
                    .Password = "bind-pw"
                End With
                Dim asked As New List(Of String)
                AddHandler _broker.Logged, AddressOf asked.Add
                Dim messages As New List(Of String)
                Drive(f, AddressOf f.bbiReceiverLogin.PerformClick, Answer("ann@127.0.0.1", "Kiosk-1", messages))

                Assert.Contains(messages, Function(m) m.StartsWith(ThinKiosk.Resources.Language.Strings.LDAPCredentialError & " "))
                Assert.Empty(asked)
                Assert.Empty(f.tgResources.Items)
            End Using
        End Sub

        ' Unlicensed, the logon button only tells the user why.
        <Fact>
        Public Sub LogonNeedsTheEnterpriseLicence()
            Using f = NewWindow()
                Globals.IsEnterpriseLicensed = False
                Dim messages = LogOn(f)

                Assert.Single(messages)
                Assert.Empty(f.tgResources.Items)
            End Using
        End Sub

        ' A click on a feed app gets its .rdp file from the broker, completes it
        ' with the user's name and starts the remote-desktop client (a Windows host) on it.
        <Fact>
        Public Sub TileClickWritesTheConnectionFileAndStartsTheClient()
            Using f = NewWindow(storeFront:=False)
                Globals.TKProfile.Applications.VDIConnectors.DisableRDPConnectionBar = True
                LogOn(f)
                Dim word = f.tgRemoteApps.Items.Cast(Of DevExpress.XtraEditors.TileItem).Single(Function(t) t.Name = "Word")
                Dim lines = {"mstsc.exe", "full address:s:rdsh-01.corp.test", "remoteapplicationprogram:s:||word", "username:s:ann", "displayconnectionbar:i:0"}
                Dim log = WithFakeClients(Sub() Drive(f, AddressOf word.PerformItemClick, Answer("", "", New List(Of String))), lines)

                For Each line In lines
                    Assert.Contains(line, log)
                Next
                Assert.Contains(_sent, Function(d) d.Command = WriteEventLog AndAlso d.i1 = 14 AndAlso d.s2 = "Word")
            End Using
        End Sub

        ' Restart on a StoreFront desktop powers its machine off, then launches it again;
        ' the broker answers "starting" once, the launch waits and tries again.
        <Fact>
        Public Sub RestartPowersTheDesktopOffAndRelaunchesIt()
            Using f = NewWindow(rds:=False)
                LogOn(f)
                Dim desktop = f.tgResources.Items.Cast(Of DevExpress.XtraEditors.TileItem).Single()
                Dim resource = CType(desktop.Tag, PrileRex.Connector2.IResource)
                Assert.True(resource.PowerOffAvailable)
                GetType(DevExpress.XtraEditors.TileItem).GetMethod("PerformRightItemClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(desktop, Nothing)
                Assert.Same(resource, f.menuContextTile.Tag)
                f.menuContextTile.HidePopup()

                Drive(f, AddressOf f.menuTileRestartVDI.PerformClick, Answer("", "", New List(Of String)))

                Assert.Contains(_sent, Function(d) d.Command = WriteEventLog AndAlso d.i1 = 14 AndAlso d.s2 = "Office Desktop")
                Assert.Equal("On", _broker.MachineState(New BrokerResource With {.Machine = "vdi-01.corp.test"}))
                Assert.Single(Directory.GetFiles(ThinKiosk.UI.Variables.ConnectionFileLocation.Replace("\", "/"), "*.ica"))
            End Using
        End Sub

        ' Refresh lists the resources again; a launched app now has a session to reconnect.
        <Fact>
        Public Sub RefreshReloadsTheTiles()
            Using f = NewWindow(rds:=False)
                LogOn(f)
                Dim word = f.tgRemoteApps.Items.Cast(Of DevExpress.XtraEditors.TileItem).Single(Function(t) t.Name = "Word")
                Drive(f, AddressOf word.PerformItemClick, Answer("", "", New List(Of String)))

                Drive(f, AddressOf f.bbiReceiverRefresh.PerformClick, Answer("", "", New List(Of String)))

                Dim again = f.tgRemoteApps.Items.Cast(Of DevExpress.XtraEditors.TileItem).Single(Function(t) t.Name = "Word")
                Assert.NotSame(word, again)
                Assert.True(CType(again.Tag, PrileRex.Connector2.IResource).ReconnectAvailable)
                Assert.Equal(2, f.tgRemoteApps.Items.Count)
            End Using
        End Sub

        ' Logoff clears the tiles, tells the service and offers the logon again.
        <Fact>
        Public Sub LogoffClearsTheTilesAndTellsTheService()
            Using f = NewWindow()
                LogOn(f)
                f.bbireceiverlogoff.PerformClick()

                Assert.Empty(f.tgResources.Items)
                Assert.Empty(f.tgRemoteApps.Items)
                Assert.Contains(_sent, Function(d) d.Command = StatusCleanup AndAlso d.i1 = 11)
                Assert.Contains(_sent, Function(d) d.Command = EndConnectorSi2edSession)
                Assert.Equal(DevExpress.XtraBars.BarItemVisibility.Always, f.bbiReceiverLogin.Visibility)
            End Using
        End Sub

        ' The logoff interval ends the connector session (the logoff button) and shows
        ' the logon again.
        <Fact>
        Public Sub LogoffIntervalLogsTheConnectorOff()
            Using f = NewWindow()
                Globals.TKProfile.Applications.LoginOptions.LogoffInterval.Enabled = True
                Globals.TKProfile.Applications.LoginOptions.LogoffInterval.Data = 2
                LogOn(f)
                Assert.True(f.tmrConnectorLogoff.Enabled)
                Assert.Equal(2000, f.tmrConnectorLogoff.Interval)

                Dim deadline = Date.Now.AddSeconds(60)
                Do While f.tgResources.Items.Count > 0 AndAlso Date.Now < deadline
                    Application.DoEvents()
                    Threading.Thread.Sleep(20)
                Loop

                Assert.Empty(f.tgResources.Items)
                Assert.False(f.tmrConnectorLogoff.Enabled)
            End Using
        End Sub

        ' Change password (prefilled from the connector session) asks the directory
        ' (Ldap.ChangeUserADPassword, an LDAP host: none here), shows its answer and tells the
        ' service with the domain the form shows; the session stays as it was. With no domain in
        ' the profile none is listed to pick, and the change still goes on.
        <Theory>
        <InlineData("CORP")>
        <InlineData(Nothing)>
        Public Sub ChangePasswordAsksTheDirectoryAndReportsTheResult(domain As String)
            Using f = NewWindow(rds:=False)
                If domain IsNot Nothing Then Globals.TKProfile.Applications.LDAPIntegration.Domains.Add(domain)
                LogOn(f)
                Dim user As String = Nothing, shown As String = Nothing, messages As New List(Of String)
                Drive(f, AddressOf f.bbiChgPwd.PerformClick,
                      Sub(form)
                          Dim change = TryCast(form, frmChangePwd)
                          If change IsNot Nothing AndAlso user Is Nothing Then
                              user = change.teusername.Text
                              shown = change.cbeDomain.Text
                              change.tecurpassword.Text = "Kiosk-1"
                              change.tenewpassword.Text = "Kiosk-9"
                              change.tenewpassword2.Text = "Kiosk-9"
                              ' Clicked after this tick: a box the click shows at once is answered by the next ticks.
                              change.BeginInvoke(New MethodInvoker(AddressOf change.sbOk.PerformClick))
                          ElseIf change IsNot Nothing AndAlso messages.Count > 0 Then
                              change.Close()
                          ElseIf form.GetType().Name.Contains("MessageBox") Then
                              messages.Add(AllText(form))
                              form.Close()
                          End If
                      End Sub)

                Assert.Equal("ann", user)
                Assert.Single(messages)
                Dim result = _sent.Single(Function(d) d.Command = RunActionComplete)
                Assert.Equal("ann", result.s1)
                Assert.Equal(shown, result.s2)
                Assert.NotEqual("Success", result.s3)
                Assert.NotEmpty(f.tgResources.Items)
            End Using
        End Sub

        ' A remote client starting hides the shell and, as configured, starts the
        ' connector logoff; when the last one ends the shell shows again and the connection files
        ' are scrubbed.
        <Fact>
        Public Sub RemoteClientStartHidesTheShellAndItsEndScrubsTheFiles()
            Using f = NewWindow()
                Globals.TKProfile.Applications.LoginOptions.LogoffOnSessionLaunch = True
                Directory.CreateDirectory(_clients)
                Dim client = Path.Combine(_clients, "mstsc")
                IO.File.Copy("/bin/sleep", client)
                Dim files = ThinKiosk.UI.Variables.ConnectionFileLocation.Replace("\", "/")
                Directory.CreateDirectory(files)
                IO.File.WriteAllText(Path.Combine(files, "old.rdp"), "username:s:ann")
                DesktopHandler.desktops.Clear()
                DesktopHandler.haslauncheddesktop = False
                Using p = Process.Start(client, "30")
                    Try
                        BrowserTests.WaitUntil(Function()
                                                   DesktopHandler.ProcessDesktops()
                                                   Return Not f.Visible
                                               End Function)
                        Assert.False(f.Visible, "the shell hides while the client runs")
                        Assert.True(f.tmrLogoff.Enabled, "the connector logoff starts with the client")
                        f.tmrLogoff.Stop()
                        Process.Start("kill", p.Id.ToString()).WaitForExit(60000) ' the session ends
                        Dim deadline = Date.Now.AddSeconds(60)
                        Do While Not f.Visible AndAlso Date.Now < deadline
                            DesktopHandler.ProcessDesktops()
                            Application.DoEvents()
                            Threading.Thread.Sleep(100)
                        Loop
                    Finally
                        If Not p.HasExited Then Process.Start("kill", p.Id.ToString()).WaitForExit(60000) ' a failed test leaves no client to hide other shells
                    End Try
                End Using

                Assert.True(f.Visible, "the shell shows again when the last client ends")
                Assert.True(Directory.GetFiles(files).Length = 0, "connection files left after the last client ended: " & String.Join(", ", Directory.GetFiles(files)))
            End Using
        End Sub

        ' The remote-desktop client as its installer registers it (a per-machine product under the
        ' client's upgrade code, in packed form, and its install folder), with a script for msrdcw.exe
        ' that writes down how it was started.
        Private Function InstallRemoteDesktopClient() As String
            Directory.CreateDirectory(_clients)
            Dim log = Path.Combine(_clients, "msrdcw.log"), client = Path.Combine(_clients, "msrdcw.exe")
            IO.File.WriteAllText(client, "#!/bin/sh" & vbLf & "echo ""$*"" >> " & log & vbLf)
            Process.Start("chmod", "+x " & client).WaitForExit(60000)
            Using codes = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Classes\Installer\UpgradeCodes\15E4D53F33F0C6248B8AE3FCA4BDCFF5")
                codes.SetValue("11111111222233334444555555555555", "")
            End Using
            Using product = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\{11111111-2222-3333-4444-555555555555}")
                product.SetValue("InstallLocation", _clients & "/")
            End Using
            Return log
        End Function

        ' Runs the step again, for 60 s, while it fails only because a process that
        ' Process.GetProcesses() listed had ended before the code read it (Mono reads a process when
        ' asked, .NET Framework answers from the list).
        Private Shared Sub PastExitedProcesses([step] As Action, what As String)
            Dim deadline = Date.Now.AddSeconds(60)
            Do
                Try
                    [step]()
                    Return
                Catch ex As InvalidOperationException When ex.GetType() Is GetType(InvalidOperationException) AndAlso
                        Text.RegularExpressions.Regex.IsMatch(ex.Message, "^Cannot process request because the process \(\d+\) has exited\.$")
                    Assert.True(Date.Now < deadline, what & " within 60 s: each try met a listed process that had exited, the last: " & ex.Message)
                End Try
            Loop
        End Sub

        ' Subscribe ends the running client, subscribes through it and logs on again with
        ' the Windows session (which the broker refuses: no password); Unsubscribe resets the client,
        ' offers Subscribe and lists the resources again.
        <Fact>
        Public Sub SubscribeAndResetRunTheRemoteDesktopClientAndLogOnAgain()
            Dim log = InstallRemoteDesktopClient()
            Try
                Using f = NewWindow(storeFront:=False)
                    Dim running = Path.Combine(_clients, "msrdcw")
                    IO.File.Copy("/bin/sleep", running)
                    Dim messages As New List(Of String)
                    Using p = Process.Start(running, "30")
                        Drive(f, Sub() PastExitedProcesses(AddressOf f.bbiSubscribe.PerformClick, "Subscribe did not get through the process list to end the running client"), Answer("", "", messages))
                        Assert.True(p.WaitForExit(60000))
                    End Using
                    Assert.Equal({"ms-rd:subscribe"}, IO.File.ReadAllLines(log))
                    Assert.Contains(_sent, Function(d) d.Command = DisplayNotifAlert AndAlso d.i1 = 10)
                    Assert.NotEmpty(messages)

                    LogOn(f)
                    Drive(f, Sub() PastExitedProcesses(AddressOf f.bbiUnsubscribe.PerformClick, "Unsubscribe did not get through the process list to end the running client"), Answer("", "", New List(Of String)))
                    Assert.Equal({"ms-rd:subscribe", "/reset /f"}, IO.File.ReadAllLines(log))
                    Assert.Equal(DevExpress.XtraBars.BarItemVisibility.Never, f.bbiUnsubscribe.Visibility)
                    Assert.Equal(DevExpress.XtraBars.BarItemVisibility.Always, f.bbiSubscribe.Visibility)
                    Assert.Equal(3, f.tgResources.Items.Count + f.tgRemoteApps.Items.Count)
                End Using
            Finally
                Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Classes\Installer\UpgradeCodes\15E4D53F33F0C6248B8AE3FCA4BDCFF5", False)
                Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\{11111111-2222-3333-4444-555555555555}", False)
            End Try
        End Sub

    End Class

End Namespace
