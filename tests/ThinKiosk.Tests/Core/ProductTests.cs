using PrileRex.Core.Products;
using Xunit;

namespace ThinKiosk.Tests.Core
{
    // Capability gating by product; product macros in text.
    [Collection(CoreCollection.Name)]
    public class ProductTests
    {
        [Fact]
        public void CapabilitiesFollowTheProductSet()
        {
            try
            {
                Assert.False(ProductManager.IsEnabled(ProductCapabilities.SecureRemoteWorker)); // no product yet

                ProductManager.SetProduct(ProductType.SecureRemoteWorker);
                Assert.Equal(ProductType.SecureRemoteWorker, ProductManager.Product);
                Assert.True(ProductManager.IsEnabled(ProductCapabilities.SecureRemoteWorker));
                Assert.True(ProductManager.IsEnabled(ProductCapabilities.SecureRemoteWorker | ProductCapabilities.MultiProfileSupport));
                Assert.True(ProductManager.IsEnabled(ProductCapabilities.SRW));
                Assert.False(ProductManager.IsEnabled(ProductCapabilities.SecureApps));
                Assert.False(ProductManager.IsEnabled(ProductCapabilities.None));

                ProductManager.SetProduct(ProductType.ThinKiosk);
                Assert.False(ProductManager.IsEnabled(ProductCapabilities.SecureRemoteWorker));
            }
            finally
            {
                ProductManager.SetProduct(ProductType.Invalid);
            }
        }

        [Fact]
        public void AProductNamedInTheCallIsCheckedOnItsOwn()
        {
            Assert.True(ProductManager.IsEnabled(ProductType.SRW, ProductCapabilities.MultiProfileSupport));
            Assert.False(ProductManager.IsEnabled(ProductType.ThinKiosk, ProductCapabilities.MultiProfileSupport));
            Assert.False(ProductManager.IsEnabled(ProductType.None, ProductCapabilities.All));
        }

        [Fact]
        public void MacrosExpandToTheProductNameAndAddedText()
        {
            Assert.Equal("Secure Remote Worker Profile Editor", Macros.ExpandMacros("%PRODUCT_NAME% Profile Editor", ProductType.SecureRemoteWorker));
            Assert.Equal("ThinKiosk has stopped", Macros.ExpandMacros("%PROD_NAME% has stopped", ProductType.ThinKiosk));
            Assert.Equal("%URL% stays", Macros.ExpandMacros("%URL% stays", ProductType.ThinKiosk));

            Macros.Add("%TESTFEATURE%", ProductType.Enterprise, "an %PROD_NAME% Enterprise feature");
            Assert.Equal("This is an %PROD_NAME% Enterprise feature.", Macros.ExpandMacros("This is %TESTFEATURE%.", ProductType.ThinKiosk));
            Assert.Equal("This is an ThinKiosk Enterprise feature.", Macros.Transform("This is %TESTFEATURE%.", ProductType.ThinKiosk, true));
        }
    }
}
