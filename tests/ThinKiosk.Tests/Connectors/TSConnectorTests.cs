using System;
using System.Linq;
using System.Threading.Tasks;
using PrileRex.Connector2;
using ThinKiosk.Configuration.Profile;
using ThinKiosk.Connector;
using ThinKiosk.Connector.CredentialManager;
using Broker;
using Xunit;

namespace ThinKiosk.Tests.Connectors
{
    public class TSConnectorTests
    {
        /// <summary>The broker stand-in on 127.0.0.1: user ann (password pw, 3 days to expiry) sees a desktop and an app, bob the desktop.</summary>
        private static BrokerServer Serve(out string url)
        {
            var server = new BrokerServer(new BrokerConfig
            {
                Users = { new BrokerUser { Name = "ann", Password = "pw", PasswordExpiresInDays = 3 }, new BrokerUser { Name = "bob", Password = "pw2" } },
                Resources =
                {
                    new Broker.BrokerResource { Id = "calc", Title = "Calculator", Type = "Application", Machine = "ts1", Users = { "ann" } },
                    new Broker.BrokerResource { Id = "desk", Title = "Desktop", Type = "Desktop", Machine = "vdi1", Users = { "ann", "bob" } }
                }
            });
            url = server.BaseUrl + "/";
            return server;
        }

        private static TSConnector Connect(string url, string password, ConnectorType type = ConnectorType.RDS)
        {
            var connector = new TSConnector(null);
            var uri = url + (type == ConnectorType.RDS ? "RDWeb/Feed/webfeed.aspx" : "Citrix/Store");
            connector.AddConnector(new Configuration.Profile.Connector { Type = type, Enabled = true, Primary = new ConnectorSettings { Name = type.ToString(), ConnectionURI = uri } }, false, System.IO.Path.GetTempPath());
            connector.SetCredentials("ann", password, "", null);
            return connector;
        }

        [Fact]
        public async Task RdsFeedResourcesAreListedAndLaunchWritesTheRdpFile()
        {
            using (var broker = Serve(out var url))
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
        public async Task StoreFrontResourcesAreReadWithTheTokenMarkedForReconnectAndTheExpiryReported()
        {
            using (var broker = Serve(out var url))
            {
                var connector = Connect(url, "pw", ConnectorType.StoreFront);
                var calc = (await connector.GetResourcesAsync()).Single(r => r.Name == "Calculator");
                Assert.False(calc.ReconnectAvailable);
                Assert.Equal(LaunchResult.Success, (await connector.LaunchResourceAsync(calc)).Result);

                var resources = await connector.GetResourcesAsync();

                Assert.Empty(connector.Exceptions);
                Assert.True(resources.Single(r => r.Name == "Calculator").ReconnectAvailable);
                int days = 0;
                Assert.True(connector.PasswordExpiring(ref days));
                Assert.Equal(3, days);

                // another user with no logoff between signs in as themselves
                connector.SetCredentials("bob", "pw2", "", null);
                Assert.Equal(new[] { "Desktop" }, (await connector.GetResourcesAsync()).Select(r => r.Name));
                Assert.False(connector.PasswordExpiring(ref days));
            }
        }

        [Fact]
        public async Task StoreFrontAddressWithoutSchemeSendsNoPasswordOverPlainHttp()
        {
            using (var broker = Serve(out var url))
            {
                var asked = new System.Collections.Concurrent.ConcurrentQueue<string>();
                broker.Logged += asked.Enqueue;
                var connector = Connect(url.Substring("http://".Length), "pw", ConnectorType.StoreFront);

                await connector.GetResourcesAsync();

                Assert.Empty(asked);
                Assert.NotEmpty(connector.Exceptions);
            }
        }

        [Fact]
        public void WindowsCredentialRefusesSecretsOver512Bytes()
        {
            Assert.Throws<ArgumentOutOfRangeException>(() => WindowsCredential.AddWindowsCredential(CredentialType.Generic, "host", "ann", new byte[513]));
        }
    }
}
