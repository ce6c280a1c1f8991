using System.Drawing;
using System.IO;
using System.Linq;
using PrileRex.Core.Products;
using PrileRex.ExecutionProtection.AEP.Configuration;
using ThinKiosk.Configuration.Profile;
using Xunit;

namespace ThinKiosk.Tests.Profile
{
    public class ProfileTests
    {
        [Fact]
        public void ExportedProfileReadBackFromFileKeepsAChangeInEverySection()
        {
            var profile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
            profile.ThinKiosk.KioskBar.TimeFormat = Clock.Hidden;
            profile.Appearance.Theme = Theme.Office2007_Pink;
            profile.Applications.SolidColour = Color.FromArgb(10, 20, 30);
            profile.Applications.VDIConnectors.Connectors.Add(new Configuration.Profile.Connector { Type = ConnectorType.RDS, Primary = { Name = "farm" } });
            profile.SecureBrowser.Sites.Add(new SecureBrowserSite { Name = "intranet", BrowserEngine = new ValueBool<BrowserEngineTypes>(true, BrowserEngineTypes.Chromium) });
            profile.AccessPolicies.RepeatInterval = new ValueBool<int>(true, 30);
            profile.ComputerSettings.LogoffScript.Data.Add("logoff.bat");
            profile.EndPointProtection.WindowsUpdate.SelectedUpdatesInstalled.Data.Add(new WindowsPatch { KB = "KB1" });
            profile.EndPointSecurity.AEP.DefaultAction = AEPRuleAction.Block;
            profile.Administration.UnlockPassword = "hash";
            profile.SoftwarePackageInstallation.CanDefer = new ValueBool<int>(true, 3);
            profile.ClientPaths.CitrixIcons = @"C:\icons";
            profile.PrileRexVDA.UpdateDeviceName = new ValueBool<bool>(true, true);
            profile.ValidationToolSettings.HelpLinks[2].Link = "http://help";

            var file = Path.Combine(Path.GetTempPath(), "LocalProfile.json");
            File.WriteAllText(file, TKProfile.Export(profile));
            var read = TKProfile.Import(File.ReadAllText(file), ProductType.ThinKiosk);

            Assert.Equal(Clock.Hidden, read.ThinKiosk.KioskBar.TimeFormat);
            Assert.Equal(Theme.Office2007_Pink, read.Appearance.Theme);
            Assert.Equal(Color.FromArgb(10, 20, 30), read.Applications.SolidColour);
            Assert.Equal("farm", read.Applications.VDIConnectors.Connectors.Single().Primary.Name);
            Assert.Equal(BrowserEngineTypes.Chromium, read.SecureBrowser.Sites.Single().BrowserEngine.Data);
            Assert.Equal(30, read.AccessPolicies.RepeatInterval.Data);
            Assert.Equal("logoff.bat", read.ComputerSettings.LogoffScript.Data.Single());
            Assert.Equal("KB1", read.EndPointProtection.WindowsUpdate.SelectedUpdatesInstalled.Data.Single().KB);
            Assert.Equal(AEPRuleAction.Block, read.EndPointSecurity.AEP.DefaultAction);
            Assert.Equal("hash", read.Administration.UnlockPassword);
            Assert.Equal(3, read.SoftwarePackageInstallation.CanDefer.Data);
            Assert.Equal(@"C:\icons", read.ClientPaths.CitrixIcons);
            Assert.True(read.PrileRexVDA.UpdateDeviceName.Data);
            Assert.Equal(8, read.ValidationToolSettings.HelpLinks.Count);
            Assert.Equal("http://help", read.ValidationToolSettings.HelpLinks[2].Link);
        }

        [Fact]
        public void ProfileOfANewerVersionIsRefused()
        {
            var profile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk);
            profile.ProfileVersion = TKProfile.CurrentProfileVersion + 1;

            Assert.False(TKProfile.IsValidVersion(TKProfile.Import(TKProfile.Export(profile), ProductType.ThinKiosk)));
        }
    }
}
