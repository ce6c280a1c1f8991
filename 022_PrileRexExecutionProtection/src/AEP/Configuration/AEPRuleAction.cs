/*
 * Two rule outcomes; default(AEPRuleAction) is Allow (0), although the editor default attribute
 * names Block.
 */
using PrileRex.Core.ComponentModel;

namespace PrileRex.ExecutionProtection.AEP.Configuration
{
  [EditorDefault(Block)]
  public enum AEPRuleAction
  {
    Allow,
    Block
  }
}
