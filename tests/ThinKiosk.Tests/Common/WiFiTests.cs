using ThinKiosk.Networking.WiFi;
using Xunit;

namespace ThinKiosk.Tests.Common
{
    // On a machine without wireless adapters (this one) the status reports none, the adapter
    // list says so, and there is nothing to disconnect.
    public class WiFiTests
    {
        [Fact]
        public void NoWirelessAdapterIsReportedAsSuch()
        {
            Assert.False(Utils.WiFiStatus.GetWiFiStatus().Available);
            Assert.Equal(new[] { "No Enabled WiFi Adapters" }, Utils.GetEnabledWiFiAdapters());
            Assert.False(Utils.DisconnectWifiNetworks());
        }
    }
}
