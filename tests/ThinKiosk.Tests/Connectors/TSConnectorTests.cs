using System;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading.Tasks;
using PrileRex.Connector2;
using ThinKiosk.Configuration.Profile;
using ThinKiosk.Connector;
using ThinKiosk.Connector.CredentialManager;
using Xunit;

namespace ThinKiosk.Tests.Connectors
{
    public class TSConnectorTests
    {
        private const string Feed = "<ResourceCollection xmlns='http://schemas.microsoft.com/ts/2007/05/tswf'><Publisher Name='Farm' ID='f'><Resources>" +
            "<Resource ID='calc' Title='Calculator' LastUpdated='2026-01-01T10:00:00Z' Type='RemoteApp'><HostingTerminalServers><HostingTerminalServer>" +
            "<ResourceFile FileExtension='.rdp' URL='/calc.rdp' /></HostingTerminalServer></HostingTerminalServers></Resource>" +
            "<Resource ID='desk' Title='Desktop' LastUpdated='2026-01-01T10:00:00Z' Type='Desktop' /></Resources></Publisher></ResourceCollection>";

        /// <summary>An RD Web feed on 127.0.0.1 that only user ann (password pw) may read.</summary>
        private static HttpListener Serve(out string url)
        {
            var tcp = new TcpListener(IPAddress.Loopback, 0);
            tcp.Start();
            url = "http://127.0.0.1:" + ((IPEndPoint)tcp.LocalEndpoint).Port + "/";
            tcp.Stop();
            var listener = new HttpListener { AuthenticationSchemes = AuthenticationSchemes.Basic };
            listener.Prefixes.Add(url);
            listener.Start();
            Task.Run(() =>
            {
                while (listener.IsListening)
                {
                    var ctx = listener.GetContext();
                    var id = ctx.User?.Identity as HttpListenerBasicIdentity; // none when the client sent no credentials yet
                    if (id?.Name != "ann" || id.Password != "pw")
                    {
                        ctx.Response.StatusCode = 401;
                        ctx.Response.AddHeader("WWW-Authenticate", "Basic realm=\"feed\"");
                        ctx.Response.Close();
                        continue;
                    }
                    var body = Encoding.UTF8.GetBytes(ctx.Request.Url.AbsolutePath.EndsWith(".rdp") ? "full address:s:ts1\r\nremoteapplicationname:s:calc" : Feed);
                    ctx.Response.OutputStream.Write(body, 0, body.Length);
                    ctx.Response.Close();
                }
            });
            return listener;
        }

        private static TSConnector Connect(string url, string password)
        {
            var connector = new TSConnector(null);
            connector.AddConnector(new Configuration.Profile.Connector { Type = ConnectorType.RDS, Enabled = true, Primary = new ConnectorSettings { Name = "RDS", ConnectionURI = url + "feed" } }, false, System.IO.Path.GetTempPath());
            connector.SetCredentials("ann", password, "", null);
            return connector;
        }

        [Fact]
        public async Task RdsFeedResourcesAreListedAndLaunchWritesTheRdpFile()
        {
            using (var listener = Serve(out var url))
            {
                var connector = Connect(url, "pw");
                var resources = await connector.GetResourcesAsync();

                Assert.Empty(connector.Exceptions);
                Assert.Equal(new[] { "Calculator:Application", "Desktop:Desktop" }, resources.Select(r => r.Name + ":" + r.ResourceType).OrderBy(s => s));
                var launch = await connector.LaunchResourceAsync(resources.First(r => r.Name == "Calculator"));
                Assert.Equal(LaunchResult.Success, launch.Result);
                Assert.Contains("full address:s:ts1", launch.RDPData);

                // the .rdp file gets the user's name; no RDP client here, so the start fails
                var dir = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString());
                Assert.False(connector.StartResource(launch, dir));
                Assert.Contains("username:s:ann", System.IO.File.ReadAllLines(System.IO.Directory.GetFiles(dir, "*.rdp").Single()));
            }
        }

        [Fact]
        public async Task RefusedCredentialsFlagAnAuthenticationFailure()
        {
            using (var listener = Serve(out var url))
            {
                var connector = Connect(url, "wrong");
                var resources = await connector.GetResourcesAsync();

                Assert.Empty(resources);
                Assert.True(connector.AuthenticationFailedAllConnectors);
                Assert.Equal(AuthFailedReason.BadCredentials, connector.AuthenticationFailedReason);
                Assert.IsType<AuthenticationException>(Assert.Single(connector.Exceptions).Exception);
            }
        }

        [Fact]
        public async Task StoreFrontResourcesAreReadWithTheTokenAndMarkedForReconnect()
        {
            var tcp = new TcpListener(IPAddress.Loopback, 0);
            tcp.Start();
            var url = "http://127.0.0.1:" + ((IPEndPoint)tcp.LocalEndpoint).Port + "/";
            tcp.Stop();
            using (var listener = new HttpListener())
            {
                listener.Prefixes.Add(url);
                listener.Start();
                _ = Task.Run(() =>
                {
                    while (listener.IsListening)
                    {
                        var ctx = listener.GetContext();
                        var path = ctx.Request.Url.AbsolutePath;
                        var auth = ctx.Request.Headers["Authorization"];
                        string body = null;
                        if (path == "/Citrix/Store/auth/v1/token" && auth == "Basic " + Convert.ToBase64String(Encoding.UTF8.GetBytes("ann:pw")))
                            body = "<requesttokenresponse xmlns='http://citrix.com/delivery-services/1-0/auth/requesttokenresponse'><expiry>" +
                                DateTime.UtcNow.AddHours(1).ToString("s") + "Z</expiry><token>tok</token></requesttokenresponse>";
                        else if (path == "/Citrix/Store/resources/v2" && auth == "CitrixAuth tok")
                            body = "<resources xmlns='http://citrix.com/delivery-services/2-0/resources'><resource><id>app1</id><title>Word</title>" +
                                "<resourcetype>Citrix.MPS.Application</resourcetype><launchica><url>launch/app1.ica</url></launchica></resource></resources>";
                        else if (path == "/Citrix/Store/sessions/v1/available" && auth == "CitrixAuth tok")
                            body = "<sessionState xmlns='http://citrix.com/delivery-services/1-0/sessionstate'><sessions><session id='s1'><initialappresourceid>app1</initialappresourceid></session></sessions></sessionState>";
                        ctx.Response.StatusCode = body == null ? 401 : 200;
                        var bytes = Encoding.UTF8.GetBytes(body ?? "");
                        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
                        ctx.Response.Close();
                    }
                });
                var connector = new TSConnector(null);
                connector.AddConnector(new Configuration.Profile.Connector { Type = ConnectorType.StoreFront, Enabled = true, Primary = new ConnectorSettings { Name = "SF", ConnectionURI = url + "Citrix/Store" } }, false, System.IO.Path.GetTempPath());
                connector.SetCredentials("ann", "pw", "", null);

                var resources = await connector.GetResourcesAsync();

                Assert.Empty(connector.Exceptions);
                var word = Assert.Single(resources);
                Assert.Equal("Word", word.Name);
                Assert.True(word.ReconnectAvailable);
            }
        }

        [Fact]
        public void WindowsCredentialRefusesSecretsOver512Bytes()
        {
            Assert.Throws<ArgumentOutOfRangeException>(() => WindowsCredential.AddWindowsCredential(CredentialType.Generic, "host", "ann", new byte[513]));
        }
    }
}
