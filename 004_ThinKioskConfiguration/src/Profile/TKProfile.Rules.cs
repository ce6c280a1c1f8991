using PrileRex.Core.DecisionEngine.Configuration;
using PrileRex.ExecutionProtection.AEP.Configuration;

namespace ThinKiosk.Configuration.Profile
{
    public partial class TKProfile
    {
        /// <summary>
        /// The rule that lets verified (Microsoft Store) Windows applications run while AEP blocks
        /// by default.
        /// </summary>
        public static Rule<AEPConditionType, AEPRuleAction> CreateDefaultWindowsAppsRule()
        {
            var rule = new Rule<AEPConditionType, AEPRuleAction> { Enabled = true, Name = "Allow verified Windows applications", Action = AEPRuleAction.Allow };

            rule.Conditions.Add(new Condition<AEPConditionType>
            {
                Enabled = true,
                Type = AEPConditionType.IsMSStoreApp,
                Operator = ConditionOperator.Equal,
                Data = bool.TrueString
            });

            return rule;
        }
    }
}
