/*
 * Reports a tag as not used only when its ExtenderTypeConstraint attribute includes Unused; a
 * missing attribute or one without that flag gives true.
 */
using PrileRex.Core.ComponentModel;

namespace PrileRex.Core.DecisionEngine.Configuration
{
    public static class RuleExtenderTypesExtender
    {
        public static bool IsUsed(this RuleExtenderTypes type)
        {
            if (type.TryGetAttribute(out ExtenderTypeConstraintAttribute attribute))
            {
                if (attribute.Flags.HasFlag(ExtenderTypeConstraintFlags.Unused))
                    return false;
            }

            return true;
        }
    }
}
