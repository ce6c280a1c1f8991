using PrileRex.Core.Products;

namespace ThinKiosk.Configuration
{
    /// <summary>
    /// The product macros under the name the editor, the shell (011) and the dialogs (009, 026) call;
    /// the work is done by <see cref="PrileRex.Core.Products.Macros" />.
    /// </summary>
    public static class Macros
    {
        public static void Add(string macro, ProductType product, string text) => PrileRex.Core.Products.Macros.Add(macro, product, text);

        public static string ExpandMacros(string text) => PrileRex.Core.Products.Macros.ExpandMacros(text);

        public static string ExpandMacros(string text, ProductType product) => PrileRex.Core.Products.Macros.ExpandMacros(text, product);

        public static string Transform(string text, ProductType product, bool multiPass) => PrileRex.Core.Products.Macros.Transform(text, product, multiPass);
    }
}
