Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports DevExpress.XtraBars
Imports Newtonsoft.Json
Imports PrileRex.Core.Products
Imports ThinKiosk.Common
Imports ThinKiosk.Configuration.Profile
Imports ThinKiosk.UI
Imports ThinKiosk.Web
Imports ThinKiosk.Web.Controls

Namespace Shell

    ' The browser tab of the main window on a profile with three sites and two URL filter rules, with the
    ' machine service replaced by a recorder of what the window sends. The intranet (home) and the
    ' portal are sites on 127.0.0.1; the games site, on another host name, is blocked.
    <Collection("ShellWindow")>
    Public Class BrowserTests
        Implements IDisposable

        Private ReadOnly _site As New LocalSite()
        Private ReadOnly _portal As New LocalSite()
        Private ReadOnly _sent As New List(Of IPCData)

        Private ReadOnly Property Home As String
            Get
                Return _site.Url("/start")
            End Get
        End Property

        Private ReadOnly Property Games As String
            Get
                Return $"http://localhost:{_site.Port}/play"
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            _site.Dispose()
            _portal.Dispose()
        End Sub

        Private Function BrowserProfile() As TKProfile
            Dim p = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk)
            p.Applications.Enabled = True
            p.Appearance.RibbonStatusBar.ShowOppositeTab = True
            With p.SecureBrowser
                .Enabled = True
                .HandleBrowserCalls = True
                .DisableAddressBarEditing = True
                .Sites.Add(New SecureBrowserSite With {.Name = "Intranet", .Uri = Home, .Shortcut = True, .ShowOnRibbon = True, .OpenInSecureBrowser = True})
                .Sites.Add(New SecureBrowserSite With {.Name = "Games", .Uri = Games, .Shortcut = True, .ShowOnRibbon = True, .OpenasPopup = True})
                .Sites.Add(New SecureBrowserSite With {.Name = "Portal", .Uri = _portal.Url("/portal"), .Shortcut = True, .OpenInSecureBrowser = True})
                .UrlFilters.Enabled = True
                .UrlFilters.DefaultAction = UrlFilterAction.Block
                .UrlFilters.BlockedUrlTitle = "Not on this kiosk"
                .UrlFilters.BlockedUrlMessage = "Ask the front desk about %URL%."
                .UrlFilters.Rules.Add(New UrlFilterRule With {.Name = "No admin pages", .Enabled = True, .Action = UrlFilterAction.Block, .FilterType = UrlFilterType.UrlPrefix, .Filter = _site.Url("/admin")})
                .UrlFilters.Rules.Add(New UrlFilterRule With {.Name = "Our sites", .Enabled = True, .Action = UrlFilterAction.Allow, .FilterType = UrlFilterType.Domain, .Filter = "127.0.0.1"})
            End With
            Return p
        End Function

        ' The window as the start shows it: Form_Load builds it from the profile.
        Private Function NewWindow(Optional profile As TKProfile = Nothing) As frmWindow
            Misc.SetupLogging()
            Globals.TKProfile = If(profile, BrowserProfile())
            Globals.IsEnterpriseLicensed = False
            ThinKiosk.UI.Variables._osv = New PrileRex.Core.Utils.OSDetection()
            ThinKiosk.UI.Variables.browserisdisposed = False
            ProcessComms.ServiceComms = New ProcessComms(Function(data, timeout)
                                                             _sent.Add(JsonConvert.DeserializeObject(Of IPCData)(Text.Encoding.Unicode.GetString(data)))
                                                             Return Nothing
                                                         End Function)
            ThinKioskStartup._frmWindow = New frmWindow()
            ThinKioskStartup._frmWindow.Show()
            ThinKioskStartup._frmWindow.tmrTicker.Stop() ' its battery read is a Windows host call
            Return ThinKioskStartup._frmWindow
        End Function

        ' Pumps the window's messages until the condition holds, up to 60 s.
        Friend Shared Sub WaitUntil(condition As Func(Of Boolean))
            Dim deadline = Date.Now.AddSeconds(60)
            Do Until condition() OrElse Date.Now > deadline
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
        End Sub

        ' The logoff API, behind the licence check: a test may set the flags the check sets.
        Private Shared Sub LogoffApi(f As frmWindow)
            Globals.IsEnterpriseLicensed = True
            Try
                f.ProcessCommandLine({"-logoff"}, False)
            Finally
                Globals.IsEnterpriseLicensed = False
            End Try
        End Sub

        ' Runs an action while a timer closes every message box, up to 15 s; returns the texts they showed.
        Private Shared Function MessagesDuring(run As Action) As List(Of String)
            Dim texts As New List(Of String)
            Using t As New Timer With {.Interval = 200}
                AddHandler t.Tick, Sub()
                                       For Each form As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name.Contains("MessageBox")).ToList()
                                           texts.Add(form.Text & ": " & CStr(form.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(form)))
                                           form.Close()
                                       Next
                                   End Sub
                t.Start()
                run()
                t.Stop()
            End Using
            Return texts
        End Function

        Private Shared Function Address(browser As WebLayoutPage) As TextBox
            Return browser.Controls.OfType(Of TextBox)().Single(Function(t) Not t.Multiline)
        End Function

        ' The page's text, as the stand-in renderer shows it.
        Private Shared Function Document(browser As WebLayoutPage) As String
            Return browser.Controls.OfType(Of TextBox)().Single(Function(t) t.Multiline).Text
        End Function

        ' Home on start; a site button opens its popup, whose blocked address shows the profile's
        ' page; the choice is logged; the main browser keeps the filter's rule order.
        <Fact>
        Public Sub BrowserGoesHomeOpensSitesAndShowsTheProfilesBlockedPage()
            Using f = NewWindow()
                Assert.Equal(Home, f.webBrowserControl.Url)

                Dim button = f.bsiCustomWebsite.ItemLinks.Cast(Of BarItemLink).Select(Function(l) l.Item).Single(Function(i) i.Caption = "Games")
                button.PerformClick()
                Dim popup = Application.OpenForms.OfType(Of frmPopUp).Single()
                Dim page = popup.Controls.OfType(Of WebLayoutPage).Single()
                Assert.Equal(Games, page.Url)
                Assert.Equal("Not on this kiosk", popup.Text)
                Assert.Equal("Not on this kiosk" & vbCrLf & "Ask the front desk about " & Games & ".", Document(page))
                popup.Close()
                Assert.Contains(_sent, Function(d) d.Command = [Shared].Comms.IPCCommand.Log AndAlso d.i1 = 18 AndAlso d.s1 = "Games" AndAlso d.s2 = Games)
                Assert.Contains(_sent, Function(d) d.Command = [Shared].Comms.IPCCommand.webevent AndAlso d.i1 = 37 AndAlso d.s1 = Games)

                f.webBrowserControl.Navigate(_site.Url("/admin/users")) ' the first rule blocks before the second allows
                Assert.Contains("Ask the front desk about " & _site.Url("/admin/users") & ".", Document(f.webBrowserControl))
                f.webBrowserControl.Navigate(_site.Url("/mail/"))
                Assert.Equal(_site.Url("/mail/"), f.webBrowserControl.Url)
                Assert.Equal("", Document(f.webBrowserControl))
            End Using
        End Sub

        ' A later launch's URL opens in the browser tab, only behind the licence check.
        <Fact>
        Public Sub ALaterLaunchsUrlOpensInTheBrowserTab()
            Using f = NewWindow()
                f.ProcessCommandLine({_site.Url("/news")}, False)
                Assert.Equal(Home, f.webBrowserControl.Url) ' unlicensed: not handled
                Assert.Same(f.tpApps, f.tcMain.SelectedTabPage)
                Globals.IsEnterpriseLicensed = True ' a test may set the flags behind the licence check
                Try
                    f.ProcessCommandLine({_site.Url("/news")}, False)
                    Assert.Same(f.tpBrowser, f.tcMain.SelectedTabPage)
                    Assert.Equal(_site.Url("/news"), f.webBrowserControl.Url)
                Finally
                    Globals.IsEnterpriseLicensed = False
                End Try
            End Using
        End Sub

        ' The logoff API logs the web interface off: the browser goes back to the logon page of
        ' the site it is on; with AlwaysRedirectHomePage to the home page; with
        ' DontRedirectLogoffToLogonPage it stays on the page.
        <Fact>
        Public Sub LogoffGoesBackToTheSitesLogonPageOrHomeOrStays()
            Using f = NewWindow()
                f.webBrowserControl.Navigate(_portal.Url("/apps"))
                LogoffApi(f)
                Assert.Equal(_portal.Url("/portal"), f.webBrowserControl.Url)

                Globals.TKProfile.SecureBrowser.AlwaysRedirectHomePage = True
                f.LockBrowser()
                f.webBrowserControl.Navigate(_portal.Url("/apps"))
                LogoffApi(f)
                Assert.Equal(Home, f.webBrowserControl.Url)

                Globals.TKProfile.SecureBrowser.DontRedirectLogoffToLogonPage = True
                f.LockBrowser()
                f.webBrowserControl.Navigate(_portal.Url("/apps"))
                LogoffApi(f)
                Assert.Equal(_portal.Url("/apps"), f.webBrowserControl.Url)
            End Using
        End Sub

        ' ClearSessionAfterLogoff: the logon page is asked for without the web session's cookies.
        <Fact>
        Public Sub LogoffClearsTheWebSessionWhenSet()
            _portal.Add("/signin", location:="/apps", setCookie:="sid=kiosk1; path=/")
            Using f = NewWindow()
                f.webBrowserControl.Navigate(_portal.Url("/signin"))
                Assert.NotNull(_portal.WaitForRequest("/apps"))
                LogoffApi(f)
                Assert.Equal("sid=kiosk1", _portal.WaitForRequest("/portal"))

                Globals.TKProfile.SecureBrowser.ClearSessionAfterLogoff = True
                f.LockBrowser()
                LogoffApi(f)
                Assert.Equal("", _portal.WaitForRequest("/portal"))
            End Using
        End Sub

        ' ManualLogoffRedirect: the user's own logoff in the page (its answer drops the session's cookies)
        ' goes to the site's logon page instead of the web interface's logged-off page.
        <Fact>
        Public Sub AManualLogoffInThePageGoesToTheLogonPageWhenSet()
            _portal.Add("/signin", location:="/apps", setCookie:="sid=kiosk1; path=/")
            _portal.Add("/signout", location:="/loggedoff", setCookie:="sid=; expires=Thu, 01 Jan 1970 00:00:00 GMT; path=/")
            Using f = NewWindow()
                f.webBrowserControl.Navigate(_portal.Url("/signin"))
                Assert.NotNull(_portal.WaitForRequest("/apps"))
                f.webBrowserControl.Navigate(_portal.Url("/signout"))
                Assert.NotNull(_portal.WaitForRequest("/loggedoff"))
                Assert.Equal(_portal.Url("/loggedoff"), f.webBrowserControl.Url)

                Globals.TKProfile.SecureBrowser.ManualLogoffRedirect = True
                f.LockBrowser()
                f.webBrowserControl.Navigate(_portal.Url("/signin"))
                Assert.NotNull(_portal.WaitForRequest("/apps"))
                f.webBrowserControl.Navigate(_portal.Url("/signout"))
                Assert.NotNull(_portal.WaitForRequest("/portal"))
                Assert.Equal(_portal.Url("/portal"), f.webBrowserControl.Url)
                Assert.Equal(1, _portal.Times("/loggedoff"))
            End Using
        End Sub

        ' DontBlockPopups: a window the page opens itself is blocked; with the setting it opens as a popup.
        <Fact>
        Public Sub AWindowThePageOpensIsBlockedUnlessPopupsAreAllowed()
            ' The page then submits its form, so a request of /read tells that the page was read to its end.
            _site.Add("/offers", "<script>window.open('/offer/1')</script><form action=""/read""></form><script>document.forms[0].submit()</script>")
            Using f = NewWindow()
                f.webBrowserControl.Navigate(_site.Url("/offers"))
                Assert.NotNull(_site.WaitForRequest("/read"))
                Assert.Empty(Application.OpenForms.OfType(Of frmPopUp))

                Globals.TKProfile.SecureBrowser.DontBlockPopups = True
                f.LockBrowser()
                f.webBrowserControl.Navigate(_site.Url("/offers"))
                Assert.NotNull(_site.WaitForRequest("/offer/1"))
                Dim popup = Application.OpenForms.OfType(Of frmPopUp).Single()
                Assert.Equal(_site.Url("/offer/1"), popup.Controls.OfType(Of WebLayoutPage).Single().Url)
                popup.Close()
            End Using
        End Sub

        ' Each address a navigation reaches goes through the filter: an allowed page that redirects to a
        ' blocked one shows the blocked page, and a redirect to a download is refused while downloads are
        ' blocked; neither target is requested.
        <Fact>
        Public Sub RedirectsGoThroughTheFilterAndTheDownloadCheck()
            _site.Add("/moved", location:="/admin/settings")
            _site.Add("/latest", location:="/files/tool.zip")
            Using f = NewWindow()
                f.webBrowserControl.Navigate(_site.Url("/moved"))
                WaitUntil(Function() Document(f.webBrowserControl) <> "")
                Assert.Equal(_site.Url("/admin/settings"), f.webBrowserControl.Url)
                Assert.Equal("Not on this kiosk" & vbCrLf & "Ask the front desk about " & _site.Url("/admin/settings") & ".", Document(f.webBrowserControl))

                Globals.TKProfile.SecureBrowser.BlockFileDownloads = True
                f.LockBrowser()
                Dim zip = _site.Url("/files/tool.zip")
                Dim shown = MessagesDuring(Sub()
                                               f.webBrowserControl.Navigate(_site.Url("/latest"))
                                               WaitUntil(Function() _sent.Any(Function(d) d.Command = [Shared].Comms.IPCCommand.webevent AndAlso d.s1 = zip))
                                           End Sub)
                Assert.Equal({"Not on this kiosk: Ask the front desk about " & zip & "."}, shown)
                Assert.Equal(1, _site.Times("/latest"))
                Assert.Equal(0, _site.Times("/admin/settings") + _site.Times("/files/tool.zip"))
            End Using
        End Sub

        ' Unlocking relaxes the browser tab's settings, locking restores the profile's.
        <Fact>
        Public Sub UnlockRelaxesAndLockRestoresTheBrowserSettings()
            Using f = NewWindow()
                Assert.True(Address(f.webBrowserControl).ReadOnly)
                f.UnlockBrowser()
                Assert.False(Address(f.webBrowserControl).ReadOnly)
                Assert.True(f.webBrowserControl.Configuration.EnableContextMenu)
                f.LockBrowser()
                Assert.True(Address(f.webBrowserControl).ReadOnly)
                Assert.False(f.webBrowserControl.Configuration.EnableContextMenu)
            End Using
        End Sub

        ' The status bar buttons switch the tabs, each showing the other's button.
        <Fact>
        Public Sub TabButtonsSwitchBetweenAppsAndBrowser()
            Using f = NewWindow()
                Assert.Same(f.tpApps, f.tcMain.SelectedTabPage)
                Assert.Equal(BarItemVisibility.Never, f.bbiAppTab.Visibility)
                f.bbiBrowserTab.PerformClick()
                Assert.Same(f.tpBrowser, f.tcMain.SelectedTabPage)
                Assert.Equal(BarItemVisibility.Always, f.bbiAppTab.Visibility)
                Assert.Equal(BarItemVisibility.Never, f.bbiBrowserTab.Visibility)
                f.bbiAppTab.PerformClick()
                Assert.Same(f.tpApps, f.tcMain.SelectedTabPage)
                Assert.Equal(BarItemVisibility.Always, f.bbiBrowserTab.Visibility)
            End Using
        End Sub

        ' The filter's rules decide in order (a regular expression, a prefix, a domain with the hosts under
        ' it, a disabled rule), passive mode blocks nothing, filtering off checks nothing; with rule logging
        ' on, each decision is written to the log with the rule that made it.
        <Fact>
        Public Sub FilterRulesDecideInOrderPassiveModeBlocksNothingAndDecisionsAreLogged()
            Dim p = BrowserProfile()
            p.SecureBrowser.UrlFilters.EnableRuleLogging = True
            p.SecureBrowser.UrlFilters.Rules.Insert(0, New UrlFilterRule With {.Name = "Reports", .Enabled = True, .Action = UrlFilterAction.Allow, .FilterType = UrlFilterType.RegularExpression, .Filter = "^http://127\.0\.0\.1:\d+/admin/reports?/"})
            p.SecureBrowser.UrlFilters.Rules.Add(New UrlFilterRule With {.Name = "Off", .Enabled = False, .Action = UrlFilterAction.Allow, .FilterType = UrlFilterType.Domain, .Filter = "localhost"})
            p.SecureBrowser.UrlFilters.Rules.Add(New UrlFilterRule With {.Name = "Local names", .Enabled = True, .Action = UrlFilterAction.Block, .FilterType = UrlFilterType.Domain, .Filter = "*.localhost"})
            Dim blocked = Function(url As String)
                              Dim browser As New WebLayoutPage(BrowserConfiguration.FromProfile(p, False))
                              Dim raised = False
                              AddHandler browser.UrlBlocked, Sub(s, e) raised = e.Url = url AndAlso e.Source = UrlBlockedSourceEvent.WebPage
                              browser.Navigate(url)
                              Return raised
                          End Function
            Dim subdomain = $"http://kiosk.LOCALHOST:{_site.Port}/"
            Dim other = $"http://notlocalhost:{_site.Port}/"
            Assert.False(blocked(_site.Url("/admin/REPORT/1")))
            Assert.True(blocked(_site.Url("/admin/")))
            Assert.True(blocked(subdomain))
            Assert.True(blocked(other))
            p.SecureBrowser.UrlFilters.PassiveMode = True
            Assert.False(blocked(_site.Url("/admin/")))
            p.SecureBrowser.UrlFilters.PassiveMode = False
            p.SecureBrowser.UrlFilters.EnableRuleLogging = False
            Assert.True(blocked(_site.Url("/admin/unlogged")))
            p.SecureBrowser.UrlFilters.Enabled = False
            Assert.False(blocked(_site.Url("/admin/")))

            Dim log As String
            Using reader As New StreamReader(New FileStream(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "PrileRex", "ThinKiosk", "ThinKiosk.UrlFiltering.log"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                log = reader.ReadToEnd()
            End Using
            Dim lines = log.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.TrimEnd()).Where(Function(l) l.Contains($":{_site.Port}/")).Select(Function(l) l.Substring(l.LastIndexOf(" ,") + 2)).ToList()
            Assert.Equal({"Allow " & _site.Url("/admin/REPORT/1") & " by rule Reports",
                          "Block " & _site.Url("/admin/") & " by rule No admin pages",
                          "Block " & subdomain & " by rule Local names",
                          "Block " & other & " by the default action",
                          "Block " & _site.Url("/admin/") & " by rule No admin pages (passive mode)"}, lines)
        End Sub

        ' A rule that is no regular expression stops the filter's loading: the start says so.
        <Fact>
        Public Sub AnInvalidRuleIsReportedAtStart()
            Dim p = BrowserProfile()
            p.SecureBrowser.UrlFilters.Rules.Add(New UrlFilterRule With {.Name = "Bad", .Enabled = True, .Action = UrlFilterAction.Block, .FilterType = UrlFilterType.RegularExpression, .Filter = "(unclosed"})
            Dim messages = MessagesDuring(Sub() NewWindow(p).Dispose())
            Assert.Contains(messages, Function(m) m.EndsWith(ThinKiosk.Configuration.Macros.ExpandMacros(ThinKiosk.Resources.Language.Strings.UrlFilteringLoadError)))
        End Sub

        ' A download is checked too: blocked by the profile it shows the download message, else the
        ' downloads window lists it.
        <Fact>
        Public Sub DownloadsAreBlockedByTheProfileOrListed()
            Using f = NewWindow()
                ' The shell makes one window a process: the closed windows of earlier tests stop listening.
                Dim field = GetType(DownloadManager).GetField("DownloadStarted", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
                field.SetValue(Nothing, [Delegate].Combine(CType(field.GetValue(Nothing), [Delegate]).GetInvocationList().Where(Function(h) Not CType(h.Target, Control).IsDisposed).ToArray()))
                f.webBrowserControl.Navigate(_site.Url("/files/Setup%20Tool.msi"))
                Dim window = Application.OpenForms.Cast(Of Form).Single(Function(x) x.Text = "Downloads")
                Assert.Contains("Setup Tool.msi  " & _site.Url("/files/Setup%20Tool.msi"), window.Controls.OfType(Of ListBox).Single().Items.Cast(Of String))
                window.Close()
                Assert.Equal(Home, f.webBrowserControl.Url) ' a download leaves the page

                Globals.TKProfile.SecureBrowser.BlockFileDownloads = True
                f.LockBrowser()
                Dim shown = MessagesDuring(Sub() f.webBrowserControl.Navigate(_site.Url("/files/tool.zip")))
                Assert.Equal({"Not on this kiosk: Ask the front desk about " & _site.Url("/files/tool.zip") & "."}, shown)
                Assert.Contains(_sent, Function(d) d.Command = [Shared].Comms.IPCCommand.webevent AndAlso d.s1 = _site.Url("/files/tool.zip"))
            End Using
        End Sub

    End Class

End Namespace
