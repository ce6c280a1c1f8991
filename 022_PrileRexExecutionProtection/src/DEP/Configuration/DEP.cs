/*
 * Binds the configuration base to the AMP condition types and the DEP actions, so DEP rules test
 * AMP's properties.
 */
using PrileRex.ExecutionProtection.DEP.Configuration;
using PrileRex.ExecutionProtection.AMP.Configuration;
using PrileRex.Core.DecisionEngine.Configuration;

namespace PrileRex.ExecutionProtection.DEP.Configuration
{
  public sealed class DEP : Core.DecisionEngine.Configuration.Configuration<AMPConditionType, DEPRuleAction>
  {
  }
}
