Imports System.Drawing
Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports Newtonsoft.Json
Imports PrileRex.Core.Products
Imports [Shared].Comms.IPCCommand
Imports ThinKiosk.Common
Imports ThinKiosk.Common.QuickFind
Imports ThinKiosk.Configuration.Profile
Imports ThinKiosk.UI

Namespace Shell

    ' The Apps tab's tiles and favourite buttons, built by the window's own load
    ' from a profile. Its programs are scripts in a folder of the test that write down how they
    ' were started; the folder is %APPSDIR% to the profile.
    <Collection("ShellWindow")>
    Public Class AppsTests
        Implements IDisposable

        Private ReadOnly _sent As New List(Of IPCData)
        Private ReadOnly _site As New LocalSite() ' the sites' pages
        Private ReadOnly _dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "apps" & Guid.NewGuid().ToString("N"))).FullName

        Public Sub New()
            Environment.SetEnvironmentVariable("APPSDIR", _dir)
            Environment.SetEnvironmentVariable("KIOSKUSER", "ann")
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _site.Dispose()
            Globals.IsEnterpriseLicensed = False
            SyncLock DesktopHandler.relaunchAppList
                DesktopHandler.relaunchAppList.Clear()
            End SyncLock
        End Sub

        ' A program of the profile: a script that logs its name and arguments.
        Private Function Program(name As String, Optional body As String = "") As String
            Dim file = Path.Combine(_dir, name)
            IO.File.WriteAllText(file, "#!/bin/sh" & vbLf & "echo ""$(basename $0) $*"" >> " & Path.Combine(_dir, "log") & vbLf & body)
            Process.Start("chmod", "+x " & file).WaitForExit(60000)
            Return "%APPSDIR%/" & name
        End Function

        Private Function Logged() As String()
            Dim log = Path.Combine(_dir, "log")
            Return If(File.Exists(log), File.ReadAllLines(log), {})
        End Function

        ' Waits (pumping the window's messages) until the log holds n lines.
        Private Function WaitForLines(n As Integer) As String()
            Dim deadline = Date.Now.AddSeconds(60)
            Do While Logged().Length < n AndAlso Date.Now < deadline
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop
            Return Logged()
        End Function

        Private Function AppsProfile(ParamArray apps() As LocalApplication) As TKProfile
            Dim p = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk)
            p.Applications.Enabled = True
            p.Applications.LoginOptions.DontAutoLoginAtStartup = True
            Dim icon = Path.Combine(_dir, "client.ico")
            Using s = File.Create(icon)
                SystemIcons.Application.Save(s)
            End Using
            With p.ClientPaths
                .CitrixIcons = icon : .MicrosoftIcons = icon : .VMWareIcons = icon
                .CitrixApplication = "" : .MicrosoftApplication = "" : .VMWareApplication = "%APPSDIR%"
            End With
            For Each a In apps
                a.Id = Guid.NewGuid()
                p.Applications.LocalApplications.Add(a)
            Next
            Return p
        End Function

        ' The window as the start shows it: Form_Load builds the tiles from the profile.
        Private Function NewWindow(profile As TKProfile) As frmWindow
            Misc.SetupLogging()
            Globals.TKProfile = profile
            Globals.IsEnterpriseLicensed = False
            ThinKiosk.UI.Variables.IHaveNoProfile = False
            ThinKiosk.UI.Variables._osv = New PrileRex.Core.Utils.OSDetection()
            ThinKiosk.UI.Variables.ConnectionFileLocation = Path.Combine(_dir, "ConnectionFiles")
            ProcessComms.ServiceComms = New ProcessComms(Function(data, timeout)
                                                             SyncLock _sent
                                                                 _sent.Add(JsonConvert.DeserializeObject(Of IPCData)(System.Text.Encoding.Unicode.GetString(data)))
                                                             End SyncLock
                                                             Return Nothing
                                                         End Function)
            ThinKioskStartup._frmWindow = New frmWindow()
            ThinKioskStartup._frmWindow.Show()
            ThinKioskStartup._frmWindow.tmrTicker.Stop() ' the ticker's tests start it themselves
            Return ThinKioskStartup._frmWindow
        End Function

        Private Shared Function Tile(group As TileGroup, name As String) As TileItem
            Return group.Items.Cast(Of TileItem).Single(Function(t) t.Text = name)
        End Function

        ' The credentials dialog gets a user and password; its title is kept.
        Private Shared Function Credentials(titles As List(Of String)) As Action(Of Form)
            Return Sub(form)
                       Dim login = TryCast(form, frmConnectorLogin)
                       If login IsNot Nothing AndAlso login.DialogResult = DialogResult.None Then
                           titles.Add(login.Text)
                           login.txtuser.Text = "CORP\ann"
                           login.txtpassword.Text = "Kiosk-1"
                           login.sbOk.PerformClick()
                       ElseIf form.GetType().Name.Contains("MessageBox") Then
                           form.Close()
                       End If
                   End Sub
        End Function

        ' A program tile starts its program with the variables in its path and command line
        ' expanded, and an auto-relaunch program is tracked with its tile.
        <Fact>
        Public Sub ProgramTileStartsTheProgramWithExpandedVariablesAndTracksIt()
            Using f = NewWindow(AppsProfile(New LocalApplication With {.Type = LocalApplicationType.Local, .Name = "Notes", .ApplicationPath = Program("notes.sh"), .CommandLine = "--user %KIOSKUSER%", .AutoRelaunch = True}))
                Dim notes = Tile(f.tgApps, "Notes")
                notes.PerformItemClick()

                Assert.Equal({"notes.sh --user ann"}, WaitForLines(1))
                Assert.Contains(DesktopHandler.relaunchAppList, Function(a) a.tile Is notes AndAlso a.process IsNot Nothing)
                Assert.Contains(_sent, Function(d) d.Command = Log AndAlso d.i1 = 28 AndAlso d.s1 = "Notes")
            End Using
        End Sub

        ' A program that is gone when its tile is clicked shows the general error, not the
        ' blocked-program message that only a start refused with access denied gets.
        <Fact>
        Public Sub ProgramTileThatCannotStartShowsTheRealError()
            Using f = NewWindow(AppsProfile(New LocalApplication With {.Type = LocalApplicationType.Local, .Name = "Gone", .ApplicationPath = Program("gone.sh")}))
                File.Delete(Path.Combine(_dir, "gone.sh")) ' removed after the tile was built
                Dim boxes As New List(Of String)
                HomeTests.Drive(f, AddressOf Tile(f.tgApps, "Gone").PerformItemClick, Sub(form)
                                                                                        boxes.Add(form.Text)
                                                                                        form.Close()
                                                                                    End Sub)
                Assert.Equal({ThinKiosk.Resources.Language.Strings.GeneralErrorTitle}, boxes)
            End Using
        End Sub

        ' A Horizon file tile without its own sign-in asks for credentials; the connection
        ' file gets them and the Horizon client (found on the profile's client path) opens it.
        <Fact>
        Public Sub ConnectionFileTileAsksForCredentialsWritesTheFileAndOpensIt()
            Program("horizon-client.exe", "cat ""$(echo ""$2"" | tr '\\' /)"" >> " & Path.Combine(_dir, "log"))
            Using f = NewWindow(AppsProfile(New LocalApplication With {.Type = LocalApplicationType.HorizonFile, .Name = "Desk", .ConnectionFile = New List(Of String) From {"-serverURL vdi.corp.test", "-password old"}}))
                Dim titles As New List(Of String)
                HomeTests.Drive(f, AddressOf Tile(f.tgApps, "Desk").PerformItemClick, Credentials(titles))

                Assert.Equal({"Launching: Desk"}, titles)
                Dim lines = WaitForLines(5)
                Assert.Equal("horizon-client.exe -file " & Path.Combine(_dir, "ConnectionFiles", "Desk.ini"), lines(0).Replace("\", "/"))
                Assert.Equal({"-serverURL vdi.corp.test", "-userName ann", "-password Kiosk-1", "-domainName CORP"}, lines.Skip(1))
                Assert.Contains(_sent, Function(d) d.Command = Log AndAlso d.i1 = 28 AndAlso d.s2 = "HORIZON File")
            End Using
        End Sub

        ' An RDP file that holds its user, password and domain goes straight to the client (where
        ' the profile keeps credentials); first the certificate prompt is turned off for the file's
        ' host, named without the port that follows it.
        <Fact>
        Public Sub RdpFileWithCredentialsTurnsOffTheCertPromptForItsHost()
            Const devices = "Software\Microsoft\Terminal Server Client\LocalDevices"
            Dim p = AppsProfile(New LocalApplication With {.Type = LocalApplicationType.RDPFile, .Name = "Desk", .ConnectionFile = New List(Of String) From {"full address:s:rdp.corp.test:3389", "username:s:ann", "domain:s:CORP", "password 51:b:0102"}})
            p.Applications.LoginOptions.DontScrubCredentials = True
            Try
                Using f = NewWindow(p)
                    Tile(f.tgApps, "Desk").PerformItemClick()

                    Using key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(devices)
                        Assert.Equal(99999999, CInt(key.GetValue("rdp.corp.test", 0)))
                        Assert.Null(key.GetValue("3389"))
                    End Using
                    Assert.Contains(_sent, Function(d) d.Command = Log AndAlso d.i1 = 28 AndAlso d.s2 = "RDP File")
                End Using
            Finally
                Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(devices, False)
            End Try
        End Sub

        ' Two tools of one program, each with its own icon file, show each its own icon.
        <Fact>
        Public Sub ToolsOfOneProgramShowTheirOwnIcons()
            Dim iconFile = Function(name As String, colour As Color)
                               Dim saved = Path.Combine(_dir, name)
                               Using b As New Bitmap(32, 32), s = File.Create(saved)
                                   Using g = Graphics.FromImage(b)
                                       g.Clear(colour)
                                   End Using
                                   Icon.FromHandle(b.GetHicon()).Save(s)
                               End Using
                               Return saved
                           End Function
            Dim tool = Program("tool.sh")
            Using f = NewWindow(AppsProfile(New LocalApplication With {.Type = LocalApplicationType.Local, .Name = "Red", .ApplicationPath = tool, .CustomIcon = iconFile("red.ico", Color.Red)},
                                            New LocalApplication With {.Type = LocalApplicationType.Local, .Name = "Blue", .ApplicationPath = tool, .CustomIcon = iconFile("blue.ico", Color.Blue)}))
                Assert.Equal(Color.Red.ToArgb(), CType(Tile(f.tgApps, "Red").Image, Bitmap).GetPixel(16, 16).ToArgb())
                Assert.Equal(Color.Blue.ToArgb(), CType(Tile(f.tgApps, "Blue").Image, Bitmap).GetPixel(16, 16).ToArgb())
            End Using
        End Sub

        ' A drive tile maps its share (mpr.dll's WNetAddConnection2, a Windows host: the
        ' mapping fails here); refused with the user's own credentials, it asks for others and tries
        ' again, then reports the share it was clicked for.
        <Fact>
        Public Sub DriveTileMapsTheShareAskingForCredentialsWhenRefused()
            Using f = NewWindow(AppsProfile(New LocalApplication With {.Type = LocalApplicationType.NetworkDrive, .Name = "Share", .UNCPath = "\\files.corp.test\share\", .DriveLetter = "S:"}))
                Dim titles As New List(Of String)
                HomeTests.Drive(f, AddressOf Tile(f.tgApps, "Share").PerformItemClick, Credentials(titles))

                Assert.Equal({"Mapping: Share"}, titles)
                Assert.Contains(_sent, Function(d) d.Command = Log AndAlso d.i1 = 28 AndAlso d.s2 = "\\files.corp.test\share\")
            End Using
        End Sub

        ' A site tile opens its site in the browser tab (behind the licence check). A
        ' default-browser site is handed to the system's association for addresses (a Windows host:
        ' under Mono the start finds no program); popups: BrowserTests.
        <Fact>
        Public Sub SiteTileOpensTheSiteInTheBrowserTab()
            Dim p = AppsProfile()
            p.SecureBrowser.Enabled = True
            p.Appearance.RibbonStatusBar.ShowOppositeTab = True
            p.SecureBrowser.Sites.Add(New SecureBrowserSite With {.Guid = Guid.NewGuid(), .Name = "Intranet", .Uri = _site.Url("/start"), .Shortcut = True, .OpenInSecureBrowser = True})
            Using f = NewWindow(p)
                Globals.IsEnterpriseLicensed = True ' a test begins behind the licence check
                Tile(f.tgWebsite, "Intranet").PerformItemClick()

                Assert.Same(f.tpBrowser, f.tcMain.SelectedTabPage)
                Assert.Equal(_site.Url("/start"), f.webBrowserControl.Url)
            End Using
        End Sub

        ' A program on the ribbon starts from its button; a drive in the admin menu is
        ' mapped from its button (up to mpr.dll, as its tile).
        <Fact>
        Public Sub RibbonFavouritesStartTheirProgramAndMapTheirDrive()
            Using f = NewWindow(AppsProfile(New LocalApplication With {.Type = LocalApplicationType.Local, .Name = "Notes", .ApplicationPath = Program("notes.sh"), .ShowOnRibbon = True},
                                            New LocalApplication With {.Type = LocalApplicationType.NetworkDrive, .Name = "Share", .UNCPath = "\\files.corp.test\share", .DriveLetter = "S:", .AdminMenu = True}))
                Assert.Empty(f.tgApps.Items)
                Dim notes = f.bsiCustomClient.ItemLinks.Cast(Of BarItemLink).Select(Function(l) l.Item).Single(Function(i) i.Caption = "Notes")
                notes.PerformClick()
                Assert.Equal({"notes.sh"}, WaitForLines(1).Select(Function(l) l.Trim()))

                Dim share = f.bsiCustomAdmin.ItemLinks.Cast(Of BarItemLink).Select(Function(l) l.Item).Single(Function(i) i.Caption = "Share")
                Dim titles As New List(Of String)
                HomeTests.Drive(f, AddressOf share.PerformClick, Credentials(titles))
                Assert.Equal({"Mapping: Share"}, titles)
            End Using
        End Sub

        ' The first tick of the window's timer starts the auto-launch program; when it
        ' ends, a later tick starts it again.
        <Fact>
        Public Sub FirstTickAutoLaunchesAndAnEndedProgramIsRelaunched()
            Using f = NewWindow(AppsProfile(New LocalApplication With {.Type = LocalApplicationType.Local, .Name = "Kiosk app", .ApplicationPath = Program("app.sh"), .AutoLaunch = True, .AutoRelaunch = True}))
                ThinKiosk.UI.Variables.TimerFirstTick = True ' as at the program's start
                ThinKiosk.UI.Variables.relaunch = False
                f.tmrTicker.Start()
                Dim lines = WaitForLines(2)
                f.tmrTicker.Stop()

                Assert.Equal({"app.sh", "app.sh"}, lines.Take(2).Select(Function(l) l.Trim()))
            End Using
        End Sub

        ' Ctrl+F opens quick find; a search lists the tile and the site that match, and
        ' activating the tile starts its program.
        <Fact>
        Public Sub QuickFindFindsTilesAndSitesAndOpensATile()
            Dim p = AppsProfile(New LocalApplication With {.Type = LocalApplicationType.Local, .Name = "Reader", .ApplicationPath = Program("reader.sh")})
            p.Applications.ShowQuickFind = True
            p.SecureBrowser.Enabled = True
            p.SecureBrowser.Sites.Add(New SecureBrowserSite With {.Guid = Guid.NewGuid(), .Name = "Reading list", .Uri = _site.Url("/list")})
            Using f = NewWindow(p)
                Dim find = f.quickFindControl
                Assert.Equal(QuickFindViewStates.Button, find.ViewState)
                GetType(Form).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {New KeyEventArgs(Keys.Control Or Keys.F)})
                Assert.Equal(QuickFindViewStates.QuickFind, find.ViewState)

                Dim field = Function(name As String) GetType(QuickFindControl).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(find)
                CType(field("textEditFilter"), TextEdit).EditValue = "Read"
                Dim results = CType(field("tlResults"), DevExpress.XtraTreeList.TreeList)
                Dim deadline = Date.Now.AddSeconds(60)
                Do While results.Nodes.Count < 2 AndAlso Date.Now < deadline
                    Application.DoEvents()
                    Threading.Thread.Sleep(50)
                Loop

                Assert.Equal({"Reader", "Reading list"}, results.Nodes.Cast(Of DevExpress.XtraTreeList.Nodes.TreeListNode).Select(Function(n) CStr(n(1))))
                Assert.Same(Tile(f.tgApps, "Reader"), f.tilecApps.SelectedItem)
                GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(results, {EventArgs.Empty})
                Assert.Equal({"reader.sh"}, WaitForLines(1).Select(Function(l) l.Trim()))
            End Using
        End Sub

        ' Resizing the window sets the tile rows for the width and keeps quick find at the
        ' tile control's top right.
        <Fact>
        Public Sub ResizeSetsTileRowsAndPlacesQuickFind()
            Dim apps = Enumerable.Range(1, 4).Select(Function(i) New LocalApplication With {.Type = LocalApplicationType.Local, .Name = "App " & i, .ApplicationPath = Program("app" & i & ".sh")}).ToArray()
            Dim p = AppsProfile(apps)
            p.Applications.ShowQuickFind = True
            p.Appearance.ShowMaximised = False
            Using f = NewWindow(p)
                Dim tiles = 4 * (f.tilecApps.ItemSize + f.tilecApps.ItemPadding.Left) + f.tilecApps.IndentBetweenGroups
                f.WindowState = FormWindowState.Normal
                f.Width = tiles \ 3
                Application.DoEvents()
                Assert.Equal(CInt(tiles / f.Width + 1), f.tilecApps.RowCount)
                Dim find = f.quickFindControl
                Assert.True(find.Visible)
                Assert.Equal(New Point(f.tilecApps.Right - find.Width - 12, f.tilecApps.Top + 12), find.Location)

                f.Width = tiles * 3 \ 2
                Application.DoEvents()
                Assert.Equal(2, f.tilecApps.RowCount)
            End Using
        End Sub

    End Class

End Namespace
