/*
 * Two module rule outcomes; Allow is value 0, so it is both default(AMPRuleAction) and the editor
 * default.
 */
using PrileRex.Core.ComponentModel;

namespace PrileRex.ExecutionProtection.AMP.Configuration
{
  [EditorDefault(Allow)]
  public enum AMPRuleAction
  {
    Allow,
    Block
  }
}
