namespace PrileRex.Core.Products
{
    public static class ProductManager
    {

        /// <summary>
        /// The product currently running
        /// </summary>
        public static ProductType Product { get; private set; } = ProductType.Invalid;

        /// <summary>
        /// All capabilities of the current product
        /// </summary>
        public static ProductCapabilities Capabilities { get; private set; } = ProductCapabilities.None;


        /// <summary>
        /// False if any of the capabilities in the supplied mask are missing
        /// False if the mask equals ProductCapabilities.None or product type is invalid.
        /// </summary>
        /// <param name="mask"></param>
        /// <returns>True if all capabilities of the mask are available</returns>
        public static bool IsEnabled(ProductCapabilities mask)
        {
            // Checked before the All shortcut, so no mask reports enabled until SetProduct has
            // chosen a valid product.
            if ((Product == ProductType.Invalid) || (mask == ProductCapabilities.None))
            {
                return false;
            }

            // All is still checked against Capabilities, so it is true only if the product has
            // every capability.
            if (mask == ProductCapabilities.All)
            {
                return (Capabilities & mask) == mask;
            }

            // Every bit of the mask must be present; for example a mask of SecureRemoteWorker plus
            // MultiProfileSupport is true only if both are set.
            return (Capabilities & mask) == mask;
        }

        /// <summary>
        /// False if any of the capabilities in the supplied mask are missing
        /// False if the mask equals ProductCapabilities.None or product type is invalid.
        /// </summary>
        /// <param name="product"></param>
        /// <param name="mask"></param>
        /// <returns>True if all capabilities of the mask are available</returns>
        public static bool IsEnabled(ProductType product, ProductCapabilities mask)
        {
            if ((product == ProductType.Invalid) || (mask == ProductCapabilities.None))
            {
                return false;
            }

            if (mask == ProductCapabilities.All)
            {
                return (GetProductCapabilities(product) & mask) == mask;
            }

            // Looks up the capabilities of the given product instead of the current one, so it
            // does not depend on SetProduct.
            return (GetProductCapabilities(product) & mask) == mask;
        }

        public static void SetProduct(ProductType product)
        {
            Product = product;
            // Product and Capabilities are assigned in two steps with no locking, so a concurrent
            // reader may briefly see the new product with the old capabilities.
            Capabilities = GetProductCapabilities(product);
        }

        private static ProductCapabilities GetProductCapabilities(ProductType product)
        {
            switch (product)
            {
                case ProductType.SecureRemoteWorker:
                    return  ProductCapabilities.SecureRemoteWorker | ProductCapabilities.MultiProfileSupport;

                case ProductType.ThinKiosk:
                // ThinKiosk and any unlisted product get no capabilities, so IsEnabled is false
                // for them for any mask.
                default:
                    return ProductCapabilities.None;
            }
        }


    }
}
