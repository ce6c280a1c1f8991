// Stand-in for the kiosk's secure-browser library (ThinKiosk.Web), which is not in the tree: a browser
// engine host is not rebuilt here. The browser control shows the address it is sent to and raises
// LinkSelected for a site; it renders no page. Only the members the kiosk shell calls are present.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;
using ThinKiosk.Configuration.Profile;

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
        public bool ShowClearButton { get; set; }
        public bool ShowBrowserToolbar { get; set; }
        public bool DisableSciptingErrors { get; set; }
        public bool EnableShortcutKeys { get; set; }
        public bool EnableContextMenu { get; set; }
        public bool EnableTabbedBrowsing { get; set; }

        public BrowserConfiguration Clone()
        {
            var copy = (BrowserConfiguration)MemberwiseClone();
            copy.Sites = new List<SecureBrowserSite>(Sites);
            return copy;
        }

        /// <summary>The browser settings of a profile; tabbed browsing needs a licence.</summary>
        public static BrowserConfiguration FromProfile(TKProfile profile, bool licensed)
        {
            var b = profile.SecureBrowser;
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
                HideDownloadButton = b.BlockFileDownloads,
                EnableTabbedBrowsing = licensed && b.EnableTabbedBrowsing,
            };
        }
    }

    public static class WebManager
    {
        public static BrowserConfiguration DefaultConfiguration { get; set; } = new BrowserConfiguration();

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
        public static event Action<DownloadDetails> DownloadStarted;

        internal static void Start(DownloadDetails d) => DownloadStarted?.Invoke(d);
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
    public static class UrlFilterManager
    {
        public static string BlockedUrlTitle { get; set; }
        public static string BlockedUrlMessage { get; set; }
    }
}

namespace ThinKiosk.Web.WVDLogin
{
    public static class WVDLogin
    {
        /// <summary>The web sign-in needs a browser engine: it reports no sign-in.</summary>
        public static bool ShowWVDLogon(IWin32Window owner, TKProfile profile, ref string domain, ref string username, ref string authCode) => false;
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

    /// <summary>One browser page: an address line in place of a rendered page.</summary>
    public partial class WebLayoutPage : UserControl
    {
        readonly TextBox _address = new TextBox { Dock = DockStyle.Top, ReadOnly = true };

        public WebLayoutPage() : this(WebManager.DefaultConfiguration) { }

        public WebLayoutPage(BrowserConfiguration configuration)
        {
            Configuration = configuration;
            Controls.Add(_address);
        }

        public BrowserConfiguration Configuration { get; }
        public string Url => _address.Text;

        public event EventHandler<BrowserTitleChangedEventArgs> TitleChanged;
        public event EventHandler<BrowserPopUpEventArgs> BrowserPopUp;
        public event EventHandler<BrowserSetWidthEventArgs> WindowSetWidth;
        public event EventHandler<BrowserSetHeightEventArgs> WindowSetHeight;
        public event EventHandler<UrlBlockedEventArgs> UrlBlocked;
        public event EventHandler<CancelEventArgs> WindowClosing;
        public event EventHandler<LinkSelectedEventArgs> LinkSelected;

        public virtual void Navigate(string url)
        {
            _address.Text = url;
            TitleChanged?.Invoke(this, new BrowserTitleChangedEventArgs { Title = url });
            Request(url);
        }

        public void Navigate(SecureBrowserSite site, bool popup = false)
        {
            LinkSelected?.Invoke(this, new LinkSelectedEventArgs { Site = site });
            if (popup)
                BrowserPopUp?.Invoke(this, new BrowserPopUpEventArgs { Url = site.Uri, Browser = new UI.Browser.BrowserInfo { Engine = site.BrowserEngine.Enabled ? site.BrowserEngine.Data : Configuration.BrowserEngine } });
            else
                Navigate(site.Uri);
        }

        public void NavigateHome()
        {
            var home = WebManager.DefaultConfiguration.Sites.FirstOrDefault();
            if (home != null) Navigate(home.Uri);
        }

        /// <summary>Shows a page of the shell's own (e.g. the blocked-address page) in place of the address.</summary>
        public void SetDocument(string html) { _address.Text = html; }

        public void WebInterfaceLogoff() { _address.Text = ""; }

        public object RegisterAsPopUp(string url)
        {
            Navigate(url);
            return this;
        }
    }

    /// <summary>The shell's browser tab.</summary>
    public class WebLayout : WebLayoutPage
    {
        public void RegisterAsHost() { }
        public WebLayoutPage ActiveBrowser => this;
    }
}

namespace ThinKiosk.Web
{
    /// <summary>The downloads the browser has started, one line each.</summary>
    public static class DownloadsWindow
    {
        static readonly List<DownloadDetails> Downloads = new List<DownloadDetails>();
        static Form _window;

        static DownloadsWindow() { DownloadManager.DownloadStarted += d => Downloads.Add(d); }

        public static void ShowWindow(IWin32Window owner)
        {
            if (_window == null || _window.IsDisposed)
            {
                _window = new Form { Text = "Downloads", Size = new System.Drawing.Size(400, 250), StartPosition = FormStartPosition.CenterParent };
                _window.Controls.Add(new ListBox { Dock = DockStyle.Fill });
            }
            var list = (ListBox)_window.Controls[0];
            list.Items.Clear();
            foreach (var d in Downloads) list.Items.Add(d.FileName + "  " + d.Url);
            if (!_window.Visible) _window.Show(owner);
            _window.Activate();
        }
    }
}
