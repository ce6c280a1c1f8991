using System;
using PrileRex.Core.Products;
using PrileRex.Core.Security;
using PrileRex.Core.Utils;
using Xunit;

namespace ThinKiosk.Tests.Core
{
    // Licence files validate; LicenseHandler refuses every key (the key decoder is
    // not in the tree) and licenses the DaaS end point in code.
    [Collection(CoreCollection.Name)]
    public class LicenseTests
    {
        private static LicenseFileV4 V4(EditionType edition, LicenseType type, DateTime expiry, int version = 4, bool fromUI = false)
        {
            return new LicenseFileV4(version, 3, "Contoso", ProductType.ThinKiosk, edition, type, 25,
                expiry, DateTime.UtcNow.AddYears(1), null, "", "", fromUI);
        }

        [Fact]
        public void AnEnterpriseLicenceIsValid()
        {
            var licence = V4(EditionType.Enterprise, LicenseType.VDI, DateTime.UtcNow.AddYears(5));

            Assert.True(licence.Validate());
            Assert.True(licence.IsValidLicense);
            Assert.Equal(LicenseFileV4ValidatedError.LicenseValid, licence.ValidatedError);
            Assert.True(licence.IsEnterpriseLicensed);
            Assert.False(licence.IsEnterprisePlusLicensed);
            Assert.False(licence.HasExpired);
        }

        [Fact]
        public void AnExpiredTrialIsValidButNotLicensed()
        {
            var licence = V4(EditionType.Trial, LicenseType.VDI, DateTime.UtcNow.Date.AddDays(-3));

            Assert.True(licence.Validate());
            Assert.True(licence.HasExpired);
            Assert.False(licence.IsEnterpriseLicensed);
            Assert.True(licence.DaysToExpire < 0);
        }

        [Fact]
        public void AnOldFormatIsNotCompatible()
        {
            var licence = V4(EditionType.Enterprise, LicenseType.VDI, DateTime.UtcNow.AddYears(1), version: 2);

            Assert.False(licence.Validate());
            Assert.Equal(LicenseFileV4ValidatedError.LicenseNotCompatible, licence.ValidatedError);
        }

        [Fact]
        public void AnRdsLicenceNeedsAnRdsHostUnlessCheckedFromTheUI()
        {
            // This host has no Remote Desktop Session Host.
            var onHost = V4(EditionType.Enterprise, LicenseType.RdsDevice, DateTime.UtcNow.AddYears(1));
            Assert.False(onHost.Validate());
            Assert.Equal(LicenseFileV4ValidatedError.RDSLicenseOnVDI, onHost.ValidatedError);

            var inDialog = V4(EditionType.Enterprise, LicenseType.RdsDevice, DateTime.UtcNow.AddYears(1), fromUI: true);
            Assert.True(inDialog.Validate());
        }

        [Fact]
        public void AVersion2TrialCountsItsDays()
        {
            var licence = new LicenseFileV2("Contoso", ProductType.ThinKiosk, EditionType.Trial, LicenseType.VDI, 5, DateTime.UtcNow.Date.AddDays(10), "", true);

            Assert.True(licence.Validate());
            Assert.True(licence.IsEnterpriseLicensed);
            Assert.False(licence.HasTrialExpired);
        }

        [Fact]
        public void EveryKeyIsRefused()
        {
            Assert.Null(Squiggles.GetDetailsFromKey("AAAA-BBBB-CCCC", ProductType.ThinKiosk, true));

            LicenseFileV4 decoded = Squiggles.GetDetailsFromKeyV4("AAAA-BBBB-CCCC", 3, ProductType.ThinKiosk, null, true);
            Assert.False(decoded.IsValidLicense);
            Assert.Equal(LicenseFileV4ValidatedError.InvalidLicense, decoded.ValidatedError);

            var handler = new LicenseHandler(ProductType.ThinKiosk, DateTime.UtcNow);
            Assert.False(handler.ValidateLicense("AAAA-BBBB-CCCC"));
            Assert.False(handler.IsEnterpriseLicensed);
            Assert.False(handler.IsEnterprisePlusLicensed);
            Assert.Equal(LicenseFileV4ValidatedError.InvalidLicense, handler.License.ValidatedError);
            Assert.Equal(Squiggles.KeyRefusedText, handler.License.ValidatedErrorText);
        }

        [Fact]
        public void TheDaasEndPointIsLicensedWithoutAKey()
        {
            var handler = new LicenseHandler(ProductType.DaaSEndPoint, null);

            Assert.True(handler.ValidateLicense(null));
            Assert.True(handler.IsEnterpriseLicensed);
            Assert.True(handler.IsEnterprisePlusLicensed);
            Assert.False(handler.IsEnterpriseLicenseExpired);
            Assert.Equal(EditionType.Enterprise, handler.License.EditionType);
        }
    }
}
