/*
 * Mutable pair of a rule extender type and a value of a generic type.
 */
namespace PrileRex.Core.DecisionEngine.Configuration
{
    using System;

    public sealed class RuleExtenderItem<TValueType>
    {
        public RuleExtenderTypes Type { get; set; }
        public TValueType Value { get; set; }
    }
}
