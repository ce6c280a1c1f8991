using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using PrileRex.Core.ComponentModel;

namespace PrileRex.Core.Products
{
    /// <summary>
    /// Text macros for product-dependent wording, such as "%PRODUCT_NAME% Profile Editor". The
    /// product name macros (%PRODUCT_NAME%, %PROD_NAME%, %PRODUCT%) give the product's display
    /// name; others are registered with <see cref="Add"/>. Names are matched without regard to
    /// case, and a %NAME% that is neither stays as it is.
    /// </summary>
    public static class Macros
    {
        /// <summary>The name used while no product is set.</summary>
        public const string DefaultProductName = "ThinKiosk";

        private static readonly string[] ProductNameMacros = { "%PRODUCT_NAME%", "%PROD_NAME%", "%PRODUCT%" };
        private static readonly Regex MacroPattern = new Regex("%[A-Za-z0-9_]+%", RegexOptions.Compiled);
        private static readonly object Sync = new object();

        // macro name (upper case) -> product -> text; the last text added serves other products.
        private static readonly Dictionary<string, Dictionary<ProductType, string>> Registered = new Dictionary<string, Dictionary<ProductType, string>>();
        private static readonly Dictionary<string, string> LastAdded = new Dictionary<string, string>();

        /// <summary>
        /// Registers the text of a macro (e.g. "%ENTERPRISE%") for a product. A later Add for the
        /// same macro and product replaces the text. For a product that has no text of its own, the
        /// macro expands to the text added last.
        /// </summary>
        public static void Add(string macro, ProductType product, string text)
        {
            if (string.IsNullOrWhiteSpace(macro))
            {
                throw new ArgumentException("A macro needs a name", nameof(macro));
            }

            string key = Normalise(macro);
            lock (Sync)
            {
                if (!Registered.TryGetValue(key, out var byProduct))
                {
                    Registered[key] = byProduct = new Dictionary<ProductType, string>();
                }

                byProduct[product] = text ?? string.Empty;
                LastAdded[key] = text ?? string.Empty;
            }
        }

        /// <summary>Expands the macros of text for the current product (<see cref="ProductManager.Product"/>).</summary>
        public static string ExpandMacros(string text)
        {
            return ExpandMacros(text, ProductManager.Product);
        }

        /// <summary>Expands the macros of text for the given product, once.</summary>
        public static string ExpandMacros(string text, ProductType product)
        {
            if (string.IsNullOrEmpty(text) || text.IndexOf('%') < 0)
            {
                return text;
            }

            return MacroPattern.Replace(text, match => Lookup(match.Value, product) ?? match.Value);
        }

        /// <summary>
        /// Expands the macros of text for the given product; with multiPass, again and again while
        /// the text still changes (a macro whose text holds other macros), at most ten times.
        /// </summary>
        public static string Transform(string text, ProductType product, bool multiPass)
        {
            string result = ExpandMacros(text, product);
            for (int pass = 1; multiPass && pass < 10; pass++)
            {
                string next = ExpandMacros(result, product);
                if (next == result)
                {
                    break;
                }

                result = next;
            }

            return result;
        }

        /// <summary>The display name of a product: its description, or ThinKiosk when no product is set.</summary>
        public static string GetProductName(ProductType product)
        {
            if (product == ProductType.Invalid)
            {
                return DefaultProductName;
            }

            return EditorDescriptionAttributeExtender.GetDescription(product);
        }

        private static string Lookup(string macro, ProductType product)
        {
            string key = Normalise(macro);
            foreach (string name in ProductNameMacros)
            {
                if (key == name)
                {
                    return GetProductName(product);
                }
            }

            lock (Sync)
            {
                if (Registered.TryGetValue(key, out var byProduct) && byProduct.TryGetValue(product, out var text))
                {
                    return text;
                }

                return LastAdded.TryGetValue(key, out var last) ? last : null;
            }
        }

        private static string Normalise(string macro)
        {
            string key = macro.Trim().ToUpperInvariant();
            if (!key.StartsWith("%"))
            {
                key = "%" + key;
            }

            if (!key.EndsWith("%") || key.Length == 1)
            {
                key += "%";
            }

            return key;
        }
    }
}
