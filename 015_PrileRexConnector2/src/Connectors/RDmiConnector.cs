using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Threading.Tasks;
using PrileRex.Connector2.RDmi;

namespace PrileRex.Connector2
{
    /// <summary>
    /// Remote Desktop workspaces found by feed discovery with the user's token; each tenant feed is a
    /// tswf feed as for RDS, its publisher reported to the host on connect and removed on logout.
    /// The setting PRILEREX_RDMI_URL (environment), when set, replaces the discovery service's address.
    /// </summary>
    public class RDmiConnector : RDSConnector
    {
        private readonly List<RDmiPublisher> _publishers = new List<RDmiPublisher>();

        public RDmiConnector(string name, ConnectorCallback callback, string url, string tempPath, bool logging, object userData)
            : base(name, callback, Environment.GetEnvironmentVariable("PRILEREX_RDMI_URL") ?? url, tempPath, logging, false, userData)
        {
        }

        public override async Task<List<IResource>> GetResourcesAsync(bool includeActiveSessions)
        {
            Credentials = RequestLogin(CallbackDataLoginTypes.oAuth);
            Http = NewClient(null);
            Http.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("Bearer", Credentials.Token);
            var discovery = FromXml<TenantFeedURLs>(await SendAsync(HttpMethod.Get, BaseUrl + "/api/feeddiscovery/webfeeddiscovery.aspx").ConfigureAwait(false));
            var list = new List<IResource>();
            foreach (var tenant in discovery.TenantFeedURL ?? new List<TenantFeedURL>())
            {
                list.AddRange(await ReadFeedAsync(tenant.FeedURL).ConfigureAwait(false));
                var publisher = new RDmiPublisher { Uri = tenant.FeedURL, Id = tenant.TenantId, Name = tenant.WorkspaceName };
                lock (_publishers)
                {
                    _publishers.Add(publisher);
                }
                Notify(CallbackRequestType.ConnectSuccess, publisher);
            }
            return list;
        }

        public override Task LogoutAsync()
        {
            lock (_publishers)
            {
                _publishers.ForEach(p => Notify(CallbackRequestType.Disconnected, p));
                _publishers.Clear();
            }
            return base.LogoutAsync();
        }
    }
}
