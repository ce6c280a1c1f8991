using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Security;
using System.Threading.Tasks;
using System.Xml.Linq;
using PrileRex.Connector2.Horizon;

namespace PrileRex.Connector2
{
    /// <summary>
    /// A Horizon connection server's XML API (the address ends in /broker/xml): windows-password sign-in,
    /// then the launch items (desktops and applications; older servers list desktops under broker).
    /// The launch data is the View client's command line.
    /// </summary>
    public class HorizonConnector : ConnectorBase
    {
        public HorizonConnector(string name, ConnectorCallback callback, string url, string tempPath, bool logging, object userData, bool ignoreSSLErrors)
            : base(name, callback, url, tempPath, logging, ignoreSSLErrors, userData)
        {
        }

        private Task<string> BrokerAsync(string body) =>
            SendAsync(HttpMethod.Post, BaseUrl, "<?xml version=\"1.0\"?><broker version=\"10.0\">" + body + "</broker>", "text/xml");

        private static string Param(string name, string value) =>
            "<param><name>" + name + "</name><values><value>" + SecurityElement.Escape(value ?? "") + "</value></values></param>";

        private async Task SignInAsync()
        {
            var login = RequestLogin(CallbackDataLoginTypes.ExplicitForms);
            var reply = XDocument.Parse(await BrokerAsync("<do-submit-authentication><screen><name>windows-password</name><params>" +
                Param("username", login.Username) + Param("domain", login.Domain) + Param("password", login.Password) +
                "</params></screen></do-submit-authentication>").ConfigureAwait(false));
            if (reply.Descendants("result").FirstOrDefault()?.Value != "ok")
            {
                throw new AuthenticationException(AuthFailedReason.BadCredentials, reply.Descendants("error-message").FirstOrDefault()?.Value ?? "Authentication failed");
            }
            Credentials = login;
        }

        public override async Task<List<IResource>> GetResourcesAsync(bool includeActiveSessions)
        {
            await SignInAsync().ConfigureAwait(false);
            var xml = await BrokerAsync("<get-launch-items><desktops/><applications/></get-launch-items>").ConfigureAwait(false);
            var response = FromXml<GetResourcesResponse>(xml);
            var desktops = response.LaunchItems?.Desktops ?? FromXml<GetResourcesResponseV7>(xml).Desktops;
            var list = new List<IResource>();
            foreach (var d in desktops?.Desktop ?? new List<Desktop>())
            {
                list.Add(new BrokerResource(this, d.Id, d.Name, ResourceType.Desktop));
            }
            foreach (var a in response.LaunchItems?.Applications?.Application ?? new List<Application>())
            {
                var resource = new BrokerResource(this, a.Id, a.Name, ResourceType.Application);
                var icon = a.Icons?.Icon?.OrderBy(i => Math.Abs(i.Width - 48)).FirstOrDefault();
                if (icon != null)
                {
                    await AddIconAsync(resource, icon.Path, icon.Width).ConfigureAwait(false);
                }
                list.Add(resource);
            }
            return list;
        }

        public override Task<LaunchData> LaunchResourceAsync(IResource resource)
        {
            var server = new Uri(BaseUrl).Authority;
            var item = resource.ResourceType == ResourceType.Desktop ? "-desktopName" : "-applicationName";
            return Task.FromResult(new LaunchData
            {
                Connector = this,
                Result = LaunchResult.Success,
                HorizonData = { "-serverURL " + server, item + " \"" + resource.Name + "\"", "-userName \"" + Credentials?.Username + "\"", "-domainName \"" + Credentials?.Domain + "\"" }
            });
        }

        public override async Task LogoutAsync()
        {
            if (Credentials != null)
            {
                try
                {
                    await BrokerAsync("<do-logout/>").ConfigureAwait(false);
                }
                catch (Exception)
                {
                }
            }
            await base.LogoutAsync().ConfigureAwait(false);
        }
    }
}
