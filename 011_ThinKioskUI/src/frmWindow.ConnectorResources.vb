' Builds the kiosk's launcher tiles from VDI connector resources and handles what happens when one
' is used. A tile click goes to ConnectorLaunchResource, which opens a frmConnectorLaunch progress
' dialog and runs the launch through the shared _launchingResource closure, optionally retrying
' and waiting on screen lock or the Windows login prompt. ConnectorPowerOffResource reuses the
' same dialog and closure fields, then launches the resource once power-off succeeds.
' ConnectorSetLoggedOn records the connector user, reports it to the service over IPC and switches
' the ribbon to its logged-on buttons. ConnectorSetLaunchParams adjusts per-connector launch data,
' and ConnectorLaunchDetection polls for new windows after a launch to decide when to show the
' launcher.
Imports System.IO
Imports System.Management
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Security.Principal
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Timers
Imports DevExpress.Data.Filtering
Imports DevExpress.Utils
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraTreeList.Nodes
Imports Microsoft.VisualBasic.CompilerServices
Imports ThinKiosk.UI.My
Imports Newtonsoft.Json
Imports System.ServiceProcess
Imports System.Drawing
Imports ThinKiosk.Common
Imports ThinKiosk.Common.Windows
Imports ThinKiosk.Connector.CredentialManager
Imports ThinKiosk.Configuration.Profile
Imports ThinKiosk.UI.Misc
Imports ThinKiosk.UI.Variables
Imports ThinKiosk.Configuration
Imports ThinKiosk.Common.Security
Imports ThinKiosk.Networking
Imports ThinKiosk.Resources
Imports PrileRex.Connector2
Imports PrileRex.Core
Imports PrileRex.Core.Products
Imports PrileRex.Core.Utils
Imports DevExpress.XtraSplashScreen
Imports System.Net.Sockets
Imports System.Threading.Tasks
Imports ThinKiosk.Connector

Partial Friend Class frmWindow
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Does two passes over the same list: first it reports every resource to the service, then it
    ''' builds one tile per resource. A Nothing list does neither, and an empty list sends an empty
    ''' JSON array and adds no tiles.
    ''' </summary>
    Private Sub ConnectorAddResourceTiles(resources As List(Of IResource))
        If resources IsNot Nothing Then
            ' Each entry is a three-string row of connector name, resource name and resource type
            ' text, so the JSON sent is an array of arrays, e.g.
            ' [["Site","Notepad","Application"]].
            Dim tav As New List(Of List(Of String))
            Try
                For Each r As IResource In resources
                    Dim rl As New List(Of String) From {r.Connector.ConnectorName, r.Name, r.ResourceType.ToString}
                    tav.Add(rl)
                Next
                Dim data As New IPCData With {
                        .Command = [Shared].Comms.IPCCommand.VDIItem,
                        .i1 = [Shared].Comms.VDIType.ConnectorResourceList,
                        .s1 = JsonConvert.SerializeObject(tav)
                    }
                ' Any failure while building or sending the list is swallowed, so tile creation
                ' below still runs even if the service cannot be reached.
                ProcessComms.ServiceComms.ClientSend2(data)
            Catch ex As Exception

            End Try


            ' Tile changes are batched between BeginUpdate and EndUpdate so the control redraws
            ' once rather than once per resource.
            tilecApps.BeginUpdate()
            For Each r As IResource In resources

                If r.Icons.Count > 0 Then
                    ' Load icon image directly from bytes (avoid resizing issues)
                    Dim iconImage As Image
                    ' The 48-pixel match is used because the tiles are medium-sized; the same size
                    ' is requested later by the launch and power-off dialogs.
                    Using ms As New MemoryStream(r.Icons.FindBestIconMatch(48).ImageData)
                        iconImage = Image.FromStream(ms)
                    End Using

                    ' Add image only if it doesn't already exist
                    If icIcons.Images(r.ResourceId.ToString()) Is Nothing Then
                        ' Images are keyed by ResourceId text, so a resource listed twice, or
                        ' listed again on a later refresh, reuses the first image stored under
                        ' that key.
                        icIcons.AddImage(iconImage, r.ResourceId.ToString())
                    End If
                Else
                    ' Only desktops get a built-in fallback picture; an application with no icons
                    ' ends up with no tile image, because the lookup by ResourceId below finds
                    ' nothing.
                    If r.ResourceType = ResourceType.Desktop Then

                        If TypeOf (r.Connector) Is HorizonConnector Then
                            Try
                                ' Horizon desktops get their own fallback picture; every other
                                ' connector type falls through to the generic desktop image in the
                                ' Else branch.
                                Dim image As Image = My.Resources.Horizon_Desktop_PNG
                                Dim imageData As Byte()

                                ' Convert Image to Byte Array
                                Using ms As New MemoryStream()
                                    image.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
                                    imageData = ms.ToArray()
                                End Using
                                ' Storing the fallback as PNG bytes in the resource's own icon
                                ' list means the later FindBestIconMatch(48) calls in the launch
                                ' and power-off dialogs find an icon for this desktop too.
                                r.Icons.Add(New ResourceIcon(ResourceIconType.Application, imageData, 48, 48))
                                If icIcons.Images(r.ResourceId.ToString()) Is Nothing Then
                                    icIcons.AddImage(image, r.ResourceId.ToString())
                                End If

                            Catch ex As Exception
                                ' A failure here only skips the fallback icon; the tile is still
                                ' created, without an image.
                                Writelog("Failed to add default Horizon Desktop icon - " & ex.Message, 3)

                            End Try

                        Else

                            Try
                                Dim image As Image = My.Resources.Default_Desktop_PNG
                                Dim imageData As Byte()

                                ' Convert Image to Byte Array
                                Using ms As New MemoryStream()
                                    image.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
                                    imageData = ms.ToArray()
                                End Using
                                ' Same as the Horizon branch: the generic desktop image is saved
                                ' into the resource so later dialogs can show it.
                                r.Icons.Add(New ResourceIcon(ResourceIconType.Application, imageData, 48, 48))
                                If icIcons.Images(r.ResourceId.ToString()) Is Nothing Then
                                    icIcons.AddImage(image, r.ResourceId.ToString())
                                End If

                            Catch ex As Exception
                                Writelog("Failed to add default Desktop icon - " & ex.Message, 3)

                            End Try
                        End If

                    End If
                End If

                ' Each tile shows the resource name in a text element over a fixed background,
                ' with the cached icon centred on it.
                Dim ti As TileItem = New TileItem()

                Dim te As TileItemElement = declaretextelement()
                ti.ImageAlignment = TileItemContentAlignment.MiddleCenter
                ti.BackgroundImage = My.Resources.tbox64
                ti.BackgroundImageAlignment = TileItemContentAlignment.MiddleCenter
                ' Reads back by the same ResourceId key used when storing, so whichever image was
                ' added first for this id is shown.
                ti.Image = icIcons.Images(r.ResourceId.ToString())

                ti.AppearanceItem.Normal.BackColor = Color.Transparent
                ti.AppearanceItem.Normal.BorderColor = Color.Transparent

                te.Text = r.Name

                ti.Name = r.Name
                ti.Elements.Add(te)
                ' The resource object travels on the tile's Tag; HorizonTileClicked reads it back
                ' from here, so the Tag must stay an IResource.
                ti.Tag = r
                ' With this profile option set, the connector name is shown as the tile text
                ' alongside the resource-name element, which helps tell resources with the same
                ' name apart when several connectors publish them.
                If Globals.TKProfile.Applications.DisplayConnectorNameOnResource Then
                    ti.Text = r.Connector.ConnectorName
                End If
                ti.ItemSize = TileItemSize.Medium
                ' Every connector resource tile uses this handler, whatever its connector type;
                ' the name does not limit it to Horizon.
                AddHandler ti.ItemClick, AddressOf HorizonTileClicked

                Dim horstartup As Boolean = False

                ' The flag is True only for applications, and only when the profile keeps remote
                ' apps and desktops apart; desktops and merged apps pass False to addtileitem.
                If r.ResourceType = ResourceType.Application And (Not Globals.TKProfile.Applications.MergeRemoteAppAndDesktopIcons) Then
                    horstartup = True
                End If


                addtileitem(ti, horstartup)
            Next
            tilecApps.EndUpdate()
            ' Groups are resized after EndUpdate, once all new tiles are in place, so the layout
            ' is measured against the final set of tiles.
            resizetilegroups(Me)
        End If
    End Sub

    ''' <summary>
    ''' Runs on a background task so the UI thread is not blocked by the one-second start delay and
    ''' the polling sleeps. Nothing happens unless launch detection is enabled and a snapshot of
    ''' windows taken before the launch is supplied.
    ''' </summary>
    Private Function ConnectorLaunchDetection(className As String, includeChildWindows As Boolean, PreLaunchList As List(Of LaunchWindow)) As Task
        Return Task.Factory.StartNew(Sub()
                                         Thread.Sleep(1000)
                                         If Globals.TKProfile.Applications.VDIConnectors.LaunchAppDetection AndAlso PreLaunchList IsNot Nothing Then
                                             ' A single budget of 20 passes is shared by the
                                             ' wait-for-display loop and the window scan loop;
                                             ' each pass in either loop uses one, so detection
                                             ' ends once they are spent, even if no window ever
                                             ' matches.
                                             Dim i As Integer = 20


                                             ' Changed logic for appdetection to use a polling loop and to base it on the DISPLAY being onlastpage and picked up using
                                             ' the CSP.  This will have more impact to the performance for the duration of the detection, but should improve the accuracy of the detection.
                                             ' previously it was possible we were missing windows, as they spawned and closed before our code ran.  I've tried to throttle the LaunchDetection loop....

                                             Dim logged As Boolean = False

                                             While i > 0
                                                 i -= 1
                                                 ' While the credential provider display is on its
                                                 ' last page, each pass sleeps one second and spends
                                                 ' one unit of the budget, so up to about 20 seconds
                                                 ' can pass here alone. The log line is written only
                                                 ' once per detection run.
                                                 If CredentialProviderServer.DisplayCSPOnLastpage Then
                                                     If Not logged Then
                                                         Writelog("AppDetection - Waiting for pin request screen handle", 5)
                                                         logged = True
                                                     End If
                                                     Thread.Sleep(1000)
                                                     Continue While
                                                 End If


                                                 'we have the display - now look for the launched window.
                                                 'check the list of windows...
                                                 While i > 0
                                                     ' This check runs only when the inner loop is first
                                                     ' entered; later passes come back through the
                                                     ' Rechecklist label, which sits below it, so they do
                                                     ' not look at the display again.
                                                     If CredentialProviderServer.DisplayCSPOnLastpage Then
                                                         'try again.
                                                         Exit While  'this should have us back to the CSP Display loop
                                                     End If
Rechecklist:
                                                     ' The budget is decremented at the label, so every
                                                     ' GoTo below costs one pass; with i at 1 on entry,
                                                     ' this makes it 0 and the scan exits straight away.
                                                     i -= 1
                                                     Writelog("AppDetection - Pre-Launch Window Enum:" & i, 5)
                                                     If i <= 0 Then
                                                         Exit While
                                                     End If

                                                     For Each w As LaunchWindow In Misc.Windows.MainWindowHandles
                                                         'add the main window itself.

                                                         Thread.Sleep(500)
                                                         ' A main window counts as new only if its handle is
                                                         ' absent from the pre-launch snapshot, so windows
                                                         ' that were already open before the launch can never
                                                         ' trigger the launcher.
                                                         If PreLaunchList.Where(Function(t) t.handle = w.Handle).FirstOrDefault Is Nothing Then

                                                             ' Windows that yield no launch data are skipped
                                                             ' silently and do not stop the scan.
                                                             Dim lval As LaunchWindowData = w.GetLaunchWindowData
                                                             If lval IsNot Nothing Then
                                                                 Writelog("AppDetection - New Main Window - " & lval.ClassName, 5)
                                                                 ' The detection rules decide whether this window is
                                                                 ' the launched application; only a match shows the
                                                                 ' launcher, otherwise scanning goes on.
                                                                 If LaunchDetection.DetectionObjects.WindowLaunchDetected(lval) Then
                                                                     'we have GUI, stop stalling and launch.
                                                                     'We have the kill file info and we have GUI - we can now exit the loop until the ShellNotifications bring us back here in ShellHandler
                                                                     Writelog("AppDetection - App Launch Detected - Allowing launch", 5)
                                                                     ' After showing the launcher, i is set to 0 so that
                                                                     ' the next pass through Rechecklist takes it below
                                                                     ' zero and leaves both loops.
                                                                     ShowLauncher()
                                                                     i = 0
                                                                     Exit For
                                                                 Else
                                                                     Writelog("AppDetection - Continuing Detection Loop.", 5)
                                                                 End If
                                                             End If

                                                         Else

                                                             'Exclude launchers that are already there!
                                                             'This solves the pre-loaded RDP connection bar problem (eg: Launch kills off the RDPManager started by the user before TK.
                                                         End If
                                                     Next

                                                     'RDP Connecitonbar test

                                                     For Each w As IntPtr In Misc.Windows.ChildWindowHandles

                                                         ' Each window checked costs half a second, so a pass
                                                         ' over many windows can take far longer than the
                                                         ' one-second pacing of the display loop.
                                                         Thread.Sleep(500)
                                                         ' Child handles are compared only against snapshot
                                                         ' entries that are not main windows, so a child
                                                         ' whose handle matches a recorded main window is
                                                         ' still treated as new.
                                                         If PreLaunchList.Where(Function(t) Not t.isMain AndAlso t.handle = w).FirstOrDefault Is Nothing Then

                                                             Dim lval As LaunchWindowData = w.GetLaunchWindowData
                                                             If lval IsNot Nothing Then
                                                                 Writelog("AppDetection - New Child Window - " & lval.ClassName, 5)
                                                                 If LaunchDetection.DetectionObjects.WindowLaunchDetected(lval) Then
                                                                     'we have GUI, stop stalling and launch.
                                                                     'We have the kill file info and we have GUI - we can now exit the loop until the ShellNotifications bring us back here in ShellHandler
                                                                     Writelog("AppDetection - App Launch Detected - Allowing launch", 5)

                                                                     ' Same exit as the main-window scan: show the
                                                                     ' launcher and zero the budget so the loop ends at
                                                                     ' the next label.
                                                                     ShowLauncher()
                                                                     i = 0
                                                                     Exit For
                                                                 Else
                                                                     Writelog("AppDetection - Continuing Detection Loop.", 5)
                                                                 End If
                                                             End If

                                                         Else
                                                             'exclude launchers that are already there!
                                                             'This solves the pre-loaded RDP connection bar problem (eg: Launch kills off the RDPManager started by the user before TK.
                                                         End If

                                                     Next
                                                     ' Loops back to the label instead of the top of the
                                                     ' inner While; the loop is left only through the
                                                     ' budget check at the label.
                                                     GoTo Rechecklist

                                                 End While

                                             End While

                                         End If

                                     End Sub)

    End Function

    ''' <summary>
    ''' Runs ValidateLDAPLogon on a thread-pool task so the caller can await the returned string
    ''' without blocking the form.
    ''' </summary>
    Private Function ConnectorVerifyCredentials(creds As LogonAPIObject) As Task(Of String)
        Return Task.Factory.StartNew(Function() As String

                                         Return ValidateLDAPLogon(creds)

                                     End Function)


    End Function

    ''' <summary>
    ''' Called once a connector logon succeeds; it sets the displayed user, informs the registry and
    ''' service, switches the ribbon buttons and arms the idle logoff timer. _connectorLoggedOn is
    ''' set last, after all of this has run.
    ''' </summary>
    Private Sub ConnectorSetLoggedOn()
        If Globals.TKProfile.Applications.VDIConnectors.EnableRDGatewaySSO Then
            ' With RD Gateway single sign-on enabled, stored Windows credentials are cleared at
            ' every connector logon.
            WindowsCredential.ClearWindowsCredentials()
        End If

        If _connectorCredentials Is Nothing Then
            BSISFUsername.Caption = Environ("UserDomain") & "\" & Environ("Username")
        Else
            If _connectorCredentials.domain Is Nothing Then
                ' A credential with no domain is shown as the bare user name, without a leading
                ' backslash.
                BSISFUsername.Caption = _connectorCredentials.username
            Else
                BSISFUsername.Caption = _connectorCredentials.domain & "\" & _connectorCredentials.username
            End If

        End If
        Try
            ' Save new login in registry

            RegistryHandler.SetValue.SetStringValue(False, "SOFTWARE\ThinKiosk", "ConnectorUserName", BSISFUsername.Caption, False, True)
            Dim data As New IPCData With {
                .Command = [Shared].Comms.IPCCommand.SetConnectorUserName,
                .s1 = BSISFUsername.Caption
            }
            ProcessComms.ServiceComms.ClientSend2(data, 0)
            If Globals.TKProfile.Applications.LoginOptions.SetMgmtDeviceNameOnConnectorLogon.Enabled Then
                Dim connuser As String
                Dim conndomain As String
                ' The same Windows-identity fallback as the caption is used, but user and domain
                ' travel separately; with credentials held, the domain may be Nothing here.
                If _connectorCredentials Is Nothing Then
                    conndomain = Environ("UserDomain")
                    connuser = Environ("Username")

                Else
                    conndomain = _connectorCredentials.domain
                    connuser = _connectorCredentials.username
                End If
                Dim d1 As New IPCData With {
                    .Command = [Shared].Comms.IPCCommand.SetCustomVariableByConnectorLogon,
                    .s1 = connuser,
                    .s2 = conndomain,
                    .b1 = Globals.TKProfile.Applications.LoginOptions.SetMgmtDeviceNameOnConnectorLogon.Data
                }
                ' Any failure in the registry write or either IPC send is swallowed, so the ribbon
                ' buttons below are still switched to the logged-on state.
                ProcessComms.ServiceComms.ClientSend2(d1, 0)
            End If

        Catch ex As Exception

        End Try
        bbiReceiverRefresh.Visibility = BarItemVisibility.Always
        bbireceiverlogoff.Visibility = BarItemVisibility.Always
        bbiReceiverLogin.Visibility = BarItemVisibility.Never
        bbiSubscribe.Visibility = BarItemVisibility.Never

        ' Unsubscribe is only made visible here, and only when at least one enabled Horizon
        ' connector is configured; it is never hidden by this method.
        If Globals.TKProfile.Applications.VDIConnectors.Connectors.Find(Function(c) c.Enabled AndAlso c.Type = ConnectorType.Horizon) IsNot Nothing Then
            bbiUnsubscribe.Visibility = BarItemVisibility.Always
        End If

        If Globals.TKProfile.Applications.LoginOptions.LogoffInterval.Enabled Then
            ' Only values above 1 start the timer, so 0 or 1 leave it in whatever state it was.
            ' The value is in seconds: 300 gives an interval of 300000 ms, five minutes.
            If Globals.TKProfile.Applications.LoginOptions.LogoffInterval.Data > 1 Then
                ' The timer is stopped before the new interval is set, so a repeated logon
                ' restarts the countdown from zero rather than keeping the old one.
                If tmrConnectorLogoff.Enabled Then
                    tmrConnectorLogoff.Stop()
                End If
                tmrConnectorLogoff.Interval = Globals.TKProfile.Applications.LoginOptions.LogoffInterval.Data * 1000
                tmrConnectorLogoff.Start()
            End If
        End If
        _connectorLoggedOn = True
    End Sub


    ''' <summary>
    ''' Shares _connectordesktoplaunching and _launchingResource with ConnectorLaunchResource, so a
    ''' power-off and a launch replace each other's dialog and closure. If the dialog comes back OK,
    ''' the resource is launched straight after.
    ''' </summary>
    Private Sub ConnectorPowerOffResource(Resource As IResource)
        Dim fl As New frmConnectorLaunch
        _connectordesktoplaunching = fl
        _launchingResource = New LaunchClosure With {.ParentWindow = Me, .Resource = Resource, .Progress = fl}
        Dim icon = Resource.Icons.FindBestIconMatch(48)
        ' The dialog shows the resource's 48-pixel icon when one exists; for desktops without
        ' their own icon, ConnectorAddResourceTiles has already stored a fallback.
        If icon IsNot Nothing Then fl.SetImage(icon.ImageData)

        Dim poweroff As String = ""

        Dim dr = fl.ShowDialogWithAction(Function(ct)

                                             Dim pdps = Resource.PowerControlStates

                                             ' A resource that is already Off, or whose power
                                             ' state is Failed, is treated as done without sending
                                             ' a power-off.
                                             If pdps = PowerControlStates.Off Or pdps = PowerControlStates.Failed Then
                                                 Return Task.FromResult(True)
                                             End If

                                             ' The continuation copies the failure reason out of
                                             ' the shared field as soon as the power-off task
                                             ' finishes, because it runs synchronously, so the
                                             ' message below can show it.
                                             Return TryPowerOffResource(ct).ContinueWith(Function(t)
                                                                                             poweroff = _powerOffFailureReason
                                                                                             Return t.Result
                                                                                         End Function, TaskContinuationOptions.ExecuteSynchronously)

                                         End Function, Me, 0)
        If dr = DialogResult.Abort Then

            ' With this profile option set, a failed power-off is silent and the resource is not
            ' launched.
            If Not Globals.TKProfile.Applications.VDIConnectors.DontShowRestartErrors Then
                XtraMessageBox.Show(Language.Strings.PowerOffResourceError & " " & poweroff, Language.Strings.PowerOffResourceErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        ElseIf dr = DialogResult.OK Then
            ConnectorLaunchResource(Resource)
        End If
    End Sub

    ''' <summary>
    ''' Reads the retry policy from the profile, then launches inside a progress dialog, either once
    ''' or in a loop that waits for the screen lock and login prompt between attempts. A dialog
    ''' result of Abort shows the last failure reason.
    ''' </summary>
    Private Sub ConnectorLaunchResource(Resource As IResource)
        Writelog("Launching resource - " & Resource.Name, 5)
        Dim retries As Integer
        Dim retrydelay As Integer
        Dim skipfirst As Boolean
        Try
            If Globals.TKProfile.Applications.WorkspaceControl.RetryOnLaunchFailure.Enabled Then
                ' X is the retry count and Y the delay in seconds between attempts; any failure
                ' reading them falls back to no retries and no delay.
                retries = Globals.TKProfile.Applications.WorkspaceControl.RetryOnLaunchFailure.Data.X
                retrydelay = Globals.TKProfile.Applications.WorkspaceControl.RetryOnLaunchFailure.Data.Y
                skipfirst = False
                If retries = 0 Then
                    ' A retry count of 0 with the option on sets skipfirst, which lets the first
                    ' loop pass below skip re-checking the screen lock that was already checked to
                    ' set cc.
                    skipfirst = True
                End If
            Else
                retries = 0
                retrydelay = 0
                skipfirst = False
            End If
        Catch ex As Exception
            retries = 0
            retrydelay = 0
            skipfirst = False
        End Try

        Dim fl As New frmConnectorLaunch
        _connectordesktoplaunching = fl
        ' RetryCount is set to 1 on the closure; the loop below keeps its own attempt count.
        _launchingResource = New LaunchClosure With {.ParentWindow = Me, .Resource = Resource, .Progress = fl, .RetryCount = 1}
        Dim launch As String = ""
        Dim icon = Resource.Icons.FindBestIconMatch(48)
        If icon IsNot Nothing Then fl.SetImage(icon.ImageData)
        Dim dr = fl.ShowDialogWithAction(Async Function(ct)


                                             Dim cancheck As Boolean = False
                                             ' The last-page state is read once when the action
                                             ' starts and applies to every attempt that follows.
                                             Dim lastpass As Boolean = CredentialProviderServer.DisplayCSPOnLastpage
                                             'Lastpass only applies during the user portion of the CSP.
                                             Dim checkcount As Integer
                                             ' cc is 1 only when last-page handling is off and the
                                             ' screen is locked at the start, so the loop is
                                             ' entered even with no retries configured.
                                             Dim cc As Integer = If(Not lastpass AndAlso IsScreenLocked(), 1, 0)
                                             ' The loop condition is tries <= checkcount, so it
                                             ' allows checkcount + 1 attempts: 3 retries give up
                                             ' to four launches, and the locked-screen case gives
                                             ' up to two.
                                             If retries > 0 Then
                                                 checkcount = retries
                                                 cancheck = True
                                             ElseIf cc > 0 Then
                                                 'Need to check that the screen is locked in this case....
                                                 checkcount = 1
                                                 cancheck = True
                                             End If

                                             Dim tries As Integer = 0
                                             Dim stickytries = 0
                                             If cancheck Then
                                                 While tries <= checkcount
                                                     tries += 1
                                                     If lastpass Then
                                                         ' With last-page handling active, each attempt first
                                                         ' sleeps for the LastPassTimeout in seconds, and
                                                         ' sleeps that long again after the retry delay
                                                         ' below, so each attempt waits twice that time.
                                                         Writelog("Lastpass support enabled for this connection - Adding " & CredentialProviderServer.LastPassTimeout() & " seconds for lastpass extension load time.", 5)
                                                         Thread.Sleep(CredentialProviderServer.LastPassTimeout() * 1000)
                                                     End If
                                                     ' The lock check is bypassed, counting as passing,
                                                     ' when last-page handling is active, or on the first
                                                     ' pass when skipfirst is set. When it is not
                                                     ' bypassed, its result decides whether this attempt
                                                     ' goes ahead; otherwise the action returns False
                                                     ' without launching.
                                                     If If(Not lastpass AndAlso Not (skipfirst AndAlso tries = 1), IsScreenLocked(), 1) > 0 Then
                                                         ' While the Windows login prompt is showing, the
                                                         ' attempt polls once a second until it goes away,
                                                         ' then waits five more seconds before connecting.
                                                         If CredentialProvider.ShouldWaitForLogin Then

                                                             Do
                                                                 'we are on the login prompt.... so wait.
                                                                 Writelog("On the Windows Login prompt - waiting to launch resource", 5)
                                                                 Thread.Sleep(1000)
                                                             Loop While CredentialProvider.ShouldWaitForLogin

                                                             'workaround to ensure the connection starts
                                                             Thread.Sleep(5000)

                                                         End If

                                                         ' The two branches differ only in the log text for a
                                                         ' first attempt versus a reconnect; both sleep the
                                                         ' configured delay in seconds, e.g. 10 gives 10000
                                                         ' ms.
                                                         If tries < 2 AndAlso Not cc = 0 Then
                                                             Writelog("Launch Resource - Waiting " & retrydelay & " Seconds to begin first connection attempt.")
                                                             Thread.Sleep(retrydelay * 1000)
                                                         Else
                                                             Writelog("Launch Resource - Waiting " & retrydelay & " Seconds before attempting to reconnect.")
                                                             Thread.Sleep(retrydelay * 1000)
                                                         End If
                                                         If lastpass Then
                                                             Thread.Sleep(CredentialProviderServer.LastPassTimeout * 1000)
                                                         End If

                                                         stickytries = stickytries + 1
                                                         ' The result is turned into text: "OK" on success,
                                                         ' otherwise the closure's ErrorReason, which is what
                                                         ' the Abort message shows if every attempt fails.
                                                         launch = If(Await _launchingResource.LaunchAsync(ct), "OK", _launchingResource.ErrorReason)

                                                         If launch = "OK" Then

                                                             Return True
                                                         End If

                                                     Else

                                                         Return False

                                                     End If

                                                 End While



                                                 ' Reached when every allowed attempt has failed;
                                                 ' launch still holds the last ErrorReason.
                                                 Return False

                                             Else
                                                 'Don't retry, just try once....
                                                 Dim launched As Boolean = Await _launchingResource.LaunchAsync(ct)
                                                 ' The error reason is copied even when the launch
                                                 ' succeeded; it is only shown when the dialog comes
                                                 ' back as Abort.
                                                 launch = _launchingResource.ErrorReason
                                                 Return launched
                                             End If

                                         End Function, Me, 0)
        ' Unlike the power-off path, a failed launch always shows a message; no profile option
        ' suppresses it.
        If dr = DialogResult.Abort Then
            XtraMessageBox.Show(Language.Strings.LaunchResourceError & " " & launch, Language.Strings.LaunchResourceErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub


    Private Sub HorizonTileClicked(sender As Object, e As TileItemEventArgs)

        ' The Tag was set to the resource when the tile was built, so the click launches that
        ' exact resource object.
        Dim Resource As IResource = CType(sender, TileItem).Tag
        ConnectorLaunchResource(Resource)
    End Sub

    ''' <summary>
    ''' Adjusts the launch data for the resource's connector type before it is handed on. StoreFront
    ''' desktops get their ICA settings rewritten, Horizon gets USB switches, and RDS and RDmi may
    ''' get the connection bar turned off. Other StoreFront resource types and other connectors are
    ''' left unchanged.
    ''' </summary>
    Private Sub ConnectorSetLaunchParams(ld As LaunchData, Resource As IResource)
        Writelog("Setting launch params", 5)
        If TypeOf (Resource.Connector) Is StoreFrontConnector Then
            Try

                If Resource.ResourceType = ResourceType.Desktop Then
                    Dim sfforcecb As Integer = 0
                    Try
                        ' A missing or unreadable registry value counts as 0, so only an explicit
                        ' 1 forces the Citrix connection bar on.
                        sfforcecb = RegistryHandler.GetValue.GetIntValue(True, "software\thinkiosk", "sfForceConnectionBar", False)
                    Catch ex As Exception
                        sfforcecb = 0
                    End Try

                    'check profile for DesktopViewer behaviour

                    Dim tf As String = tracedir & "\" & Guid.NewGuid.ToString & ".tmp"

                    ' The ICA text is split on LF only and written to a temp file so that
                    ' WriteICAFileSetting can edit it as a sectioned file; the GUID name keeps
                    ' concurrent launches from sharing a file.
                    Dim ica() As String = ld.IcaData.Split(ControlChars.Lf)

                    File.WriteAllLines(tf, ica)


                    ' The application name is the section that holds the per-application settings;
                    ' if it cannot be found, the ConnectionBar and full-screen settings are
                    ' skipped, but the WFClient key below is still written.
                    Dim appname As String = Misc.GetICAAppName(ica)

                    If appname.Length > 0 Then

                        ' Either the registry override or the profile's Desktop Viewer option sets
                        ' ConnectionBar to 1; otherwise it is written as 0, so the value is always
                        ' set explicitly rather than left to the file.
                        If sfforcecb = 1 Or Globals.TKProfile.Applications.VDIConnectors.EnableCitrixDesktopViewer Then
                            'Add logging to capture (not) addition of ConnectionBar=1
                            Writelog("Setting connectionbar to 1", 5)
                            Misc.WriteICAFileSetting(tf, appname, "ConnectionBar", 1)

                        Else

                            Writelog("Setting connectionbar to 0", 5)
                            Misc.WriteICAFileSetting(tf, appname, "ConnectionBar", 0)

                        End If
                        If Globals.TKProfile.Applications.VDIConnectors.CitrixDesktopViewerFullScreenStartup Then
                            ' Full-screen startup is only ever turned on here; with the profile
                            ' option off, whatever the ICA file already says is left as it is.
                            Misc.WriteICAFileSetting(tf, appname, "DesktopViewer-ForceFullScreenStartup", "On")
                        End If

                    Else
                        Writelog("could Not retrieve the application name from the ica file", 3)

                    End If
                    'alway set to remote - we won't make this configurable
                    Writelog("forcing remote key passthrough", 5)
                    Misc.WriteICAFileSetting(tf, "WFClient", "TransparentKeyPassthrough", "Remote")

                    ' The edited file is read back before deletion, so a failed delete only leaves
                    ' a stray temp file and does not block the launch.
                    ica = File.ReadAllLines(tf)
                    Try
                        File.Delete(tf)

                    Catch ex As Exception
                        Writelog("failed to delete temp ica file :" & tf & " - " & ex.Message, 3)
                    End Try
                    ' The data is rebuilt with an LF after every line, including the last, so the
                    ' output ends with a trailing LF even when the input did not.
                    ld.IcaData = ""

                    For Each s As String In ica
                        ld.IcaData &= s & vbLf  ' vbLf to be passed on to wfica.exe
                    Next

                End If
            Catch ex As Exception
                ' Any failure in the ICA rewrite is logged and the launch data keeps whatever
                ' state it had reached at that point.
                Writelog("Failed to set ICA launch params - " & ex.Message, 3)
            End Try

        ElseIf TypeOf (Resource.Connector) Is HorizonConnector Then

            ' Each USB option adds its switch only when the profile sets it; NotSet adds nothing.
            ' String.Format writes the Boolean as True or False, giving e.g. "-connectUSBOnStartup
            ' True".
            If Globals.TKProfile.Applications.VDIConnectors.USBStartOptions <> HorizonUSBOptions.NotSet Then
                Dim b As Boolean = (Globals.TKProfile.Applications.VDIConnectors.USBStartOptions = HorizonUSBOptions.Enabled)
                ld.HorizonData.Add(String.Format("-connectUSBOnStartup {0}", b))
            End If
            If Globals.TKProfile.Applications.VDIConnectors.USBInsertOptions <> HorizonUSBOptions.NotSet Then
                Dim bi As Boolean = (Globals.TKProfile.Applications.VDIConnectors.USBInsertOptions = HorizonUSBOptions.Enabled)
                ld.HorizonData.Add(String.Format("-connectUSBOnInsert {0}", bi))
            End If

        Else
            ' RDS and RDmi resources share the RDP handling; with the profile option off, no
            ' connection bar line is added and the RDP default applies.
            If TypeOf (Resource.Connector) Is RDSConnector Or TypeOf (Resource.Connector) Is RDmiConnector Then
                If Globals.TKProfile.Applications.VDIConnectors.DisableRDPConnectionBar Then
                    Writelog("disabling the RDP connection bar", 5)
                    ld.RDPData.Add("displayconnectionbar:i:0")
                End If
            End If

        End If
    End Sub
End Class
