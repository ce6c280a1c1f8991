// Stand-in for the web sign-in of the kiosk's secure-browser library (ThinKiosk.Web), which is not in the
// tree: the Windows Virtual Desktop user signs in on the sign-in service's pages in a web sign-in window
// (the library's browser control, whose page renderer is the stand-in's), through PrileRex.Authentication's
// Azure sign-in (authorization code with PKCE, answered by form post) for the WVD service.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using Newtonsoft.Json.Linq;
using PrileRex.Authentication;
using PrileRex.Authentication.AuthProviderDetails;
using PrileRex.Authentication.AuthProviderDetails.OAuthClientSide;
using PrileRex.Authentication.Factories;
using PrileRex.Authentication.Interfaces;
using PrileRex.Core.Logging;
using ThinKiosk.Configuration.Profile;
using ThinKiosk.Web.Controls;

namespace ThinKiosk.Web.WVDLogin
{
    public static class WVDLogin
    {
        /// <summary>The WVD service, whose token the workspace feeds take (the audience of the token asked for).</summary>
        const string Resource = "https://mrs-prod.ame.gbl/mrs";

        /// <summary>The application the sign-in names the kiosk by (the stand-in's own id), and its redirect address, which the window never opens.</summary>
        const string ClientId = "5c0d3a9e-7f41-4b62-9e8d-2a6b1f0c4d73";
        const string RedirectUri = "http://localhost/signin";

        /// <summary>
        /// Signs the user in on the web at the sign-in service that the setting PRILEREX_WVD_SIGNIN_URL
        /// (environment; the OpenID discovery address of the tenant's sign-in) names; with none set no one
        /// is signed in. On success, domain holds the access token for the WVD service (the shell hands it to
        /// the connectors as their token), username the signed-in user (the id token's upn) and authCode the
        /// authorization code the sign-in sent back.
        /// </summary>
        public static bool ShowWVDLogon(IWin32Window owner, TKProfile profile, ref string domain, ref string username, ref string authCode)
        {
            var discoveryUrl = Environment.GetEnvironmentVariable("PRILEREX_WVD_SIGNIN_URL");
            if (string.IsNullOrEmpty(discoveryUrl))
            {
                Logger.CLogger.Log("No WVD sign-in is set (PRILEREX_WVD_SIGNIN_URL)", nameof(ShowWVDLogon));
                return false;
            }
            var provider = new UserAuthProvider
            {
                Type = Enumerations.AuthProviderType.Azure,
                Details = new AuthProviderDetails
                {
                    Azure = new AuthProviderDetailsAzure
                    {
                        DiscoveryUrl = discoveryUrl, ClientId = ClientId, TenantId = Guid.Empty.ToString(), RedirectUri = RedirectUri,
                        Scopes = new List<string> { "openid", Resource + "/.default" }
                    }
                }
            };
            var window = new WebSignInWindow(owner);
            IAuthInfo signedIn = null;
            try
            {
                AuthenticatorProvider.GetProvider(provider).Authenticate("Windows Virtual Desktop", window, (ok, info) => signedIn = ok ? info : null);
            }
            catch (Exception e)
            {
                Logger.CLogger.LogException("The WVD sign-in failed", e, LoggingSeverity.Error);
            }
            if (signedIn == null)
                return false;

            var claims = signedIn.TokenId.Split('.')[1].Replace('-', '+').Replace('_', '/');
            domain = signedIn.AccessToken;
            username = (string)JObject.Parse(Encoding.UTF8.GetString(Convert.FromBase64String(claims.PadRight(claims.Length + (4 - claims.Length % 4) % 4, '='))))["upn"];
            authCode = window.Values["AuthCode"];
            return true;
        }
    }

    /// <summary>
    /// The web sign-in window: the browser on the sign-in pages, and Cancel. As the authenticator's browser
    /// window it opens the sign-in address and hands each request the browser makes to the authenticator's
    /// callback, until the callback ends the sign-in.
    /// </summary>
    internal sealed class WebSignInWindow : Form, IAuthUIProvider, IAuthUIProcess
    {
        readonly IWin32Window _owner;
        readonly WebLayoutPage _browser = new WebLayoutPage(new BrowserConfiguration { ReadOnlyAddressBar = true }) { Dock = DockStyle.Fill };
        string _url;
        Action<WebAuthCallbackArgs> _callback;
        string[] _valueNames = new string[0];

        public WebSignInWindow(IWin32Window owner)
        {
            _owner = owner;
            Size = new Size(480, 560);
            StartPosition = FormStartPosition.CenterParent;
            ShowInTaskbar = false;
            var cancel = new Button { Text = "Cancel", Dock = DockStyle.Bottom, DialogResult = DialogResult.Cancel };
            CancelButton = cancel;
            Controls.Add(_browser);
            Controls.Add(cancel);
            _browser.BeforeRequest += OnBrowserRequest;
            Shown += (s, e) => _browser.Navigate(_url);
        }

        /// <summary>The named values the sign-in ended with.</summary>
        public Dictionary<string, string> Values { get; } = new Dictionary<string, string>();

        public IAuthUIProcess BeginAuth(string url, string title, Action<WebAuthCallbackArgs> callback, params string[] valueNames)
        {
            _url = url;
            Text = title;
            _callback = callback;
            _valueNames = valueNames ?? new string[0];
            return this;
        }

        /// <summary>Shows the sign-in until the authenticator ends it or the user cancels.</summary>
        public void EndAuth(Action<bool, Dictionary<string, string>> completion) => completion(ShowDialog(_owner) == DialogResult.OK, Values);

        void OnBrowserRequest(object sender, BrowserRequestEventArgs e)
        {
            var args = new WebAuthCallbackArgs(e.Url, e.PostData);
            _callback?.Invoke(args);
            if (args.Result != WebAuthResult.Close && args.Result != WebAuthResult.Cancel)
                return;
            e.Cancel = true;
            foreach (var name in _valueNames.Where(args.NamedValues.ContainsKey))
                Values[name] = args.NamedValues[name];
            DialogResult = args.Result == WebAuthResult.Close ? DialogResult.OK : DialogResult.Cancel;
        }
    }
}
