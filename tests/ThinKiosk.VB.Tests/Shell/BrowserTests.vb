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

    ' The browser tab of the main window on a profile with two sites and two URL filter rules, with the
    ' machine service replaced by a recorder of what the window sends.
    <Collection("ShellWindow")>
    Public Class BrowserTests

        Private Const Home As String = "https://www.example.org/start"
        Private Const Games As String = "https://games.example.com/play"
        Private ReadOnly _sent As New List(Of IPCData)

        Private Shared Function BrowserProfile() As TKProfile
            Dim p = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk)
            p.Applications.Enabled = True
            p.Appearance.RibbonStatusBar.ShowOppositeTab = True
            With p.SecureBrowser
                .Enabled = True
                .HandleBrowserCalls = True
                .DisableAddressBarEditing = True
                .Sites.Add(New SecureBrowserSite With {.Name = "Intranet", .Uri = Home, .Shortcut = True, .ShowOnRibbon = True, .OpenInSecureBrowser = True})
                .Sites.Add(New SecureBrowserSite With {.Name = "Games", .Uri = Games, .Shortcut = True, .ShowOnRibbon = True, .OpenasPopup = True})
                .UrlFilters.Enabled = True
                .UrlFilters.DefaultAction = UrlFilterAction.Block
                .UrlFilters.BlockedUrlTitle = "Not on this kiosk"
                .UrlFilters.BlockedUrlMessage = "Ask the front desk about %URL%."
                .UrlFilters.Rules.Add(New UrlFilterRule With {.Name = "No admin pages", .Enabled = True, .Action = UrlFilterAction.Block, .FilterType = UrlFilterType.UrlPrefix, .Filter = "https://www.example.org/admin"})
                .UrlFilters.Rules.Add(New UrlFilterRule With {.Name = "Our sites", .Enabled = True, .Action = UrlFilterAction.Allow, .FilterType = UrlFilterType.Domain, .Filter = "example.org"})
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

        ' J011.27: home on start; a site button opens its popup, whose blocked address shows the profile's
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

                f.webBrowserControl.Navigate("https://www.example.org/admin/users") ' the first rule blocks before the second allows
                Assert.Contains("Ask the front desk about https://www.example.org/admin/users.", Document(f.webBrowserControl))
                f.webBrowserControl.Navigate("https://mail.example.org/")
                Assert.Equal("https://mail.example.org/", f.webBrowserControl.Url)
                Assert.Equal("", Document(f.webBrowserControl))
            End Using
        End Sub

        ' J011.28: a later launch's URL opens in the browser tab, only behind the licence check.
        <Fact>
        Public Sub ALaterLaunchsUrlOpensInTheBrowserTab()
            Using f = NewWindow()
                f.ProcessCommandLine({"https://www.example.org/news"}, False)
                Assert.Equal(Home, f.webBrowserControl.Url) ' unlicensed: not handled
                Assert.Same(f.tpApps, f.tcMain.SelectedTabPage)
                Globals.IsEnterpriseLicensed = True ' a test may set the flags behind the licence check
                Try
                    f.ProcessCommandLine({"https://www.example.org/news"}, False)
                    Assert.Same(f.tpBrowser, f.tcMain.SelectedTabPage)
                    Assert.Equal("https://www.example.org/news", f.webBrowserControl.Url)
                Finally
                    Globals.IsEnterpriseLicensed = False
                End Try
            End Using
        End Sub

        ' J011.29: the logoff API logs the web interface off: the browser is back on its home page.
        <Fact>
        Public Sub LogoffSendsTheBrowserBackHome()
            Using f = NewWindow()
                f.webBrowserControl.Navigate("https://mail.example.org/inbox")
                Globals.IsEnterpriseLicensed = True ' a test may set the flags behind the licence check
                Try
                    f.ProcessCommandLine({"-logoff"}, False)
                Finally
                    Globals.IsEnterpriseLicensed = False
                End Try
                Assert.Equal(Home, f.webBrowserControl.Url)
            End Using
        End Sub

        ' J011.30: unlocking relaxes the browser tab's settings, locking restores the profile's.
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

        ' J011.31: the status bar buttons switch the tabs, each showing the other's button.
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

        ' The filter's rules: a regular expression, a disabled rule, passive mode, filtering off.
        <Fact>
        Public Sub FilterRulesDecideInOrderAndPassiveModeBlocksNothing()
            Dim p = BrowserProfile()
            p.SecureBrowser.UrlFilters.Rules.Insert(0, New UrlFilterRule With {.Name = "Reports", .Enabled = True, .Action = UrlFilterAction.Allow, .FilterType = UrlFilterType.RegularExpression, .Filter = "^https://www\.example\.org/admin/reports?/"})
            p.SecureBrowser.UrlFilters.Rules.Add(New UrlFilterRule With {.Name = "Off", .Enabled = False, .Action = UrlFilterAction.Allow, .FilterType = UrlFilterType.Domain, .Filter = "example.com"})
            Dim blocked = Function(url As String)
                              Dim browser As New WebLayoutPage(BrowserConfiguration.FromProfile(p, False))
                              Dim raised = False
                              AddHandler browser.UrlBlocked, Sub(s, e) raised = e.Url = url AndAlso e.Source = UrlBlockedSourceEvent.WebPage
                              browser.Navigate(url)
                              Return raised
                          End Function
            Assert.False(blocked("https://www.example.org/admin/REPORT/1"))
            Assert.True(blocked("https://www.example.org/admin/"))
            Assert.False(blocked("http://shop.Example.org/"))
            Assert.True(blocked("https://example.org.evil.net/"))
            Assert.True(blocked(Games))
            p.SecureBrowser.UrlFilters.PassiveMode = True
            Assert.False(blocked(Games))
            p.SecureBrowser.UrlFilters.PassiveMode = False
            p.SecureBrowser.UrlFilters.Enabled = False
            Assert.False(blocked(Games))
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
                f.webBrowserControl.Navigate("https://www.example.org/files/Setup%20Tool.msi")
                Dim window = Application.OpenForms.Cast(Of Form).Single(Function(x) x.Text = "Downloads")
                Assert.Contains("Setup Tool.msi  https://www.example.org/files/Setup%20Tool.msi", window.Controls.OfType(Of ListBox).Single().Items.Cast(Of String))
                window.Close()
                Assert.Equal(Home, f.webBrowserControl.Url) ' a download leaves the page

                Globals.TKProfile.SecureBrowser.BlockFileDownloads = True
                f.LockBrowser()
                Dim shown = MessagesDuring(Sub() f.webBrowserControl.Navigate("https://www.example.org/files/tool.zip"))
                Assert.Equal({"Not on this kiosk: Ask the front desk about https://www.example.org/files/tool.zip."}, shown)
                Assert.Contains(_sent, Function(d) d.Command = [Shared].Comms.IPCCommand.webevent AndAlso d.s1 = "https://www.example.org/files/tool.zip")
            End Using
        End Sub

    End Class

End Namespace
