// The kiosk's secure-browser library (ThinKiosk.Web), which is not in the tree, with only the members the
// kiosk shell calls. Its own logic is real: the browser configuration and URL filter rules from the profile,
// the filter check of every navigation, redirect and download (UrlBlocked with its source), rule logging,
// home, sites, popups and the popup blocker, web logoff with its redirect and session settings, and the
// address shown. The page renderer (a browser engine host) stays a stand-in that lays out no
// page: it shows the address, and the text of a page the shell sets (e.g. the blocked-URL page); it takes an
// address whose file name has a download type (DownloadTypes) for a download.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Net;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Microsoft.Win32;
using PrileRex.Core.Logging;
using ThinKiosk.Configuration.Profile;
using ThinKiosk.Web.UrlFiltering;

namespace ThinKiosk.Web
{
    public class BrowserConfiguration
    {
        public List<SecureBrowserSite> Sites { get; set; } = new List<SecureBrowserSite>();
        public BrowserEngineTypes BrowserEngine { get; set; }
        public bool ReadOnlyAddressBar { get; set; }
        public bool HideAddressBar { get; set; }
        public bool HideHomeButton { get; set; }
        public bool HideCloseButton { get; set; }
        public bool HideDownloadButton { get; set; }
        public bool BlockFileDownloads { get; set; }
        public bool ShowClearButton { get; set; }
        public bool ShowBrowserToolbar { get; set; }
        public bool DisableSciptingErrors { get; set; }
        public bool EnableShortcutKeys { get; set; }
        public bool EnableContextMenu { get; set; }
        public bool EnableTabbedBrowsing { get; set; }
        public bool DontRedirectLogoffToLogonPage { get; set; }
        public bool ManualLogoffRedirect { get; set; }
        public bool AlwaysRedirectHomePage { get; set; }
        public bool ClearSessionAfterLogoff { get; set; }
        public bool DontBlockPopups { get; set; }

        public BrowserConfiguration Clone()
        {
            var copy = (BrowserConfiguration)MemberwiseClone();
            copy.Sites = new List<SecureBrowserSite>(Sites);
            return copy;
        }

        /// <summary>The browser settings and URL filter rules of a profile; tabbed browsing needs a licence.</summary>
        public static BrowserConfiguration FromProfile(TKProfile profile, bool licensed)
        {
            var b = profile.SecureBrowser;
            UrlFilterManager.Load(b.UrlFilters);
            return new BrowserConfiguration
            {
                Sites = b.Sites.Where(s => !s.Hide).ToList(),
                BrowserEngine = b.DefaultBrowserEngine,
                ReadOnlyAddressBar = b.DisableAddressBarEditing,
                HideAddressBar = b.HideAddressBar,
                HideHomeButton = b.HideHome,
                EnableContextMenu = b.EnableContextMenu,
                EnableShortcutKeys = b.EnableShortcutKeys,
                DisableSciptingErrors = b.DisableSciptingErrors,
                HideDownloadButton = b.HideDownloadButton,
                BlockFileDownloads = b.BlockFileDownloads,
                EnableTabbedBrowsing = licensed && b.EnableTabbedBrowsing,
                DontRedirectLogoffToLogonPage = b.DontRedirectLogoffToLogonPage,
                ManualLogoffRedirect = b.ManualLogoffRedirect,
                AlwaysRedirectHomePage = b.AlwaysRedirectHomePage,
                ClearSessionAfterLogoff = b.ClearSessionAfterLogoff,
                DontBlockPopups = b.DontBlockPopups,
            };
        }
    }

    public static class WebManager
    {
        static BrowserConfiguration _defaultConfiguration = new BrowserConfiguration();

        /// <summary>The configuration of new browsers and of the registered host (the shell's browser tab).</summary>
        public static BrowserConfiguration DefaultConfiguration
        {
            get => _defaultConfiguration;
            set { _defaultConfiguration = value; DefaultConfigurationChanged?.Invoke(null, EventArgs.Empty); }
        }

        internal static event EventHandler DefaultConfigurationChanged;

        public static event EventHandler SystemBrowserUpdate;

        public static void NotifySystemBrowserUpdate() => SystemBrowserUpdate?.Invoke(null, EventArgs.Empty);

        /// <summary>No browser engine is installed with this stand-in.</summary>
        public static string GetInternetExplorerVersion(string unknown) =>
            Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Microsoft\Internet Explorer")?.GetValue("svcVersion") as string ?? unknown;

        public static string GetChromiumVersion(string unknown) => unknown;
    }

    public class DownloadDetails
    {
        public string Url { get; set; }
        public string FileName { get; set; }
    }

    public static class DownloadManager
    {
        /// <summary>The file types the stand-in renderer saves rather than shows.</summary>
        internal static readonly HashSet<string> DownloadTypes = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
            { ".exe", ".msi", ".zip", ".7z", ".rar", ".iso", ".doc", ".docx", ".xls", ".xlsx", ".ppt", ".pptx", ".csv", ".ica", ".rdp" };

        internal static readonly List<DownloadDetails> Downloads = new List<DownloadDetails>();

        public static event Action<DownloadDetails> DownloadStarted;

        internal static void Start(DownloadDetails d)
        {
            Downloads.Add(d);
            DownloadStarted?.Invoke(d);
        }

        /// <summary>The file name of an address that is a download, else null.</summary>
        internal static string FileName(string url) =>
            Uri.TryCreate(url, UriKind.Absolute, out var uri) && DownloadTypes.Contains(System.IO.Path.GetExtension(uri.AbsolutePath))
                ? Uri.UnescapeDataString(System.IO.Path.GetFileName(uri.AbsolutePath)) : null;
    }

    public static class InternetSecurityManager
    {
        /// <summary>Puts the site's host in the trusted zone (2) of the Internet settings.</summary>
        public static void TrustSite(string url)
        {
            if (!Uri.TryCreate(url, UriKind.Absolute, out var uri)) return;
            using (var key = Registry.CurrentUser.CreateSubKey(@"Software\Microsoft\Windows\CurrentVersion\Internet Settings\ZoneMap\Domains\" + uri.Host))
                key.SetValue(uri.Scheme, 2, RegistryValueKind.DWord);
        }
    }
}

namespace ThinKiosk.Web.UrlFiltering
{
    /// <summary>
    /// The profile's URL filter: when it is on, the first enabled rule that matches an address decides,
    /// else the default action; passive mode blocks nothing. With rule logging on, each decision is
    /// written to ThinKiosk.UrlFiltering.log in the user's PrileRex\ThinKiosk application data folder.
    /// </summary>
    public static class UrlFilterManager
    {
        static UrlFiltersConfig _filters = new UrlFiltersConfig();
        static List<(UrlFilterRule Rule, Regex Pattern)> _rules = new List<(UrlFilterRule, Regex)>();
        static readonly ApplicationLog RuleLog = new ApplicationLog { Enabled = false };

        public static string BlockedUrlTitle { get; set; }
        public static string BlockedUrlMessage { get; set; }

        /// <summary>Takes the profile's filter; a rule's invalid regular expression throws.</summary>
        internal static void Load(UrlFiltersConfig filters)
        {
            _rules = filters.Rules.Where(r => r.Enabled)
                .Select(r => (r, r.FilterType == UrlFilterType.RegularExpression ? new Regex(r.Filter, RegexOptions.IgnoreCase) : null)).ToList();
            _filters = filters;
            BlockedUrlTitle = filters.BlockedUrlTitle;
            BlockedUrlMessage = filters.BlockedUrlMessage;
            RuleLog.Enabled = filters.EnableRuleLogging;
            if (RuleLog.Enabled && RuleLog.Logger == null)
            {
                var path = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "PrileRex", "ThinKiosk", "ThinKiosk.UrlFiltering.log");
                Directory.CreateDirectory(Path.GetDirectoryName(path));
                var logger = new Logger { LoggingSeverity = LoggingSeverity.Information };
                logger.EnableFileTracing(path, true);
                RuleLog.Logger = logger;
            }
        }

        internal static bool IsBlocked(string url)
        {
            if (!_filters.Enabled) return false;
            Uri.TryCreate(url, UriKind.Absolute, out var uri);
            var match = _rules.FirstOrDefault(r => Matches(r.Rule, r.Pattern, uri, url));
            var action = match.Rule?.Action ?? _filters.DefaultAction;
            RuleLog.Write($"{action} {url} by {(match.Rule != null ? "rule " + match.Rule.Name : "the default action")}{(_filters.PassiveMode ? " (passive mode)" : "")}", nameof(IsBlocked));
            return action == UrlFilterAction.Block && !_filters.PassiveMode;
        }

        /// <summary>A domain matches its host and the hosts under it ("example.org" and "*.example.org" alike).</summary>
        static bool Matches(UrlFilterRule rule, Regex pattern, Uri uri, string url)
        {
            var filter = rule.Filter?.Trim() ?? "";
            switch (rule.FilterType)
            {
                case UrlFilterType.Domain:
                    var domain = filter.TrimStart('*', '.');
                    return uri != null && domain.Length > 0 && (uri.Host.Equals(domain, StringComparison.OrdinalIgnoreCase) || uri.Host.EndsWith("." + domain, StringComparison.OrdinalIgnoreCase));
                case UrlFilterType.UrlPrefix:
                    return filter.Length > 0 && url.StartsWith(filter, StringComparison.OrdinalIgnoreCase);
                default:
                    return pattern.IsMatch(url);
            }
        }
    }
}

namespace ThinKiosk.Web.UI.Browser
{
    public class BrowserInfo
    {
        public BrowserEngineTypes Engine { get; set; }
    }
}

namespace ThinKiosk.Web.Controls
{
    public enum UrlBlockedSourceEvent { WebPage, FileDownload }

    public class UrlBlockedEventArgs : EventArgs
    {
        public string Url { get; set; }
        public UrlBlockedSourceEvent Source { get; set; }
        public string Html { get; set; }
        public Action<string> Callback { get; set; }
        public WebLayoutPage Browser { get; set; }
    }

    public class LinkSelectedEventArgs : EventArgs
    {
        public SecureBrowserSite Site { get; set; }
    }

    public class BrowserPopUpEventArgs : EventArgs
    {
        public UI.Browser.BrowserInfo Browser { get; set; }
        public string Url { get; set; }
        public bool UseDefaultWindow { get; set; }
        public object State { get; set; }
    }

    public class BrowserTitleChangedEventArgs : EventArgs { public string Title { get; set; } }
    public class BrowserSetWidthEventArgs : EventArgs { public int Width { get; set; } }
    public class BrowserSetHeightEventArgs : EventArgs { public int Height { get; set; } }

    /// <summary>One browser page: an address line, and the text of a page the shell sets, in place of a rendered page.</summary>
    public partial class WebLayoutPage : UserControl
    {
        readonly TextBox _address = new TextBox { Dock = DockStyle.Top };
        readonly TextBox _document = new TextBox { Dock = DockStyle.Fill, ReadOnly = true, Multiline = true };

        public WebLayoutPage() : this(WebManager.DefaultConfiguration) { }

        public WebLayoutPage(BrowserConfiguration configuration)
        {
            Controls.Add(_document);
            Controls.Add(_address);
            _address.KeyDown += (s, e) => { if (e.KeyCode == Keys.Enter && !_address.ReadOnly) Navigate(_address.Text); };
            Configure(configuration);
        }

        public BrowserConfiguration Configuration { get; private set; }
        public string Url => _address.Text;

        /// <summary>The address bar follows the configuration: hidden, or read-only.</summary>
        protected void Configure(BrowserConfiguration configuration)
        {
            Configuration = configuration;
            _address.Visible = !configuration.HideAddressBar;
            _address.ReadOnly = configuration.ReadOnlyAddressBar;
        }

        public event EventHandler<BrowserTitleChangedEventArgs> TitleChanged;
        public event EventHandler<BrowserPopUpEventArgs> BrowserPopUp;
        public event EventHandler<BrowserSetWidthEventArgs> WindowSetWidth;
        public event EventHandler<BrowserSetHeightEventArgs> WindowSetHeight;
        public event EventHandler<UrlBlockedEventArgs> UrlBlocked;
        public event EventHandler<CancelEventArgs> WindowClosing;
        public event EventHandler<LinkSelectedEventArgs> LinkSelected;

        public virtual void Navigate(string url)
        {
            if (Filtered(url)) return;
            _address.Text = url;
            _document.Text = "";
            TitleChanged?.Invoke(this, new BrowserTitleChangedEventArgs { Title = url });
            Request(url);
        }

        /// <summary>
        /// The filter check of a navigation: a blocked address raises UrlBlocked for the page; an address that
        /// is a download raises it for the download when downloads or the address are blocked, else starts it.
        /// True when the page is not opened.
        /// </summary>
        bool Filtered(string url)
        {
            var fileName = DownloadManager.FileName(url);
            var blocked = UrlFilterManager.IsBlocked(url);
            if (fileName == null && !blocked) return false;
            if (fileName == null) { _address.Text = url; _document.Text = ""; }
            if (blocked || Configuration.BlockFileDownloads)
                UrlBlocked?.Invoke(this, new UrlBlockedEventArgs { Url = url, Browser = this, Source = fileName == null ? UrlBlockedSourceEvent.WebPage : UrlBlockedSourceEvent.FileDownload });
            else
                DownloadManager.Start(new DownloadDetails { Url = url, FileName = fileName });
            return true;
        }

        public void Navigate(SecureBrowserSite site, bool popup = false)
        {
            LinkSelected?.Invoke(this, new LinkSelectedEventArgs { Site = site });
            if (popup)
                BrowserPopUp?.Invoke(this, new BrowserPopUpEventArgs { Url = site.Uri, Browser = new UI.Browser.BrowserInfo { Engine = site.BrowserEngine.Enabled ? site.BrowserEngine.Data : Configuration.BrowserEngine } });
            else
                Navigate(site.Uri);
        }

        /// <summary>The home page is the first site of the configuration.</summary>
        public void NavigateHome()
        {
            var home = Configuration.Sites.FirstOrDefault();
            if (home != null) Navigate(home.Uri);
        }

        /// <summary>Shows a page of the shell's own (e.g. the blocked-URL page): its title, and its text without tags.</summary>
        public void SetDocument(string html)
        {
            var title = Regex.Match(html, "<title>(.*?)</title>", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            var body = Regex.Replace(Regex.Replace(html, "<title>.*?</title>", "", RegexOptions.IgnoreCase | RegexOptions.Singleline), "<br ?/?>|</h1>|</p>", "\r\n", RegexOptions.IgnoreCase);
            _document.Text = WebUtility.HtmlDecode(Regex.Replace(body, "<[^>]*>", "")).Trim();
            if (title.Success) TitleChanged?.Invoke(this, new BrowserTitleChangedEventArgs { Title = WebUtility.HtmlDecode(title.Groups[1].Value) });
        }

        /// <summary>
        /// The web interface's logoff (its own page script is the renderer's): the browser goes back to the
        /// logon page, unless DontRedirectLogoffToLogonPage.
        /// </summary>
        public void WebInterfaceLogoff() => AfterLogoff(!Configuration.DontRedirectLogoffToLogonPage);

        /// <summary>
        /// After a logoff the web session (the browser's cookies) is cleared with ClearSessionAfterLogoff; a
        /// redirect goes to the logon page: the site the browser is on (same scheme, host and port), else, and
        /// always with AlwaysRedirectHomePage, the home page.
        /// </summary>
        void AfterLogoff(bool redirect)
        {
            if (Configuration.ClearSessionAfterLogoff) Session = new CookieContainer();
            if (!redirect) return;
            var site = Configuration.Sites.FirstOrDefault(s => !Configuration.AlwaysRedirectHomePage && Uri.TryCreate(s.Uri, UriKind.Absolute, out var a) && Uri.TryCreate(Url, UriKind.Absolute, out var b)
                && Uri.Compare(a, b, UriComponents.SchemeAndServer, UriFormat.Unescaped, StringComparison.OrdinalIgnoreCase) == 0);
            if (site != null) Navigate(site.Uri); else NavigateHome();
        }

        /// <summary>A window the page opens itself is blocked, unless DontBlockPopups: then it opens as a popup.</summary>
        void PageOpensWindow(string url)
        {
            if (Configuration.DontBlockPopups)
                BrowserPopUp?.Invoke(this, new BrowserPopUpEventArgs { Url = url, Browser = new UI.Browser.BrowserInfo { Engine = Configuration.BrowserEngine } });
        }

        public object RegisterAsPopUp(string url)
        {
            Navigate(url);
            return this;
        }
    }

    /// <summary>The shell's browser tab: once registered as the host it follows WebManager.DefaultConfiguration.</summary>
    public class WebLayout : WebLayoutPage
    {
        public void RegisterAsHost()
        {
            WebManager.DefaultConfigurationChanged -= OnDefaultConfigurationChanged;
            WebManager.DefaultConfigurationChanged += OnDefaultConfigurationChanged;
            Configure(WebManager.DefaultConfiguration);
        }

        void OnDefaultConfigurationChanged(object sender, EventArgs e) => Configure(WebManager.DefaultConfiguration);

        protected override void Dispose(bool disposing)
        {
            WebManager.DefaultConfigurationChanged -= OnDefaultConfigurationChanged;
            base.Dispose(disposing);
        }

        public WebLayoutPage ActiveBrowser => this;
    }
}

namespace ThinKiosk.Web
{
    /// <summary>The downloads the browser has started, one line each.</summary>
    public static class DownloadsWindow
    {
        static Form _window;

        public static void ShowWindow(IWin32Window owner)
        {
            if (_window == null || _window.IsDisposed)
            {
                _window = new Form { Text = "Downloads", Size = new System.Drawing.Size(400, 250), StartPosition = FormStartPosition.CenterParent };
                _window.Controls.Add(new ListBox { Dock = DockStyle.Fill });
            }
            var list = (ListBox)_window.Controls[0];
            list.Items.Clear();
            foreach (var d in DownloadManager.Downloads) list.Items.Add(d.FileName + "  " + d.Url);
            if (!_window.Visible) _window.Show(owner);
            _window.Activate();
        }
    }
}
