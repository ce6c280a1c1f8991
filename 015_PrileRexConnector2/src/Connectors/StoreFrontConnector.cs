using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Text;
using System.Threading.Tasks;
using PrileRex.Connector2.StoreFront;

namespace PrileRex.Connector2
{
    /// <summary>
    /// A StoreFront store at {url}/Citrix/{store}: a token from auth/v1/token (Basic credentials, or the
    /// Windows session for SSO), resources/v2, the launch and power-off links of each resource.
    /// </summary>
    public class StoreFrontConnector : ConnectorBase
    {
        private readonly string _storeUrl;
        private readonly SFToken _token = new SFToken();
        private int? _passwordExpiryDays;

        public StoreFrontConnector(string name, ConnectorCallback callback, string url, string store, string tempPath, bool logging, bool ignoreSSLErrors, object userData)
            : base(name, callback, url, tempPath, logging, ignoreSSLErrors, userData)
        {
            _storeUrl = BaseUrl + "/Citrix/" + store;
        }

        private async Task SignInAsync()
        {
            if (!_token.HasTokenExpired())
            {
                return;
            }
            Credentials = RequestLogin(CallbackDataLoginTypes.ExplicitForms | CallbackDataLoginTypes.SAML | CallbackDataLoginTypes.SingleSignOn);
            Http = NewClient(Credentials.SelectedLoginType == CallbackDataLoginTypes.CITRIX_SSO ? NetworkCredentials(Credentials) : null);
            if (Credentials.SelectedLoginType != CallbackDataLoginTypes.CITRIX_SSO)
            {
                var user = string.IsNullOrEmpty(Credentials.Domain) || Credentials.Username.Contains("@") ? Credentials.Username : Credentials.Domain + "\\" + Credentials.Username;
                Http.DefaultRequestHeaders.Add("Authorization", "Basic " + Convert.ToBase64String(Encoding.UTF8.GetBytes(user + ":" + Credentials.Password)));
            }
            var request = new RequestToken { ForService = _storeUrl, ForServiceUrl = _storeUrl + "/", RequestedLifetime = "0.08:00:00" };
            var response = FromXml<RequestTokenResponse>(await SendAsync(HttpMethod.Post, _storeUrl + "/auth/v1/token", ToXml(request)).ConfigureAwait(false));
            _token.SetToken(response.Token, response.Expiry.ToUniversalTime());
            // the sign-in answer carries the days left when the password expires soon
            var days = response.Any?.FirstOrDefault(e => e.LocalName == "password-expiry-days")?.InnerText;
            _passwordExpiryDays = int.TryParse(days, out var d) ? d : (int?)null;
            Http.DefaultRequestHeaders.Remove("Authorization");
            _token.AddToken(Http);
        }

        public override async Task<List<IResource>> GetResourcesAsync(bool includeActiveSessions)
        {
            // a listing is a logon: it signs in with the credentials the host gives now
            _token.ClearToken();
            await SignInAsync().ConfigureAwait(false);
            var resources = FromXml<Resources>(await SendAsync(HttpMethod.Post, _storeUrl + "/resources/v2", "").ConfigureAwait(false));
            var list = new List<IResource>();
            foreach (var r in resources.Resource ?? new List<Resource>())
            {
                var type = r.Resourcetype?.IndexOf("Desktop", StringComparison.OrdinalIgnoreCase) >= 0 ? ResourceType.Desktop
                    : r.Resourcetype?.IndexOf("Content", StringComparison.OrdinalIgnoreCase) >= 0 ? ResourceType.Content : ResourceType.Application;
                var resource = new BrokerResource(this, r.Id, r.Title, type) { LaunchUrl = r.Launchica?.Url, PowerOffUrl = r.Machinepoweroff?.Url };
                if (r.Images?.Image != null && r.Images.Image.Count > 0)
                {
                    foreach (var image in r.Images.Image)
                    {
                        await AddIconAsync(resource, image.Url, int.TryParse(image.Size, out var size) ? size : 32).ConfigureAwait(false);
                    }
                }
                else
                {
                    await AddIconAsync(resource, r.Icon?.Url, 32).ConfigureAwait(false);
                }
                list.Add(resource);
            }
            if (includeActiveSessions)
            {
                var sessionParams = new SessionParams { ClientName = Environment.MachineName, DeviceId = Environment.MachineName, IncludeActiveSessions = true };
                var state = FromXml<SessionState>(await SendAsync(HttpMethod.Post, _storeUrl + "/sessions/v1/available", ToXml(sessionParams)).ConfigureAwait(false));
                foreach (var session in state.Sessions?.Session ?? new List<Session>())
                {
                    list.OfType<BrokerResource>().Where(r => r.ResourceId == session.Initialappresourceid).ToList().ForEach(r => r.ReconnectAvailable = true);
                }
            }
            return list;
        }

        public override async Task<LaunchData> LaunchResourceAsync(IResource resource)
        {
            await SignInAsync().ConfigureAwait(false);
            var launchParams = new LaunchParams { DeviceId = Environment.MachineName, ClientName = Environment.MachineName, Display = "absolute" };
            var launch = FromXml<SFLaunchResult>(await SendAsync(HttpMethod.Post, Absolute(((BrokerResource)resource).LaunchUrl), ToXml(launchParams)).ConfigureAwait(false));
            var ld = new LaunchData { Connector = this, Result = LaunchResult.Failed };
            switch (launch.Result?.Type)
            {
                case ResultType.Ok:
                    ld.Result = LaunchResult.Success;
                    ld.IcaData = launch.Result.Ica;
                    break;
                case ResultType.Retry:
                    ld.Result = LaunchResult.Retry;
                    ld.ResultReason = launch.Result.Retry?.Reason.ToString();
                    ld.RetryWaitHint = int.TryParse(launch.Result.Retry?.After, out var after) ? after : 0;
                    break;
                default:
                    ld.ResultReason = launch.Result?.Error?.Id ?? launch.Status;
                    break;
            }
            return ld;
        }

        public override async Task<ResourceRebootResult> PowerOffResourceAsync(IResource resource)
        {
            var url = ((BrokerResource)resource).PowerOffUrl;
            if (string.IsNullOrEmpty(url))
            {
                return await base.PowerOffResourceAsync(resource).ConfigureAwait(false);
            }
            await SignInAsync().ConfigureAwait(false);
            var result = FromXml<SFPowerOffResult>(await SendAsync(HttpMethod.Post, Absolute(url), ToXml(new PowerOffParams { ClientName = Environment.MachineName })).ConfigureAwait(false));
            return new ResourceRebootResult { Success = string.Equals(result.Status, "success", StringComparison.OrdinalIgnoreCase), ResultReason = result.ErrorId ?? result.Status };
        }

        public override bool PasswordExpiring(ref int days)
        {
            if (_passwordExpiryDays == null)
            {
                return false;
            }
            days = _passwordExpiryDays.Value;
            return true;
        }

        public override Task LogoutAsync()
        {
            _token.ClearToken();
            _passwordExpiryDays = null;
            return base.LogoutAsync();
        }

        private string Absolute(string url) => new Uri(new Uri(_storeUrl + "/"), url).ToString();
    }
}
