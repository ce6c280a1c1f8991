using System.Linq;
using PrileRex.Core.DecisionEngine.Configuration;
using PrileRex.ExecutionProtection.AEP.Configuration;
using ThinKiosk.Configuration.Profile;
using Xunit;

namespace ThinKiosk.Tests.Profile
{
    public class ProfileRuleTests
    {
        [Fact]
        public void DefaultWindowsAppsRuleIsTheAllowRuleTheAepEditorLooksFor()
        {
            var rule = TKProfile.CreateDefaultWindowsAppsRule();

            // The test the AEP page applies before it offers to add this rule.
            Assert.True(rule.Enabled && rule.Action == AEPRuleAction.Allow && rule.Conditions.Any(condition =>
                condition.Enabled && condition.Type == AEPConditionType.IsMSStoreApp &&
                condition.Operator == ConditionOperator.Equal &&
                condition.Data.Equals(bool.TrueString, System.StringComparison.CurrentCultureIgnoreCase)));
        }
    }
}
