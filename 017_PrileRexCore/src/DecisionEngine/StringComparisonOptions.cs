/*
 * Holds whether a string comparison mode is enabled and which mode it is. A new instance is
 * disabled and ordinal; the constructor taking a StringComparison and the implicit conversion
 * enable it.
 */
namespace PrileRex.Core.DecisionEngine
{
    using System;

    public sealed class StringComparisonOptions
    {
        public bool Enabled { get; set; } = false;
        public StringComparison StringComparison { get; set; } = StringComparison.Ordinal;
        /// <summary>
        /// Checks only the mode, so a disabled instance still reports default.
        /// </summary>
        public bool IsDefault => this.StringComparison == StringComparison.Ordinal;

        public StringComparisonOptions() { }
        public StringComparisonOptions(StringComparison comparison)
        {
            this.Enabled = true;
            this.StringComparison = comparison;
        }

        public static implicit operator StringComparisonOptions(StringComparison comparison) => new StringComparisonOptions(comparison);
    }
}
