' Applies the loaded profile (Globals.TKProfile) to the current user's registry and to the main
' window. It writes per-user values for the remote-desktop and ICA clients and for the keyboard
' filter key, checks the SMTP settings used by screen capture, drops connectors that cannot be
' used, and then sets tab titles, wallpaper, client icons, tiles and the visibility of ribbon and
' status-bar items on the frmWindow passed in. The routines share state through Variables:
' validatesmtp sets SMTPavailable, which BuildRibbonAndSubBar reads for the screenshot button.
' BuildRibbonAndSubBar resets and recomputes AppsTabAvailable and BrowserTabAvailable, which
' LastMinuteChecks then uses to pick the starting tab, so the results only agree when the calls
' run in that order. BuildReceiverTab removes connectors from the profile list itself, so anything
' run after it, such as HandleReceiverTab, sees only the connectors that remain.
Imports System
Imports System.IO
Imports System.Threading
Imports Microsoft.Win32
Imports PrileRex.Core.Utils
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Text
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports PrileRex.Core
Imports DevExpress.XtraTab
Imports System.Management
Imports System.Net.Mail
Imports System.Text.RegularExpressions
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraBars
Imports System.Collections.Generic
Imports PrileRex.Core.Products
Imports ThinKiosk.Common

''' <summary>
''' The module keeps no fields beyond the key constant; everything it reads or changes lives in
''' Globals.TKProfile, Variables, the registry and the form argument.
''' </summary>
Module ProcessPolicy
    ''' <summary>
    ''' Relative path opened under HKEY_CURRENT_USER: handlemagicfilter deletes this whole tree, and
    ''' the two rule helpers write values directly under it, so changing the path moves both the
    ''' cleanup and the writes together.
    ''' </summary>
    Private Const BaseMagicFilterKey As String = "SOFTWARE\PrileRex\MagicFilter"
    ''' <summary>
    ''' Two independent settings, each inside its own Try so that a failure in the first does not
    ''' skip the second. When a flag is on, a DWORD 0 is written under the per-user Terminal Server
    ''' Client key. When it is off, the value is deleted instead of being set to 1, which removes
    ''' the override entirely. Exceptions are caught without a log entry.
    ''' </summary>
    Public Sub rdpclientsettings()
        Try
            If Globals.TKProfile.Applications.VDIConnectors.UnpinRDPConnectionBar = True Then
                Misc.Writelog("Unpinning RDP Connection Bar", 5)
                ' Registry.SetValue takes the full hive-qualified path and creates the key if it
                ' does not exist yet.
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Terminal Server Client", "PinConnectionBar", 0, RegistryValueKind.DWord)
            Else
                Misc.Writelog("Pinning RDP Connection Bar", 5)
                ' The delete helper takes the path without the hive prefix, unlike SetValue above;
                ' its boolean arguments are passed exactly as the other delete call in this method
                ' passes them.
                PrileRex.Core.Utils.RegistryHandler.Delete.DeleteValue(False, "Software\Microsoft\Terminal Server Client", "PinConnectionBar", False)
            End If
        Catch ex As Exception

        End Try
        Try
            ' Same pattern for AuthenticationLevelOverride: DWORD 0 when the profile flag is on,
            ' value removed when it is off.
            If Globals.TKProfile.Applications.VDIConnectors.DisableRDSIdentitiyChecking = True Then
                Misc.Writelog("Disabling RDP Identity Checking", 5)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Terminal Server Client", "AuthenticationLevelOverride", 0, RegistryValueKind.DWord)
            Else
                Misc.Writelog("Enbabling RDP Identity Checking", 5)
                PrileRex.Core.Utils.RegistryHandler.Delete.DeleteValue(False, "Software\Microsoft\Terminal Server Client", "AuthenticationLevelOverride", False)
            End If
        Catch ex As Exception

        End Try
    End Sub
    Public Sub autoacceptcitrixprompts()
        ' Acts only when this profile flag is True. When it is False nothing is written or
        ' removed, so any values set by an earlier run stay in the registry.
        If Globals.TKProfile.Applications.VDIConnectors.DontAutoAcceptCitrixPrompts = True Then
            Try
                Misc.Writelog("AutoAccepting Citrix Prompts", 5)
                ' Both writes share one Try, so if this first write throws, the second is skipped
                ' and the exception message is logged at level 1.
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Citrix\XenDesktop\DesktopViewer", "DisableDisconnectWarning", 1, RegistryValueKind.DWord)
                ' The second value lives under a different key and is written with the fixed
                ' number exactly as given.
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Citrix\ICA Client\Keyboard Mapping\Tips", "In full screen mode", 20120714, RegistryValueKind.DWord)
            Catch ex As Exception
                Misc.Writelog("Exception Accepting Citrix Prompts:" & ex.Message, 1)
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Sets Variables.SMTPavailable, which BuildRibbonAndSubBar later reads to decide whether the
    ''' screenshot button can appear. The detail check runs only when screen capture is enabled;
    ''' otherwise the flag is forced to False and logged as not provisioned.
    ''' </summary>
    Public Sub validatesmtp()
        If Globals.TKProfile.Administration.ScreenCapture.Enabled = True Then
            If validatesmtpdetails() = True Then
                Misc.Writelog("SMTP available", 5)
                Variables.SMTPavailable = True
            Else
                Misc.Writelog("SMTP not available", 3)
                Variables.SMTPavailable = False
            End If
        Else
            Misc.Writelog("SMTP not provisioned", 4)
            Variables.SMTPavailable = False
        End If
    End Sub
    ''' <summary>
    ''' Declared without a return type, so it returns Object; the caller compares the result with
    ''' True. The three basic fields are joined with And rather than AndAlso, so every Length call
    ''' runs, which means none of these strings may be Nothing. The port is checked through its text
    ''' form, so any port value whose ToString is non-empty passes. Example: server name, port and
    ''' from address all set, credentials required, username set but password empty gives False with
    ''' a level-4 log line.
    ''' </summary>
    Public Function validatesmtpdetails()
        If ((Globals.TKProfile.Administration.ScreenCapture.SMTPServerName.Length > 0) And (Globals.TKProfile.Administration.ScreenCapture.SMTPServerPort.ToString.Length > 0) And (Globals.TKProfile.Administration.ScreenCapture.FromAddress.Length > 0)) Then
            'basic values set, validate further
            If Globals.TKProfile.Administration.ScreenCapture.SMTPRequiresCredentials = True Then
                ' Only reached when credentials are required; both username and password must be
                ' non-empty. The values themselves are not checked here.
                If ((Globals.TKProfile.Administration.ScreenCapture.SMTPUsername.Length > 0) And (Globals.TKProfile.Administration.ScreenCapture.SMTPPassword.Length > 0)) Then
                    Return True
                Else
                    Misc.Writelog("SMTP credentials are required but blank, marking smtp as unavailable.", 4)
                    Return False
                End If
            Else
                Return True
            End If
        Else
            Misc.Writelog("SMTP servername,port or from address empty, marking smtp as unavailable.", 4)
            Return False
        End If

    End Function
    ''' <summary>
    ''' Runs only when the background-colour setting is enabled. The BGColorThread constructor gets
    ''' the colour data first, and then a new thread is started on the shared BGColorThread.main.
    ''' </summary>
    Public Sub SetBGColour()
        If Globals.TKProfile.ComputerSettings.SessionSettings.SetBackgroundColour.Enabled = True Then
            Dim o As New BGColorThread(Globals.TKProfile.ComputerSettings.SessionSettings.SetBackgroundColour.Data)
            Dim t As New Thread(AddressOf BGColorThread.main)
            ' Start returns at once, so this method does not wait for the colour work to finish. A
            ' new Thread is a foreground thread by default, so it can keep the process alive until
            ' it ends.
            t.Start()
        End If

    End Sub
    Public Sub KillIEPrompts()
        ' Writes WarnOnIntranet = 0 under the per-user Internet Settings key through the shared
        ' registry helper.
        RegistryHandler.SetValue.SetIntValue(False, "Software\Microsoft\Windows\CurrentVersion\Internet Settings", "WarnOnIntranet", 0, False, True)
    End Sub
    ''' <summary>
    ''' Cleans the connector list before the ribbon items that depend on it are set. Connectors to
    ''' drop are first collected in a separate list, because removing items from a List inside a For
    ''' Each over that same list throws InvalidOperationException. A connector can be collected
    ''' twice (an empty URL and also WVD); the second Remove simply finds nothing and returns False.
    ''' </summary>
    Public Sub BuildReceiverTab(ByRef frmwindow As frmWindow)
        'Deal with vdi connectors that have missing details
        Dim connectorstoremove As New List(Of Configuration.Profile.Connector)
        For Each c As Configuration.Profile.Connector In Globals.TKProfile.Applications.VDIConnectors.Connectors
            ' Connectors of type 4 are exempt from the URL check. Every other connector needs a
            ' non-empty primary ConnectionURI, and that property must not be Nothing, or Length
            ' throws.
            If Not c.Type = 4 Then
                If c.Primary.ConnectionURI.Length = 0 Then
                    ' One warning box is raised for each bad connector, before any removal
                    ' happens.
                    Misc.RaiseMsgBox("ThinKiosk Configuration", "An error was detected in your configuration, you have configured the Connector '" & c.Primary.Name & "' with no valid url. The Connector will be disabled.", DialogTypeEnum.MSGBoxWarning)
                    connectorstoremove.Add(c)
                End If
            End If
        Next
        'dump connectors
        For Each c As Configuration.Profile.Connector In Globals.TKProfile.Applications.VDIConnectors.Connectors
            ' This dump runs before the removal loop, so it also logs the connectors that are
            ' about to be dropped.
            Misc.Writelog(String.Format("Connectors from profile: {0}, {1}", c.Type, c.Primary.Name), 5)
        Next

        'Deal with double enabled wvd connectors, in this scenario remove wvd connector
        If Globals.TKProfile.Applications.VDIConnectors.Connectors.Any(Function(c) c.Enabled AndAlso c.Type = Configuration.Profile.ConnectorType.WVD) Then
            If Globals.TKProfile.Applications.VDIConnectors.Connectors.Any(Function(c) c.Enabled AndAlso c.Type = Configuration.Profile.ConnectorType.WVDV2) Then
                Misc.Writelog("Both WVD and WVDV2 are enabled.Removing WVD...", 5)
                For Each c As Configuration.Profile.Connector In Globals.TKProfile.Applications.VDIConnectors.Connectors
                    If c.Type = Configuration.Profile.ConnectorType.WVD Then
                        connectorstoremove.Add(c)
                    End If

                Next
            End If

        End If

        'remove added connectors from list
        For Each c As Configuration.Profile.Connector In connectorstoremove
            ' Removal happens only after both scans finish, so neither scan sees a list that is
            ' changing under it.
            Globals.TKProfile.Applications.VDIConnectors.Connectors.Remove(c)
        Next
        Misc.Writelog(String.Format("connector count after removing: {0}", Globals.TKProfile.Applications.VDIConnectors.Connectors.Count), 5)

        'First check if connectors are enabled, if not hide login button in the ribbon
        If Globals.TKProfile.Applications.VDIConnectors.Connectors.Find(Function(c) c.Enabled = True) Is Nothing Then
            frmwindow.bbiReceiverLogin.Visibility = BarItemVisibility.Never
            frmwindow.BSISFUsername.Visibility = BarItemVisibility.Never
        End If
        'if ldap is disabled, and no connectors are enabled hide the bar item 
        If Globals.TKProfile.Applications.LDAPIntegration.Enabled = False And Globals.TKProfile.Applications.VDIConnectors.Connectors.Find(Function(c) c.Enabled = True) Is Nothing Then
            frmwindow.BarTSConnector.Visible = False
        End If
        If Globals.TKProfile.Applications.LDAPIntegration.Enabled = True And Globals.TKProfile.Applications.LDAPIntegration.OnlyShowLDAPWhenPasswordExpired = True Then
            frmwindow.bbiChgPwd.Visibility = BarItemVisibility.Never
        End If
        ' This If/Else sets bbiChgPwd in every case: it is Always only when LDAP integration is on
        ' and not limited to expired passwords, and Never otherwise, with a log line.
        If Globals.TKProfile.Applications.LDAPIntegration.Enabled = True And Globals.TKProfile.Applications.LDAPIntegration.OnlyShowLDAPWhenPasswordExpired = False Then
            frmwindow.bbiChgPwd.Visibility = BarItemVisibility.Always
        Else
            Misc.Writelog("Change password functionality disabled.", 5)
            frmwindow.bbiChgPwd.Visibility = BarItemVisibility.Never
        End If
        ' The receiver caption is blanked only when the hide option is set and the install is
        ' enterprise licensed. Every other combination shows Variables.sfReceiverCaption. Here
        ' frmWindow resolves to the parameter, because VB names ignore case and the parameter
        ' hides the type name.
        If Globals.TKProfile.Applications.HideConnectorIconText = True Then
            If Globals.IsEnterpriseLicensed Then
                Misc.Writelog("Hiding receiver text as requested", 5)
                frmWindow.BSISFUsername.Caption = ""
            Else
                frmWindow.BSISFUsername.Caption = Variables.sfReceiverCaption
            End If
        Else
            frmWindow.BSISFUsername.Caption = Variables.sfReceiverCaption
        End If
    End Sub
    Public Sub BuildAppsTab(ByRef frmwindow As frmWindow)
        ' HideGroupTitleText blanks the three app-related group titles and skips every other title
        ' change, so tgWebsite keeps its designer text. Titles whose profile entry is disabled
        ' also keep their designer text.
        If Globals.TKProfile.Applications.HideGroupTitleText = True Then
            frmwindow.tgApps.Text = ""
            frmwindow.tgResources.Text = ""
            frmwindow.tgRemoteApps.Text = ""
        Else
            If Globals.TKProfile.Applications.DesktopGroupText.Enabled = True Then
                frmwindow.tgResources.Text = Globals.TKProfile.Applications.DesktopGroupText.Data
            End If
            If Globals.TKProfile.Applications.LocalApplicationGroupText.Enabled = True Then
                frmwindow.tgApps.Text = Globals.TKProfile.Applications.LocalApplicationGroupText.Data
            End If
            If Globals.TKProfile.Applications.ApplicationGroupText.Enabled = True Then
                frmwindow.tgRemoteApps.Text = Globals.TKProfile.Applications.ApplicationGroupText.Data
            End If
            ' Merging appends the current tgRemoteApps text, so the order matters. Example:
            ' resources "Desktops" and remote apps "Apps" give "Desktops / Apps"; if websites
            ' titled "Sites" are then merged as well, the result is "Desktops / Apps / Sites".
            If Globals.TKProfile.Applications.MergeLocalAndRemoteIcons = True Then
                frmwindow.tgResources.Text = frmwindow.tgResources.Text & " / " & frmwindow.tgRemoteApps.Text
            End If
            If Globals.TKProfile.Applications.WebsitesGroupText.Enabled = True Then
                frmwindow.tgWebsite.Text = Globals.TKProfile.Applications.WebsitesGroupText.Data
            End If
            If Globals.TKProfile.Applications.MergeAppsAndWebsites = True Then
                frmwindow.tgResources.Text = frmwindow.tgResources.Text & " / " & frmwindow.tgWebsite.Text
            End If
        End If

        ' Both auto-launch lists are emptied at this point, so they start empty each time this
        ' method runs.
        If Variables.autolaunchlist.Count > 0 Then
            Variables.autolaunchlist.Clear()
        End If

        If Variables.autolaunchClientList.Count > 0 Then
            Variables.autolaunchClientList.Clear()
        End If

        Dim wallpaperpath As String = ""

        ' Wallpaper is applied only for enterprise licences. Without one, the grey tile image is
        ' set on tcMain, not on tilecApps.
        If Globals.IsEnterpriseLicensed Then

            Select Case Globals.TKProfile.Applications.WallPaperType
                ' An empty CustomWallPaper does nothing and logs nothing. Otherwise variables in
                ' the path are expanded, and the file must exist. Image.FromFile keeps the file
                ' locked for as long as the image is alive.
                Case Configuration.Profile.WallPaperType.Custom
                    If Globals.TKProfile.Applications.CustomWallPaper.Length > 0 Then
                        'custom wallpaper specified, lets set it up
                        wallpaperpath = Misc.ExpandVariables(Globals.TKProfile.Applications.CustomWallPaper)
                        If System.IO.File.Exists(wallpaperpath) = True Then
                            Try
                                Dim wallpaper As Image = Image.FromFile(wallpaperpath)
                                frmwindow.tilecApps.BackgroundImage = wallpaper
                            Catch ex As Exception
                                Misc.Writelog("exception occurred while setting custom wallpaper to apps tab: " & ex.Message, 1)
                            End Try
                        Else
                            Misc.Writelog("custom apps wallpaperpath specified, but file doesnt exist (" & wallpaperpath & ")", 1)
                        End If
                    End If
                Case Configuration.Profile.WallPaperType.Colour
                    Try
                        ' isSimple chooses the SRW variant for the first five colours; the later
                        ' cases use the same image in both modes. IIf evaluates both branches and
                        ' returns Object, so both resources are loaded and the chosen one is
                        ' converted on assignment.
                        Dim isSimple As Boolean = ProductManager.IsEnabled(ProductCapabilities.SimpleMode)
                        Select Case Globals.TKProfile.Applications.WallPaperColour
                            Case Configuration.Profile.WallPaperColour.Default
                                frmwindow.tilecApps.BackgroundImage = IIf(isSimple, ThinKiosk.Resources.Images.SRWsteelTK, ThinKiosk.Resources.Images.steeltk)
                            Case Configuration.Profile.WallPaperColour.Dark
                                frmwindow.tilecApps.BackgroundImage = IIf(isSimple, ThinKiosk.Resources.Images.SRWtkdark, ThinKiosk.Resources.Images.tkdark)
                            Case Configuration.Profile.WallPaperColour.Green
                                frmwindow.tilecApps.BackgroundImage = IIf(isSimple, ThinKiosk.Resources.Images.SRWtkgreen, ThinKiosk.Resources.Images.tkgreen)
                            Case Configuration.Profile.WallPaperColour.Blue
                                frmwindow.tilecApps.BackgroundImage = IIf(isSimple, ThinKiosk.Resources.Images.SRWtkblue, ThinKiosk.Resources.Images.tkblue)
                            Case Configuration.Profile.WallPaperColour.Pink
                                frmwindow.tilecApps.BackgroundImage = IIf(isSimple, ThinKiosk.Resources.Images.SRWtkpink, ThinKiosk.Resources.Images.tkpink)
                            Case Configuration.Profile.WallPaperColour.SRWGrey
                                frmwindow.tilecApps.BackgroundImage = ThinKiosk.Resources.Images.sfwallpaper2
                            Case Configuration.Profile.WallPaperColour.Grey
                                frmwindow.tilecApps.BackgroundImage = ThinKiosk.Resources.Images.greyTileBG
                            Case Configuration.Profile.WallPaperColour.Black
                                frmwindow.tilecApps.BackgroundImage = ThinKiosk.Resources.Images.BlackTileBg
                            Case Configuration.Profile.WallPaperColour.Blue1
                                frmwindow.tilecApps.BackgroundImage = ThinKiosk.Resources.Images.BlueTileBG1
                            Case Configuration.Profile.WallPaperColour.DarkGrey
                                frmwindow.tilecApps.BackgroundImage = ThinKiosk.Resources.Images.DarkGreyTileBG
                            Case Configuration.Profile.WallPaperColour.Green1
                                frmwindow.tilecApps.BackgroundImage = ThinKiosk.Resources.Images.GreenTileBg
                            Case Configuration.Profile.WallPaperColour.White
                                frmwindow.tilecApps.BackgroundImage = ThinKiosk.Resources.Images.WhiteTileBg
                            Case Configuration.Profile.WallPaperColour.Pinkbub
                                frmwindow.tilecApps.BackgroundImage = ThinKiosk.Resources.Images.pinkbub
                            Case Configuration.Profile.WallPaperColour.purpbub
                                frmwindow.tilecApps.BackgroundImage = ThinKiosk.Resources.Images.lavenbub
                            Case Configuration.Profile.WallPaperColour.turqbub
                                frmwindow.tilecApps.BackgroundImage = ThinKiosk.Resources.Images.tealbub
                            Case Configuration.Profile.WallPaperColour.greenbub
                                frmwindow.tilecApps.BackgroundImage = ThinKiosk.Resources.Images.turqbub
                            ' An unrecognised colour value is logged and falls back to the default
                            ' steel image, so tilecApps always ends up with an image. Any
                            ' exception in this block gives the grey tile image instead.
                            Case Else
                                Misc.Writelog(String.Format("unknown app wallpaper specified: {0}", Globals.TKProfile.Applications.WallPaperColour.ToString), 1)
                                frmwindow.tilecApps.BackgroundImage = IIf(isSimple, ThinKiosk.Resources.Images.SRWsteelTK, ThinKiosk.Resources.Images.steeltk)
                        End Select

                    Catch ex As Exception
                        Misc.Writelog("an unknown wallpaper was defined", 1)
                        frmwindow.tilecApps.BackgroundImage = ThinKiosk.Resources.Images.greyTileBG
                    End Try
                Case Configuration.Profile.WallPaperType.SolidColour
                    ' The background image is cleared first so that BackColor shows; otherwise the
                    ' image would cover the colour.
                    Try
                        frmwindow.tilecApps.BackgroundImage = Nothing
                        frmwindow.tilecApps.BackColor = Globals.TKProfile.Applications.SolidColour
                    Catch ex As Exception
                        Misc.Writelog("Could not set background colour, reverting to default: " & ex.Message, 1)
                        frmwindow.tilecApps.BackgroundImage = ThinKiosk.Resources.Images.greyTileBG
                    End Try
            End Select
        Else
            Misc.Writelog("Could not set wallpaper, not licensed. Reverting to grey", 3)
            frmwindow.tcMain.BackgroundImage = ThinKiosk.Resources.Images.greyTileBG
        End If
    End Sub
    Public Sub BuildAdminTools(ByRef frmwindow As frmWindow)

        ' Turns off 64-bit file system redirection so that the fixed System32 paths below reach
        ' the native files even from a 32-bit process. Item1 tells whether it was turned off, and
        ' Item2 is the state that Finally hands back to RevertX64Redirection, even if something
        ' throws.
        Dim redirection = FileFolderHandler.DisableX64Redirection()
        Try
            Try

                ' Picks one of two fixed pairs of small and large image indexes for the profile
                ' editor button, depending on simple mode.
                If ProductManager.IsEnabled(ProductCapabilities.SimpleMode) Then
                    frmwindow.bbiProfileEditor.ImageIndex = 69
                    frmwindow.bbiProfileEditor.LargeImageIndex = 25
                Else
                    frmwindow.bbiProfileEditor.ImageIndex = 68
                    frmwindow.bbiProfileEditor.LargeImageIndex = 24
                End If
                ' The profile editor button is shown unless the connection type is NotAvailable;
                ' nothing in this method ever hides it.
                If Not Globals.ConnectionType = ConnectionType.NotAvailable Then
                    frmwindow.bbiProfileEditor.Visibility = BarItemVisibility.Always
                End If
            Catch ex As Exception
                Misc.Writelog(ThinKiosk.Resources.Language.Strings.AdminToolErrBuild & " : " & ex.Message.ToString, 1)
            End Try
            ' Each tool icon sits in its own Try, so one missing file only logs an error and the
            ' other buttons still get their icons.
            Try
                ' Images.Add returns the index of the newly appended bitmap, and that index
                ' becomes the button's ImageIndex. Every call appends, so running this method
                ' again makes the collection grow.
                frmwindow.bbiCMD.ImageIndex = frmwindow.ribbonImageCollection.Images.Add(System.Drawing.Icon.ExtractAssociatedIcon("c:\windows\system32\cmd.exe").ToBitmap)
            Catch ex As Exception
                Misc.Writelog(ThinKiosk.Resources.Language.Strings.AdminToolErrBuild & " : " & ex.Message.ToString, 1)
            End Try
            Try
                frmwindow.bbiWindowsExplorer.ImageIndex = frmwindow.ribbonImageCollection.Images.Add(System.Drawing.Icon.ExtractAssociatedIcon("c:\windows\explorer.exe").ToBitmap)
            Catch ex As Exception
                Misc.Writelog(ThinKiosk.Resources.Language.Strings.AdminToolErrBuild & " : " & ex.Message.ToString, 1)
            End Try
            Try
                frmwindow.bbiinetcpl.ImageIndex = frmwindow.ribbonImageCollection.Images.Add(System.Drawing.Icon.ExtractAssociatedIcon("c:\windows\system32\inetcpl.cpl").ToBitmap)
            Catch ex As Exception
                Misc.Writelog(ThinKiosk.Resources.Language.Strings.AdminToolErrBuild & " : " & ex.Message.ToString, 1)
            End Try
            Try
                frmwindow.bbiRDP.ImageIndex = frmwindow.ribbonImageCollection.Images.Add(System.Drawing.Icon.ExtractAssociatedIcon("c:\windows\system32\mstsc.exe").ToBitmap)
            Catch ex As Exception
                Misc.Writelog(ThinKiosk.Resources.Language.Strings.AdminToolErrBuild & " : " & ex.Message.ToString, 1)
            End Try
            Try
                frmwindow.bbiTaskMgr.ImageIndex = frmwindow.ribbonImageCollection.Images.Add(System.Drawing.Icon.ExtractAssociatedIcon("c:\windows\system32\taskmgr.exe").ToBitmap)
            Catch ex As Exception
                Misc.Writelog(ThinKiosk.Resources.Language.Strings.AdminToolErrBuild & " : " & ex.Message.ToString, 1)
            End Try
            Try
                frmwindow.bbiViewMachineLog.ImageIndex = frmwindow.ribbonImageCollection.Images.Add(Icon.ExtractAssociatedIcon("c:\windows\notepad.exe").ToBitmap)
            Catch ex As Exception
                Misc.Writelog(ThinKiosk.Resources.Language.Strings.AdminToolErrBuild & " : " & ex.Message.ToString, 1)
            End Try
        Finally
            If (redirection.Item1) Then
                FileFolderHandler.RevertX64Redirection(redirection.Item2)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Works in two passes. First it finds which client types the local applications use and loads
    ''' one icon per type into icTiles under a fixed key. Then it builds the tiles, and connection
    ''' tiles refer to their icon by that key. Website shortcuts are added afterwards, even when
    ''' there are no local applications.
    ''' </summary>
    Public Sub buildappslist(ByRef frmwindow As frmWindow)
        ' These fixed values go to the tile builders: maxtilesperrow to the app, drive and website
        ' builders, iconsize to the connection builder, and defaultGroup to the website builder.
        Dim maxtilesperrow As Integer = 5
        Dim iconsize As Integer = 2
        Dim defaultGroup As Integer = 1
        Dim loopstringBuilder As StringBuilder = New StringBuilder(512)
        Dim stringLength As Integer = loopstringBuilder.Capacity
        If Globals.TKProfile.Applications.LocalApplications.Count > 0 Then
            'hide any icons that dont have associated clients
            Dim citrixicakey As String = "ica"
            Dim microsoftrdpkey As String = "rds"
            Dim viewkey As String = "view"
            Dim citrixenabled As Boolean = False
            Dim rdpenabled As Boolean = False
            Dim viewenabled As Boolean = False

            Dim citrixiconpresent As Boolean = False
            Dim rdpiconpresent As Boolean = False
            Dim viewiconpresent As Boolean = False

            ' Only sets flags for the types that are present, so icons are extracted only for
            ' clients that some application actually uses.
            For Each a As Configuration.Profile.LocalApplication In Globals.TKProfile.Applications.LocalApplications
                Select Case a.Type
                    Case Configuration.Profile.LocalApplicationType.Rdp
                        rdpenabled = True
                    Case Configuration.Profile.LocalApplicationType.Citrix
                        citrixenabled = True
                    Case Configuration.Profile.LocalApplicationType.Vmware
                        viewenabled = True
                End Select
            Next
            If citrixenabled = True Then
                'get associated citrix icon
                If Globals.TKProfile.ClientPaths.CitrixIcons.Length > 0 Then
                    ' The icon setting is a semicolon-separated list after variables are expanded,
                    ' and the first file that exists wins. Example: "a.exe;b.exe" where only b.exe
                    ' exists uses b.exe's icon. Empty entries fail FileExists and are skipped.
                    Dim icaicons = Misc.ExpandVariables(Globals.TKProfile.ClientPaths.CitrixIcons)
                    For Each iconreference In icaicons.Split(";")
                        If My.Computer.FileSystem.FileExists(iconreference) Then
                            Dim icaicon As Image = iconextract.utils.getbesticon(iconreference)
                            frmwindow.icTiles.AddImage(icaicon, citrixicakey)
                            citrixiconpresent = True
                            Exit For
                        End If
                    Next

                    ' If no file in the list exists, no icon is added, and every ICA application
                    ' is skipped in the second pass.
                    If citrixiconpresent = False Then
                        Misc.Writelog("Could Not find ICA icon reference", 1)
                    End If
                Else
                    Misc.Writelog("Process Policy: ICAPath is empty", 1)
                End If
            End If

            If rdpenabled = True Then
                'get associated rdp icon
                If Globals.TKProfile.ClientPaths.MicrosoftIcons.Length > 0 Then
                    Dim rdpicons = Misc.ExpandVariables(Globals.TKProfile.ClientPaths.MicrosoftIcons)
                    For Each iconreference In rdpicons.Split(";")
                        If My.Computer.FileSystem.FileExists(iconreference) Then
                            Dim rdpicon As Image = iconextract.utils.getbesticon(iconreference)
                            frmwindow.icTiles.AddImage(rdpicon, microsoftrdpkey)
                            rdpiconpresent = True
                            Exit For
                        End If
                    Next

                    If rdpiconpresent = False Then
                        Misc.Writelog("Could Not find RDP icon reference", 1)
                    End If
                Else
                    Misc.Writelog("Process Policy: RDPPath is empty", 1)
                End If
            End If
            If viewenabled = True Then
                'get associated view icon
                If Globals.TKProfile.ClientPaths.VMWareIcons.Length > 0 Then
                    Dim viewclientpath As String = ""
                    Try
                        ' The client path is read from the first key, and the second key is tried
                        ' only if that read throws, not if it returns an empty string. If both
                        ' fail the path is empty, which turns off the registry fallback below.
                        viewclientpath = RegistryHandler.GetValue.GetStringValue(True, "Software\Omnissa\Horizon", "ClientInstallPath", False)
                    Catch ex As Exception
                        Try
                            viewclientpath = RegistryHandler.GetValue.GetStringValue(True, "software\VMware, Inc.\VMware VDM", "ClientInstallPath", False)
                        Catch ex1 As Exception
                            viewclientpath = ""
                        End Try
                    End Try
                    Dim viewicons = Misc.ExpandVariables(Globals.TKProfile.ClientPaths.VMWareIcons)
                    For Each iconreference In viewicons.Split(";")
                        If My.Computer.FileSystem.FileExists(iconreference) Then
                            Dim viewicon As Image = iconextract.utils.getbesticon(iconreference)
                            frmwindow.icTiles.AddImage(viewicon, viewkey)
                            viewiconpresent = True
                            Exit For
                        End If
                    Next
                    ' Used only when the configured icon list found nothing and a client path is
                    ' known. It tries three executable names in turn and adds the first one found
                    ' under the same view key.
                    If Not viewiconpresent = True AndAlso viewclientpath.Length > 0 Then
                        'icon missing from expected location, force from registry'
                        If File.Exists(viewclientpath & "\wswc.exe") Then
                            Dim viewicon As Image = iconextract.utils.getbesticon(viewclientpath & "\wswc.exe")
                            frmwindow.icTiles.AddImage(viewicon, viewkey)
                            viewiconpresent = True
                        ElseIf File.Exists(viewclientpath & "vmware-view.exe") Then
                            Dim viewicon As Image = iconextract.utils.getbesticon(viewclientpath & "vmware-view.exe")
                            frmwindow.icTiles.AddImage(viewicon, viewkey)
                            viewiconpresent = True
                        ElseIf File.Exists(viewclientpath & "horizon-client.exe") Then
                            Dim viewicon As Image = iconextract.utils.getbesticon(viewclientpath & "horizon-client.exe")
                            frmwindow.icTiles.AddImage(viewicon, viewkey)
                            viewiconpresent = True
                        Else
                            Misc.Writelog("Could Not find view icon reference", 1)
                        End If
                    End If

                Else
                    Misc.Writelog("Process Policy: viewPath is empty", 1)
                End If
            End If

            Dim rdpcount As Integer = 1
            Dim viewcount As Integer = 1
            'only add local apps and network drives here, clients are already added
            For Each a As Configuration.Profile.LocalApplication In Globals.TKProfile.Applications.LocalApplications
                Select Case a.Type
                    Case Configuration.Profile.LocalApplicationType.Citrix
                        If citrixiconpresent Then
                            Tiles.BuildConnectionApp(frmwindow, a, rdpcount, iconsize, citrixicakey)
                        Else
                            Misc.Writelog("Could not add ICA application " & a.Name & " as the icon could not be found", 1)
                        End If
                    Case Configuration.Profile.LocalApplicationType.Rdp
                        If rdpiconpresent Then
                            Tiles.BuildConnectionApp(frmwindow, a, rdpcount, iconsize, microsoftrdpkey)
                        Else
                            Misc.Writelog("Could not add rdp application " & a.Name & " as the icon could not be found", 1)
                        End If
                    Case Configuration.Profile.LocalApplicationType.Vmware
                        If viewiconpresent Then
                            Tiles.BuildConnectionApp(frmwindow, a, viewcount, iconsize, viewkey)
                        Else
                            Misc.Writelog("Could not add view application " & a.Name & " as the icon could not be found", 1)
                        End If
                    Case Configuration.Profile.LocalApplicationType.LocalApp
                        Tiles.buildapptile(frmwindow, a, viewcount, maxtilesperrow)
                    Case Configuration.Profile.LocalApplicationType.NetworkDrive
                        Tiles.BuildNetworkDrive(frmwindow, a, viewcount, maxtilesperrow)
                End Select
            Next
            Tiles.resizetilegroups(frmwindow)

        End If
        'add websites shortcuts
        If Globals.TKProfile.SecureBrowser.Sites.Count > 0 Then
            ' Only sites marked as shortcuts become tiles, all placed with defaultGroup, and the
            ' groups are resized again afterwards.
            For Each site As Configuration.Profile.SecureBrowserSite In Globals.TKProfile.SecureBrowser.Sites
                If site.Shortcut = True Then
                    Tiles.BuildWebsiteShortcut(frmwindow, site, defaultGroup, maxtilesperrow)
                End If
            Next
            Tiles.resizetilegroups(frmwindow)
        End If
    End Sub
    Public Sub HandleReceiverTab()

        ' Adds the primary URI of every enabled connector of type 0 to the trusted sites. Because
        ' BuildReceiverTab removes entries from this same list, connectors it dropped are not
        ' trusted if it ran first.
        For Each c As Configuration.Profile.Connector In Globals.TKProfile.Applications.VDIConnectors.Connectors
            If c.Type = 0 And c.Enabled = True Then 'detecting sfvdi
                Web.InternetSecurityManager.TrustSite(c.Primary.ConnectionURI)
            End If
        Next
    End Sub

    'magic filter
    Public Sub handlemagicfilterrule(i As String, val As Integer)
        ' Writes val under the value name i below BaseMagicFilterKey. A failure is logged with the
        ' value name only, not the exception message.
        Try
            RegistryHandler.SetValue.SetIntValue(False, BaseMagicFilterKey, i, val, False, True)
        Catch ex As Exception
            Misc.Writelog("exception setting magicfiltervalue: " & i, 1)
        End Try
    End Sub
    ''' <summary>
    ''' Stores a boolean as 0 or 1 through the same helper, so a True flag becomes 1.
    ''' </summary>
    Public Sub handlemagicfilterbooleanrule(i As String, val As Boolean)
        Try
            Dim _val As Integer = 0
            If val = True Then _val = 1
            RegistryHandler.SetValue.SetIntValue(False, BaseMagicFilterKey, i, _val, False, True)
        Catch ex As Exception
            Misc.Writelog("exception setting magicfilterbooleanvalue: " & i, 1)
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds the filter key from scratch on every call. Deleting the whole tree first means
    ''' values from an earlier profile, such as rehook names that are no longer listed, do not
    ''' survive. Delays are written only when enabled. The two Disable values are always written as
    ''' the inverse of the matching pass-through flag; for example PassCADtoVDISessions = True
    ''' writes DisableCAD = 0.
    ''' </summary>
    Public Sub handlemagicfilter()
        Try
            Dim subKey As String = BaseMagicFilterKey
            ' The key is opened under the CurrentUser hive in the default view and disposed by
            ' Using. The False argument to DeleteSubKeyTree means a missing key is not an error,
            ' so a first run does not log an exception.
            Using key As RegistryKey = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Default)
                key.DeleteSubKeyTree(subKey, False)
            End Using
        Catch ex As Exception
            Misc.Writelog("exception deleting rehook keys:" & ex.Message, 1)
        End Try

        If Globals.TKProfile.ComputerSettings.SessionSettings.MagicFilter.ICADelay.Enabled = True Then
            handlemagicfilterrule("DelayIca", Globals.TKProfile.ComputerSettings.SessionSettings.MagicFilter.ICADelay.Data)
        End If
        If Globals.TKProfile.ComputerSettings.SessionSettings.MagicFilter.RDPDelay.Enabled = True Then
            handlemagicfilterrule("DelayRDP", Globals.TKProfile.ComputerSettings.SessionSettings.MagicFilter.RDPDelay.Data)
        End If
        If Globals.TKProfile.ComputerSettings.SessionSettings.MagicFilter.HorizonDelay.Enabled = True Then
            handlemagicfilterrule("DelayView", Globals.TKProfile.ComputerSettings.SessionSettings.MagicFilter.HorizonDelay.Data)
        End If
        handlemagicfilterbooleanrule("DisableCAD", Not Globals.TKProfile.ComputerSettings.SessionSettings.MagicFilter.PassCADtoVDISessions)
        handlemagicfilterbooleanrule("DisableLock", Not Globals.TKProfile.ComputerSettings.SessionSettings.MagicFilter.PassWINLtoVDISessions)

        ' Each listed window name is written as a value of 0. These writes come last, so a name
        ' that matches one of the fixed values above replaces it; for example "DisableCAD" in the
        ' list ends up as 0.
        If Globals.TKProfile.ComputerSettings.SessionSettings.MagicFilter.RehookWindows.Enabled = True Then
            For Each n As String In Globals.TKProfile.ComputerSettings.SessionSettings.MagicFilter.RehookWindows.Data
                Try
                    RegistryHandler.SetValue.SetIntValue(False, BaseMagicFilterKey, n, 0, False, True)
                Catch ex As Exception
                    Misc.Writelog("exception setting rehook value: " & ex.Message, 1)
                End Try
            Next
        End If


    End Sub
    ''' <summary>
    ''' Can only hide: a True flag sets Never, and False leaves the button's current visibility
    ''' alone. The form argument is not used.
    ''' </summary>
    Public Sub processribbonbutton(ByRef frmwindow As frmWindow, ByRef enabled As Boolean, ByRef bbi As BarButtonItem)
        If enabled = True Then
            bbi.Visibility = BarItemVisibility.Never
        End If
    End Sub
    ''' <summary>
    ''' Reads optional branding settings from the registry under Globals.BaseSettingsKey. Each read
    ''' sits in its own Try that falls back to 0 or an empty string, so a missing value simply means
    ''' the feature is off. Labels and the restart icon require an enterprise licence; the wifi
    ''' button and home icon are handled for every licence.
    ''' </summary>
    Public Sub CustomiconsandLabels(ByRef frmwindow As frmWindow)
        'change powerbutton group label
        If Globals.IsEnterpriseLicensed Then
            Dim powmgmtlabel As Integer = 0
            Dim powmgmtlabeltext As String = ""
            Dim restartlabel As Integer = 0
            Dim restartlabeltext As String = ""
            Dim restartcustomiconval As Integer = 0
            Dim restartcustomiconpath As String = ""
            Try
                restartlabel = RegistryHandler.GetValue.GetIntValue(True, Globals.BaseSettingsKey, "Customrestartlabel", False)
            Catch ex As Exception
                restartlabel = 0
            End Try
            ' A caption is changed only when the flag is exactly 1 and the text is non-empty;
            ' otherwise the designer caption stays.
            If restartlabel = 1 Then
                Try
                    restartlabeltext = RegistryHandler.GetValue.GetStringValue(True, Globals.BaseSettingsKey, "Customrestartlabeltext", False)
                Catch ex As Exception
                    restartlabeltext = ""
                End Try
                If restartlabeltext.Length > 0 Then
                    frmwindow.bbiRestart.Caption = restartlabeltext
                End If
            End If
            Try
                powmgmtlabel = RegistryHandler.GetValue.GetIntValue(True, Globals.BaseSettingsKey, "CustomPowerMgmtLabel", False)
            Catch ex As Exception
                powmgmtlabel = 0
            End Try
            If powmgmtlabel = 1 Then
                Try
                    powmgmtlabeltext = RegistryHandler.GetValue.GetStringValue(True, Globals.BaseSettingsKey, "CustomPowerMgmtLabeltext", False)
                Catch ex As Exception
                    powmgmtlabeltext = ""
                End Try
                If powmgmtlabeltext.Length > 0 Then
                    frmwindow.rpgPower.Text = powmgmtlabeltext
                End If
            End If
            'change restart icon
            Try
                restartcustomiconval = RegistryHandler.GetValue.GetIntValue(True, Globals.BaseSettingsKey, "CustomRestartIcon", False)
            Catch ex As Exception
                restartcustomiconval = 0
            End Try
            ' Before loading the file, it looks for an image already tagged "crit" in the large
            ' collection and reuses its index, so repeated calls do not add duplicate images.
            ' critcount counts every image, tagged or not, so it matches the collection position.
            If restartcustomiconval = 1 Then
                'check if requested icon was already created eg by logoff or shutdown and reuse the index
                Dim blnExists As Boolean = False
                Dim crit As String = "crit"
                Dim cribt As Integer = 0
                Dim critcount As Integer = 0
                For Each i As Image In frmwindow.ribbonImageCollectionLarge.Images
                    If Not i.Tag Is Nothing Then

                        If i.Tag.ToString = crit Then
                            blnExists = True
                            cribt = critcount
                            Exit For
                        End If
                    End If
                    critcount += 1
                Next
                If blnExists Then
                    frmwindow.bbiRestart.LargeImageIndex = cribt
                Else
                    Try
                        restartcustomiconpath = RegistryHandler.GetValue.GetStringValue(True, Globals.BaseSettingsKey, "CustomRestartIconPath", False)
                    Catch ex As Exception
                        restartcustomiconpath = ""
                    End Try
                    ' The file must exist and end in ".png", ignoring case, so "Restart.PNG"
                    ' passes. The new image is tagged "crit" so the search above finds it next
                    ' time.
                    If restartcustomiconpath.Length > 0 AndAlso My.Computer.FileSystem.FileExists(restartcustomiconpath) AndAlso restartcustomiconpath.ToLowerInvariant().EndsWith(".png") Then
                        Try
                            Dim cricon As Image = Image.FromFile(restartcustomiconpath)
                            cricon.Tag = "crit"
                            Dim ind As Integer = frmwindow.ribbonImageCollectionLarge.Images.Add(cricon, crit)
                            frmwindow.bbiRestart.LargeImageIndex = ind
                        Catch ex As Exception
                            Misc.Writelog("Exception adding custom restart icon: " & ex.Message, 1)
                        End Try
                    End If
                End If
            End If
        End If
        Dim showwifi As Integer = 0
        Try
            showwifi = RegistryHandler.GetValue.GetIntValue(True, Globals.BaseSettingsKey, "showwifi", False)
        Catch ex As Exception
            showwifi = 0
        End Try
        ' Only a value of exactly 1 shows the wifi button; 0, a missing value or any other number
        ' hides it, so this method sets bbiWifi in every case.
        If showwifi = 1 Then
            frmwindow.bbiWifi.Visibility = BarItemVisibility.Always
        Else
            frmwindow.bbiWifi.Visibility = BarItemVisibility.Never
        End If
        'custom icon for home screen
        Dim customiconval As Integer = 0
        Dim customiconpath As String = ""
        Try
            customiconval = RegistryHandler.GetValue.GetIntValue(True, Globals.BaseSettingsKey, "CustomhomeIcon", False)
        Catch ex As Exception
            customiconval = 0
        End Try
        ' Same reuse-or-load logic as the restart icon, but with the tag "chit", and the result
        ' goes to the browser ribbon button's large image.
        If customiconval = 1 Then
            'check if requested icon was already created eg by logoff or shutdown and reuse the index
            Dim blnExists As Boolean = False
            Dim chit As String = "chit"
            Dim chiit As Integer = 0
            Dim hitcount As Integer = 0
            For Each i As Image In frmwindow.ribbonImageCollectionLarge.Images
                If Not i.Tag Is Nothing Then

                    If i.Tag.ToString = chit Then
                        blnExists = True
                        chiit = hitcount

                        Exit For
                    End If
                End If
                hitcount += 1
            Next
            If blnExists Then
                frmwindow.bbiBrowserrib.LargeImageIndex = chiit
            Else
                Try
                    customiconpath = RegistryHandler.GetValue.GetStringValue(True, Globals.BaseSettingsKey, "CustomhomeIconPath", False)
                Catch ex As Exception
                    customiconpath = ""
                End Try
                If customiconpath.Length > 0 AndAlso My.Computer.FileSystem.FileExists(customiconpath) AndAlso customiconpath.ToLowerInvariant().EndsWith(".png") Then
                    Try
                        Dim chicon As Image = Image.FromFile(customiconpath)
                        chicon.Tag = "chit"
                        Dim ind As Integer = frmwindow.ribbonImageCollectionLarge.Images.Add(chicon, chit)
                        frmwindow.bbiBrowserrib.LargeImageIndex = ind
                    Catch ex As Exception
                        Misc.Writelog("Exception adding custom home icon: " & ex.Message, 1)
                    End Try
                End If

            End If
        End If

    End Sub
    ''' <summary>
    ''' Hides the group when none of its items is set to Always, so items with any other visibility
    ''' count as hidden. It never makes a group visible again. The loop casts every link to
    ''' BarButtonItemLink, so a group holding any other kind of link throws InvalidCastException.
    ''' </summary>
    Public Sub processribbongroup(ByRef grp As RibbonPageGroup)
        Dim resizeneeded As Boolean = False
        For Each item As BarButtonItemLink In grp.ItemLinks
            If item.Item.Visibility = BarItemVisibility.Always Then
                resizeneeded = True
                Exit For
            End If
        Next
        If resizeneeded = False Then
            grp.Visible = False
        End If
    End Sub
    Public Sub BuildForm(ByRef frmwindow As frmWindow)
        ' When closing is allowed, the close box is shown and Variables.AllowedToClose is set;
        ' nothing here turns either off when it is not allowed.
        If Globals.TKProfile.ThinKiosk.CanClose = True Then
            Misc.Writelog("Allow TK to be closed is enabled", 1)
            frmwindow.CloseBox = True
            Variables.AllowedToClose = True
        End If

        ' A custom caption goes to the ribbon button when tabs are shown in the ribbon, and
        ' otherwise to the classic tab button, whose hint is cleared. Empty caption text is
        ' ignored.
        If Globals.TKProfile.Applications.IconCaption.Enabled = True Then
            If Globals.TKProfile.Applications.IconCaption.Data.Length > 0 Then
                If Globals.TKProfile.Appearance.RibbonStatusBar.ShowTabsInRibbon = True Then
                    frmwindow.bbiAppsrib.Caption = Globals.TKProfile.Applications.IconCaption.Data
                Else
                    frmwindow.bbiAppTab.Caption = Globals.TKProfile.Applications.IconCaption.Data
                    frmwindow.bbiAppTab.Hint = ""
                End If

            End If
        End If
        If Globals.TKProfile.SecureBrowser.IconCaption.Enabled = True Then
            If Globals.TKProfile.SecureBrowser.IconCaption.Data.Length > 0 Then
                If Globals.TKProfile.Appearance.RibbonStatusBar.ShowTabsInRibbon = True Then
                    frmwindow.bbiBrowserrib.Caption = Globals.TKProfile.SecureBrowser.IconCaption.Data
                Else
                    frmwindow.bbiBrowserTab.Caption = Globals.TKProfile.SecureBrowser.IconCaption.Data
                    frmwindow.bbiBrowserTab.Hint = ""
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Relies on the tab flags that BuildRibbonAndSubBar reset and recomputed. If both tabs are
    ''' unavailable, Apps is forced on so at least one page is selected.
    ''' </summary>
    Public Sub LastMinuteChecks(ByRef frmWindow As frmWindow)
        ' The connection button is hidden whenever the connection type is anything other than
        ' None.
        If Globals.ConnectionType <> ConnectionType.None Then
            frmWindow.bbiConnection.Visibility = BarItemVisibility.Never
        End If
        'sanity check here, if both tabs unavailable then make apps tab available
        If Variables.AppsTabAvailable = False And Variables.BrowserTabAvailable = False Then
            Misc.Writelog("Both tabs unavailable, so making the Apps tab available", 1)
            Variables.AppsTabAvailable = True
        End If

        ' With both tabs available, DisplayFirst picks the browser page and anything else picks
        ' Apps. ShowOppositeTab shows only the button for the page that is not selected; for
        ' example, browser first shows just the apps button. Without it, both buttons are shown.
        If Variables.AppsTabAvailable = True And Variables.BrowserTabAvailable = True Then
            'both available
            Dim selectedtab As XtraTabPage = frmWindow.tpBrowser
            If Not Globals.TKProfile.SecureBrowser.DisplayFirst = True Then
                selectedtab = frmWindow.tpApps
            End If

            If Globals.TKProfile.Appearance.RibbonStatusBar.ShowTabsInRibbon = False Then
                ' The favourites group is shown when either the custom client or the custom
                ' website submenu has at least one link. In the ribbon-tabs branch this group is
                ' not changed.
                frmWindow.rpgFavourites.Visible = frmWindow.bsiCustomClient.ItemLinks.Count > 0 Or frmWindow.bsiCustomWebsite.ItemLinks.Count > 0
                If Globals.TKProfile.Appearance.RibbonStatusBar.ShowOppositeTab = True Then
                    If selectedtab Is frmWindow.tpBrowser Then
                        frmWindow.bbiAppTab.Visibility = BarItemVisibility.Always
                    Else
                        frmWindow.bbiBrowserTab.Visibility = BarItemVisibility.Always
                    End If
                Else
                    frmWindow.bbiAppTab.Visibility = BarItemVisibility.Always
                    frmWindow.bbiBrowserTab.Visibility = BarItemVisibility.Always
                End If

            Else
                frmWindow.rpgTabs.Visible = True
                If Globals.TKProfile.Appearance.RibbonStatusBar.ShowOppositeTab = True Then
                    If selectedtab Is frmWindow.tpBrowser Then
                        frmWindow.bbiAppsrib.Visibility = BarItemVisibility.Always
                    Else
                        frmWindow.bbiBrowserrib.Visibility = BarItemVisibility.Always
                    End If
                Else
                    frmWindow.bbiAppsrib.Visibility = BarItemVisibility.Always
                    frmWindow.bbiBrowserrib.Visibility = BarItemVisibility.Always
                End If
            End If
            frmWindow.tcMain.SelectedTabPage = selectedtab
        Else

            frmWindow.rpgFavourites.Visible = frmWindow.bsiCustomClient.ItemLinks.Count > 0 Or frmWindow.bsiCustomWebsite.ItemLinks.Count > 0
            ' Only one tab is available here, and that page is selected.
            If Variables.AppsTabAvailable = True Then
                frmWindow.tcMain.SelectedTabPage = frmWindow.tpApps
            Else
                frmWindow.tcMain.SelectedTabPage = frmWindow.tpBrowser
            End If
        End If

        'check wifi/lan hide setting
        If Globals.TKProfile.Appearance.RibbonStatusBar.HideWiFiLan = True Then
            frmWindow.bbiwifistatus.Visibility = BarItemVisibility.Never
        Else
            frmWindow.bbiwifistatus.Visibility = BarItemVisibility.Always
        End If
        'if all ribbon items are hidden, then hide the entire bar
        If frmWindow.bsiLang.Visibility = BarItemVisibility.Never And frmWindow.bsiTime.Visibility = BarItemVisibility.Never And frmWindow.bbiBattery.Visibility = BarItemVisibility.Never And frmWindow.bbiAppTab.Visibility = BarItemVisibility.Never And frmWindow.bbiBrowserTab.Visibility = BarItemVisibility.Never And frmWindow.bbiUnlock.Visibility = BarItemVisibility.Never And frmWindow.bbiwifistatus.Visibility = BarItemVisibility.Never And frmWindow.bbiConnection.Visibility = BarItemVisibility.Never Then
            frmWindow.rsb.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Builds the window title, hides ribbon buttons and groups, sets the language glyph and ribbon
    ''' style, and then resets the tab buttons and availability flags that LastMinuteChecks relies
    ''' on. Without an enterprise licence a custom title keeps the product name, so a custom title
    ''' "Ward 3" becomes "Ward 3 - " followed by the expanded product name.
    ''' </summary>
    Public Sub BuildRibbonAndSubBar(ByRef frmwindow As frmWindow)
        Dim title As String = Configuration.Macros.ExpandMacros("%PRODUCT_NAME%")

        If Globals.TKProfile.Appearance.CustomTitle.Enabled = True Then
            If Globals.TKProfile.Appearance.CustomTitle.Data.Length > 0 Then
                If Globals.IsEnterpriseLicensed Then
                    title = Misc.ExpandVariables(Globals.TKProfile.Appearance.CustomTitle.Data)
                Else
                    title = Misc.ExpandVariables(String.Format("{0} - {1}", Globals.TKProfile.Appearance.CustomTitle.Data, title))
                End If
            Else
                Misc.Writelog("Custom title requested, but value is empty", 1)
            End If
        End If
        frmwindow.Text = title

        'This section handles the ribbon
        processribbonbutton(frmwindow, Globals.TKProfile.Appearance.RibbonStatusBar.HideMouse, frmwindow.bbiMouse)
        processribbonbutton(frmwindow, Globals.TKProfile.Appearance.RibbonStatusBar.HideKeyboard, frmwindow.bbiKeyboard)
        processribbonbutton(frmwindow, Globals.TKProfile.Appearance.RibbonStatusBar.HideDisplay, frmwindow.bbiDisplay)
        processribbonbutton(frmwindow, Globals.TKProfile.Appearance.RibbonStatusBar.HidePrinter, frmwindow.bbiPrinters)
        processribbonbutton(frmwindow, Globals.TKProfile.Appearance.RibbonStatusBar.HideAbout, frmwindow.bbiAbout)

        processribbonbutton(frmwindow, Globals.TKProfile.Appearance.RibbonStatusBar.HideDateTime, frmwindow.bbiDateTime)
        processribbonbutton(frmwindow, Globals.TKProfile.Appearance.RibbonStatusBar.HideAudio, frmwindow.bbiSound)
        ' This first hides the touch keyboard button when ShowTouchKeyboard is True, and the block
        ' below then makes it Always again. The net effect: True shows the button and the
        ' accessibility group, and False leaves the button as it was.
        processribbonbutton(frmwindow, Globals.TKProfile.Appearance.RibbonStatusBar.ShowTouchKeyboard, frmwindow.bbiTouchKeyboard)

        'show touch keyboard
        If Globals.TKProfile.Appearance.RibbonStatusBar.ShowTouchKeyboard Then
            frmwindow.bbiTouchKeyboard.Visibility = BarItemVisibility.Always
            frmwindow.rpgaccessibility.Visible = True

        End If
        If Globals.TKProfile.Appearance.RibbonStatusBar.HideLanguage = True Then
            ' remove  language
            frmwindow.bsiLang.Visibility = BarItemVisibility.Never
        End If

        If Globals.TKProfile.Appearance.Language.UseUSAFlag = True Then
            frmwindow.bbiLangEn.Glyph = My.Resources.USAf
        End If
        If Globals.TKProfile.Appearance.Language.UseSwissFlag = True Then
            frmwindow.bbiLangDe.Glyph = My.Resources.deS
        End If
        'set main language icon
        Dim currentlanguage = Threading.Thread.CurrentThread.CurrentUICulture.ToString.ToLowerInvariant
        If currentlanguage.StartsWith("en") Then
            frmwindow.bsiLang.Glyph = frmwindow.bbiLangEn.Glyph
            frmwindow.bsiLang.Hint = frmwindow.bbiLangEn.Caption
        ElseIf currentlanguage.StartsWith("nl") Then
            frmwindow.bsiLang.Glyph = frmwindow.bbiLangDutch.Glyph
            frmwindow.bsiLang.Hint = frmwindow.bbiLangDutch.Caption
        ElseIf currentlanguage.StartsWith("fr") Then
            frmwindow.bsiLang.Glyph = frmwindow.bbiLangFrench.Glyph
            frmwindow.bsiLang.Hint = frmwindow.bbiLangFrench.Caption
        ElseIf currentlanguage.StartsWith("es") Then
            frmwindow.bsiLang.Glyph = frmwindow.bbiLangEs.Glyph
            frmwindow.bsiLang.Hint = frmwindow.bbiLangEs.Caption
        ElseIf currentlanguage.StartsWith("de") Then
            frmwindow.bsiLang.Glyph = frmwindow.bbiLangDe.Glyph
            frmwindow.bsiLang.Hint = frmwindow.bbiLangDe.Caption
        ElseIf currentlanguage.StartsWith("it") Then
            frmwindow.bsiLang.Glyph = frmwindow.bbiLangIt.Glyph
            frmwindow.bsiLang.Hint = frmwindow.bbiLangIt.Caption
        Else
            frmwindow.bsiLang.Glyph = frmwindow.bbiLangEn.Glyph
            frmwindow.bsiLang.Hint = frmwindow.bbiLangEn.Caption
        End If
        'display smaller ribbon if enabled
        If Globals.TKProfile.Appearance.RibbonStatusBar.SmallRibbon Then
            frmwindow.Ribbon.RibbonStyle = RibbonControlStyle.TabletOffice
            frmwindow.Ribbon.ShowPageHeadersMode = ShowPageHeadersMode.ShowOnMultiplePages
            If frmwindow.bbiAbout.Visibility = BarItemVisibility.Always Then
                frmwindow.rpgPower.ItemLinks.Add(frmwindow.bbiAbout)
                frmwindow.ribbonControl.PageHeaderItemLinks.Remove(frmwindow.bbiAbout)
                'hide arrow to collapse ribbon
                frmwindow.ribbonControl.ShowExpandCollapseButton = DefaultBoolean.False
            End If
        End If

        ' Each group check runs after the buttons it holds have been hidden; running it earlier
        ' would keep a group visible even though all of its buttons end up hidden.
        processribbongroup(frmwindow.frpgPreferences)
        'shutdown group
        processribbonbutton(frmwindow, Globals.TKProfile.Appearance.RibbonStatusBar.HideShutdown, frmwindow.bbiShutdown)
        processribbonbutton(frmwindow, Globals.TKProfile.Appearance.RibbonStatusBar.HideRestart, frmwindow.bbiRestart)
        processribbonbutton(frmwindow, Globals.TKProfile.Appearance.RibbonStatusBar.HideLogoff, frmwindow.bbiLogoff)
        ' The lock button is hidden when HideLockScreen is set, or when the lock screen is
        ' disabled and lock is not left unrestricted on the CAD screen.
        Dim lockhider As Boolean = False
        If Globals.TKProfile.Appearance.RibbonStatusBar.HideLockScreen = True Then
            lockhider = True
        Else
            If Globals.TKProfile.ComputerSettings.LockScreen.Enabled = False Then
                If Globals.TKProfile.ComputerSettings.Restrictions.CADScreen.DontRestrictLock = False Then
                    'no idle enabled so check lock restriction
                    'if lock restriction enabled hide button
                    lockhider = True
                End If
            End If
        End If
        processribbonbutton(frmwindow, lockhider, frmwindow.bbiLock)

        ' The screenshot button also needs Variables.SMTPavailable, so validatesmtp must have run
        ' first; otherwise the button stays hidden.
        If Globals.TKProfile.Administration.ScreenCapture.Enabled = True And Variables.SMTPavailable = True Then
            If Globals.TKProfile.Appearance.RibbonStatusBar.HideScreenShot = True Then
                frmwindow.bbiScreenShot.Visibility = BarItemVisibility.Never
            Else
                frmwindow.bbiScreenShot.Visibility = BarItemVisibility.Always
            End If
        Else
            frmwindow.bbiScreenShot.Visibility = BarItemVisibility.Never
            'remove screenshot feature
        End If
        processribbongroup(frmwindow.rpgPower)
        processribbongroup(frmwindow.rpgAdvanced)

        ' Only the Simple clock hides bsiTime; other clock values leave it visible.
        If Globals.TKProfile.Appearance.RibbonStatusBar.Clock = Configuration.Profile.Clock.Simple Then
            frmwindow.bsiTime.Visibility = BarItemVisibility.Never
        End If

        processribbonbutton(frmwindow, Globals.TKProfile.Appearance.RibbonStatusBar.HideConnectionIcon, frmwindow.bbiConnection)
        processribbonbutton(frmwindow, Globals.TKProfile.Appearance.RibbonStatusBar.HideUnlock, frmwindow.bbiUnlock)

        If Globals.TKProfile.Appearance.RibbonStatusBar.MinimiseRibbon = True Then
            frmwindow.Ribbon.Minimized = True
            'end minimising ribbon
        End If

        If Globals.TKProfile.Appearance.RibbonStatusBar.HideBluetooth = True Then
            frmwindow.bbiBluetooth.Visibility = BarItemVisibility.Never
        End If
        'handle hide ribbon
        If Globals.TKProfile.Appearance.RibbonStatusBar.HideRibbon = True Then
            ' Hiding the ribbon minimises it, removes the expand/collapse button and hides the
            ' page headers, so the user cannot open it again.
            frmwindow.Ribbon.Minimized = True
            frmwindow.Ribbon.ShowExpandCollapseButton = DefaultBoolean.False
            frmwindow.Ribbon.ShowPageHeadersMode = ShowPageHeadersMode.Hide
        End If

        ' With the ribbon hidden, the volume item is shown on the status bar unless HideVolume is
        ' set; the date-time block below follows the same rule with HideDateTime.
        If Globals.TKProfile.Appearance.RibbonStatusBar.HideRibbon = True And Globals.TKProfile.Appearance.RibbonStatusBar.HideVolume = False Then
            frmwindow.bsiStatusSound.Visibility = BarItemVisibility.Always
            If Globals.TKProfile.Appearance.RibbonStatusBar.HideRibbon = False And Globals.TKProfile.Appearance.RibbonStatusBar.HideVolume = False Then
                frmwindow.bsiStatusSound.Visibility = BarItemVisibility.Never
            End If
        End If
        If Globals.TKProfile.Appearance.RibbonStatusBar.HideRibbon = True And Globals.TKProfile.Appearance.RibbonStatusBar.HideDateTime = False Then
            frmwindow.bbiStatusDateTime.Visibility = BarItemVisibility.Always
            If Globals.TKProfile.Appearance.RibbonStatusBar.HideRibbon = False And Globals.TKProfile.Appearance.RibbonStatusBar.HideDateTime = False Then
                frmwindow.bbiStatusDateTime.Visibility = BarItemVisibility.Never
            End If
        End If

        'initially hide tabs in ribbon
        frmwindow.bbiBrowserrib.Visibility = BarItemVisibility.Never
        ' All four tab buttons and rpgTabs are reset to hidden here; LastMinuteChecks later shows
        ' the ones that fit the available tabs.
        frmwindow.bbiAppsrib.Visibility = BarItemVisibility.Never

        'handle displaying of tabs in ribbon or classic mode
        frmwindow.bbiAppTab.Visibility = BarItemVisibility.Never
        frmwindow.bbiBrowserTab.Visibility = BarItemVisibility.Never
        frmwindow.rpgTabs.Visible = False

        'determine if tab is available
        Variables.AppsTabAvailable = False
        ' Both flags start False and are set only for enabled features. A disabled tab page also
        ' gets PageEnabled = False, and a disabled browser sets browserisdisposed.
        Variables.BrowserTabAvailable = False
        'check if tab should be hidden or shown
        If Globals.TKProfile.Applications.Enabled = True Then
            Variables.AppsTabAvailable = True
        Else
            frmwindow.tpApps.PageEnabled = False
        End If
        If Globals.TKProfile.SecureBrowser.Enabled = True Then
            Variables.BrowserTabAvailable = True
        Else
            frmwindow.tpBrowser.PageEnabled = False
            Variables.browserisdisposed = True
        End If

        ' Page headers are shown on multiple pages only when both features are enabled and tabs
        ' are shown in the ribbon.
        If Globals.TKProfile.Applications.Enabled = True And Globals.TKProfile.SecureBrowser.Enabled = True Then
            If Globals.TKProfile.Appearance.RibbonStatusBar.ShowTabsInRibbon = True Then
                frmwindow.ribbonControl.ShowPageHeadersMode = ShowPageHeadersMode.ShowOnMultiplePages
            End If
        End If
        Dim showdisp As Integer = 0
        Try
            showdisp = RegistryHandler.GetValue.GetIntValue(True, Globals.BaseSettingsKey, "CustomDisplayCommand", False)
        Catch ex As Exception
            showdisp = 0
        End Try
        ' A custom display command is turned on only when the flag is exactly 1 and the path is
        ' non-empty. Otherwise the two Variables fields are left as they were, not reset.
        If showdisp = 1 Then
            Dim dispcmdpath As String = ""
            Try
                dispcmdpath = RegistryHandler.GetValue.GetStringValue(True, Globals.BaseSettingsKey, "CustomDisplayCommandPath", False)
            Catch ex As Exception
                dispcmdpath = ""
            End Try
            If dispcmdpath.Length > 0 Then
                Variables.vcustomdisplaycommandenabled = True
                Variables.vcustomdisplaycommandpath = dispcmdpath
            End If
        End If
        Misc.Writelog("checking for touch keyboard requirement", 1)
    End Sub
End Module
