/*
 * Binds the decision-engine configuration base to the AEP condition and action enums and adds one
 * boolean switch.
 */
using PrileRex.ExecutionProtection.AEP.Configuration;
using PrileRex.Core.DecisionEngine.Configuration;

namespace PrileRex.ExecutionProtection.AEP.Configuration
{
  public sealed class AEP : Core.DecisionEngine.Configuration.Configuration<AEPConditionType, AEPRuleAction>
  {
    public bool IgnoreEmptyExtender { get; set; }
  }
}
