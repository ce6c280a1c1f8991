using PrileRex.Core.Products;

namespace ThinKiosk.Configuration
{
    /// <summary>
    /// Expands the product macros (%PRODUCT_NAME% and the others of <see cref="Macros" />) in a text.
    /// </summary>
    public static class StringExtensions
    {
        public static string ExpandMacros(this string text) => PrileRex.Core.Products.Macros.ExpandMacros(text);

        public static string ExpandMacros(this string text, ProductType product) => PrileRex.Core.Products.Macros.ExpandMacros(text, product);
    }
}
