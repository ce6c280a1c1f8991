using System;
using ThinKiosk.ClientSetup;
using Xunit;

namespace ThinKiosk.Tests.ClientSetup
{
    public class FilterDriverTests
    {
        [Fact]
        public void InstallRemovesTheOldDriverUpToTheServiceControlManager()
        {
            var driver = new FilterDriver("tstreg", "Registry Filter", "tstreg.sys", "Instance", 370030, 0,
                FilterIdentity.TST, AppDomain.CurrentDomain.BaseDirectory);

            Assert.Throws<DllNotFoundException>(() => driver.InstallFilter(NativeMethods.ServiceRights.AllAccess, 2,
                NativeMethods.ServiceBootFlag.SystemStart, NativeMethods.ServiceError.Normal, "FSFilter Activity Monitor"));
        }
    }
}
