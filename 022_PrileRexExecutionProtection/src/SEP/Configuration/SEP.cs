/*
 * Binds the configuration base to the SEP condition and action enums and adds settings for a
 * message shown to the end user.
 */
using System.Collections.Generic;
using PrileRex.ExecutionProtection.SEP.Configuration;
using PrileRex.Core.DecisionEngine.Configuration;

namespace PrileRex.ExecutionProtection.SEP.Configuration
{
  public sealed class SEP : Core.DecisionEngine.Configuration.Configuration<SEPConditionType, SEPRuleAction>
  {
    // end-user message
    public bool DisplayMessage { get; set; }
    public string MessageTitle { get; set; }
    public int MessageType { get; set; }
    public int MessageAction { get; set; }
    /// <summary>
    /// This list starts null until it is assigned.
    /// </summary>
    public List<string> MessageText { get; set; }
  }
}
