using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using IdentityProvider;
using PrileRex.Authentication;
using PrileRex.Authentication.AuthProviderDetails;
using PrileRex.Authentication.AuthProviderDetails.OAuthClientSide;
using PrileRex.Authentication.Factories;
using PrileRex.Authentication.Interfaces;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace ThinKiosk.Tests.Authentication
{
    /// <summary>
    /// The caller's browser window (IAuthUIProvider): it opens the authorize URL, follows the
    /// identity provider's form post and hands each request to the authenticator, as a browser would.
    /// </summary>
    internal class TestBrowser : IAuthUIProvider, IAuthUIProcess
    {
        private string _url;
        private Action<WebAuthCallbackArgs> _callback;
        private string[] _valueNames;
        public string StartUrl;
        public string ForgedState;

        public IAuthUIProcess BeginAuth(string url, string title, Action<WebAuthCallbackArgs> callback, params string[] valueNames)
        {
            StartUrl = _url = url;
            _callback = callback;
            _valueNames = valueNames;
            return this;
        }

        public void EndAuth(Action<bool, Dictionary<string, string>> completion)
        {
            var args = new WebAuthCallbackArgs(_url, new string[0]);
            if (new Uri(_url).IsLoopback)
            {
                using (var http = new HttpClient(new HttpClientHandler { AllowAutoRedirect = false }))
                {
                    var html = http.GetStringAsync(_url).Result;
                    var action = WebUtility.HtmlDecode(Regex.Match(html, "action=\"([^\"]*)\"").Groups[1].Value);
                    var fields = Regex.Matches(html, "name=\"([^\"]*)\" value=\"([^\"]*)\"").Cast<Match>()
                                      .Select(m => m.Groups[1].Value + "=" + Uri.EscapeDataString(m.Groups[1].Value == "state" && ForgedState != null ? ForgedState : WebUtility.HtmlDecode(m.Groups[2].Value)));
                    args = new WebAuthCallbackArgs(action, fields);
                }
            }
            _callback(args);
            completion(args.Result == WebAuthResult.Close, _valueNames.Where(args.NamedValues.ContainsKey).ToDictionary(n => n, n => args.NamedValues[n]));
        }

        public void Dispose() { }
    }

    internal static class Auth
    {
        public const string TenantId = "3f2c5a4e-8c1d-4b7e-9a61-2d5f0c9e7b10";
        public const string ClientId = "6b1e9d2a-4c3f-4e8b-b7a0-91d2e5f6c4a3";

        /// <summary>The provider profile as the secure desktop reads it (Newtonsoft, as ProfileHelper.LoadProvider does).</summary>
        public static UserAuthProvider Azure(IdentityProviderServer idp) => Newtonsoft.Json.JsonConvert.DeserializeObject<UserAuthProvider>(
            "{'Type':3,'Details':{'Azure':{'DiscoveryUrl':'" + idp.AzureDiscoveryUrl(TenantId) + "','TenantId':'" + TenantId + "','ClientId':'" + ClientId + "'," +
            "'RedirectUri':'http://localhost/signin','Scopes':['openid','api://kiosk/access'],'Audience':'api://kiosk','IsMfa':true,'HoursValidity':8,'IsServerValidationEnabled':false}}}");

        public static UserAuthProvider Okta(IdentityProviderServer idp) => new UserAuthProvider
        {
            Type = AuthProviderType.Okta,
            Details = new AuthProviderDetails
            {
                Okta = new AuthProviderDetailsOkta
                {
                    DiscoveryUrl = idp.OktaDiscoveryUrl, ClientId = "0oakiosk", RedirectUri = "http://localhost/signin", TenantId = idp.OktaDomain,
                    Scopes = new List<string> { "openid", "profile" }, Audience = "api://default", HoursValidity = 8, JtiLimit = 100
                }
            }
        };

        /// <summary>Signs in through the library (GetProvider, Authenticate) and returns the sign-in result.</summary>
        public static (bool ok, IAuthInfo info) SignIn(UserAuthProvider profile, TestBrowser browser = null)
        {
            (bool, IAuthInfo) result = (false, null);
            AuthenticatorProvider.GetProvider(profile).Authenticate("Sign in", browser ?? new TestBrowser(), (ok, info) => result = (ok, info));
            return result;
        }
    }
}
