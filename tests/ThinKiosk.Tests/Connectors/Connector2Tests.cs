using System.IO;
using System.Xml.Serialization;
using PrileRex.Connector2.RDS;
using Xunit;

namespace ThinKiosk.Tests.Connectors
{
    public class Connector2Tests
    {
        [Fact]
        public void RdsFeedReadsPublishersResourcesAndTheirRdpFiles()
        {
            const string feed = @"<ResourceCollection PubDate='2026-01-01' SchemaVersion='2.1' xmlns='http://schemas.microsoft.com/ts/2007/05/tswf'>
  <Publisher LastUpdated='2026-01-01' Name='Farm' ID='farm1' Description=''>
    <Resources>
      <Resource ID='calc' Alias='calc' Title='Calculator' LastUpdated='2026-01-01T10:00:00Z' Type='RemoteApp' ShowByDefault='True'>
        <Icons><Icon32 Dimensions='32x32' FileType='Ico' FileURL='/icon.ico' /></Icons>
        <HostingTerminalServers><HostingTerminalServer><ResourceFile FileExtension='.rdp' URL='/calc.rdp' /><TerminalServerRef Ref='ts1' /></HostingTerminalServer></HostingTerminalServers>
      </Resource>
    </Resources>
    <TerminalServers><TerminalServer ID='ts1' Name='ts1.example' LastUpdated='2026-01-01' /></TerminalServers>
  </Publisher>
</ResourceCollection>";
            var collection = (ResourceCollection)new XmlSerializer(typeof(ResourceCollection)).Deserialize(new StringReader(feed));

            var resource = Assert.Single(collection.Publisher[0].Resources.Resource);
            Assert.Equal(ResourceTypeType.RemoteApp, resource.Type);
            Assert.Equal("/calc.rdp", resource.HostingTerminalServers.HostingTerminalServer[0].ResourceFile.URL);
            Assert.Equal("ts1.example", collection.Publisher[0].TerminalServers.TerminalServer[0].Name);
        }
    }
}
