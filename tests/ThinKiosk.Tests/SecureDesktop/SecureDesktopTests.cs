using ThinKiosk.SecureDesktop.AppFrame;
using Xunit;

namespace ThinKiosk.Tests.SecureDesktop
{
    public class SecureDesktopTests
    {
        [Fact]
        public void OnlyACacheSizeNumberIsTakenAsThePipeId()
        {
            Assert.True(CommandLineHelper.IsKnownValue("CacheSize=4711"));
            Assert.False(CommandLineHelper.IsKnownValue("CacheSize=-1"));
            Assert.False(CommandLineHelper.IsKnownValue("cachesize=1"));
            Assert.False(CommandLineHelper.IsKnownValue("CacheSize=1=2"));
        }
    }
}
