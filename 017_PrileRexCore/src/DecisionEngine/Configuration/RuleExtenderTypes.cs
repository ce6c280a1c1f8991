/*
 * Declares the tags that label rule extender entries and the constraint flags each tag carries.
 * RuleExtender caps Single tags at one entry, and IsUsed reports a tag marked Unused as not used.
 */
using System;

namespace PrileRex.Core.DecisionEngine.Configuration
{
    [Flags]
    public enum ExtenderTypeConstraintFlags
    {
        Any = 0,

        Unused = (1 << 0),

        Single = (1 << 1)
    }


    public enum RuleExtenderTypes
    {
        [ExtenderTypeConstraint(ExtenderTypeConstraintFlags.Unused)]
        Unknown = 0,
        
        [ExtenderTypeConstraint(ExtenderTypeConstraintFlags.Single)]
        Rule,

        /// <summary>A parent rule, stored as JSON text.</summary>
        [ExtenderTypeConstraint(ExtenderTypeConstraintFlags.Single)]
        ParentRuleData
    }
}
