using ThinKiosk.Networking.WiFi;
using Xunit;

namespace ThinKiosk.Tests.Common
{
    // The shell's and Init's adapter check; this machine has no wireless adapter, so no
    // radio is on and none is connected (and nothing fails on the way).
    public class WiFiHomeTests
    {
        [Fact]
        public void NoWirelessAdapterIsNeitherEnabledNorConnected()
        {
            Assert.False(Utils.IsWiFiAdapterEnabled());
            Assert.False(Utils.IsWiFiAdapterConnected());
        }
    }
}
