/*
 * Attribute that carries a set of ExtenderTypeConstraintFlags; the parameterless constructor
 * leaves Flags at its default value.
 */
namespace PrileRex.Core.DecisionEngine.Configuration
{
    using System;

    public sealed class ExtenderTypeConstraintAttribute : Attribute
    {
        public ExtenderTypeConstraintAttribute() { }
        public ExtenderTypeConstraintAttribute(ExtenderTypeConstraintFlags flags) { this.Flags = flags; }

        public ExtenderTypeConstraintFlags Flags { get; }
    }
}
