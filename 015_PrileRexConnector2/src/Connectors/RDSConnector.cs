using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Threading.Tasks;
using PrileRex.Connector2.RDS;

namespace PrileRex.Connector2
{
    /// <summary>
    /// An RD Web Access feed (tswf ResourceCollection) read with the user's Windows credentials; a
    /// resource's .rdp file is its launch data.
    /// </summary>
    public class RDSConnector : ConnectorBase
    {
        public RDSConnector(string name, ConnectorCallback callback, string feedUrl, string tempPath, bool logging, bool ignoreSSLErrors, object userData)
            : base(name, callback, feedUrl, tempPath, logging, ignoreSSLErrors, userData)
        {
        }

        protected void SignIn()
        {
            Credentials = RequestLogin(CallbackDataLoginTypes.ExplicitForms);
            Http = NewClient(NetworkCredentials(Credentials));
        }

        public override async Task<List<IResource>> GetResourcesAsync(bool includeActiveSessions)
        {
            SignIn();
            return await ReadFeedAsync(BaseUrl).ConfigureAwait(false);
        }

        /// <summary>The resources of every publisher of one feed.</summary>
        protected async Task<List<IResource>> ReadFeedAsync(string feedUrl)
        {
            var feed = FromXml<ResourceCollection>(await SendAsync(HttpMethod.Get, feedUrl).ConfigureAwait(false));
            var list = new List<IResource>();
            foreach (var r in (feed.Publisher ?? new List<Publisher>()).SelectMany(p => p.Resources?.Resource ?? new List<Resource>()))
            {
                var resource = new BrokerResource(this, r.ID, r.Title, r.Type == ResourceTypeType.Desktop ? ResourceType.Desktop : ResourceType.Application)
                {
                    LaunchUrl = r.HostingTerminalServers?.HostingTerminalServer?.FirstOrDefault()?.ResourceFile?.URL
                };
                var icon = r.Icons?.Icon48 ?? r.Icons?.Icon32 ?? r.Icons?.Icon64 ?? r.Icons?.IconRaw;
                await AddIconAsync(resource, icon?.FileURL, int.TryParse(icon?.Dimensions?.Split('x')[0], out var size) ? size : 32).ConfigureAwait(false);
                list.Add(resource);
            }
            return list;
        }

        public override async Task<LaunchData> LaunchResourceAsync(IResource resource)
        {
            var url = new Uri(new Uri(BaseUrl + "/"), ((BrokerResource)resource).LaunchUrl).ToString();
            var rdp = await SendAsync(HttpMethod.Get, url).ConfigureAwait(false);
            return new LaunchData
            {
                Connector = this,
                Result = LaunchResult.Success,
                RDPData = rdp.Split(new[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries).ToList()
            };
        }
    }
}
