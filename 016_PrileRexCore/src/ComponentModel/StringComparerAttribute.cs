using System;

namespace PrileRex.Core.ComponentModel
{
    /// <summary>
    /// String comparision attribute.
    /// </summary>
    [AttributeUsage(AttributeTargets.Field | AttributeTargets.Method | AttributeTargets.Property, AllowMultiple = false, Inherited = true)]
    public sealed class StringComparerAttribute : EditorTypeAttribute
    {
        /// <summary>
        /// Get the comparison.
        /// </summary>
        ///
        /// <value>
        /// The comparison.
        /// </value>
        public StringComparison Comparison { get; } = StringComparison.Ordinal;

        /// <summary>
        /// Initializes a new instance of the <see cref="StringComparerAttribute" /> class.
        /// </summary>
        ///
        /// <param name="comparison"> The comparison. </param>
        public StringComparerAttribute(StringComparison comparison)
            : base(ValueTypes.String)
        {
            // The base type is always String, so ToType on this attribute gives typeof(String).
            this.Comparison = comparison;
        }
    }
}
