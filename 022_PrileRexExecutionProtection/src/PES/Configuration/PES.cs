/*
 * Binds the configuration base to the PES condition and action enums and adds no members of its
 * own.
 */
using PrileRex.Core.ComponentModel;
using PrileRex.ExecutionProtection.PES.Configuration;
using PrileRex.Core.DecisionEngine.Configuration;

namespace PrileRex.ExecutionProtection.PES.Configuration
{
  public sealed class PES : Core.DecisionEngine.Configuration.Configuration<PESConditionType, PESRuleAction>
  {
  }
}
