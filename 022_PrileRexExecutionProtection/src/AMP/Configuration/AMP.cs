/*
 * Binds the decision-engine configuration base to the AMP condition and action enums and adds one
 * boolean switch.
 */
using PrileRex.ExecutionProtection.AMP.Configuration;
using PrileRex.Core.DecisionEngine.Configuration;

namespace PrileRex.ExecutionProtection.AMP.Configuration
{
  public sealed class AMP : Core.DecisionEngine.Configuration.Configuration<AMPConditionType, AMPRuleAction>
  {
    public bool LogoutOnBlock { get; set; }
  }
}
