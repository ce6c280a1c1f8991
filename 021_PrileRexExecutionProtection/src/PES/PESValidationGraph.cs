/*
 * Builds a rule-based decision graph from a PES profile and uses it to judge one executable file,
 * returning the combined rule actions or None. FromProfile returns a working graph only when the
 * profile is enabled, adding any system rules it is given; otherwise it returns a graph built
 * without configuration. Validate wraps the file in an AEPDataSource, runs the base graph
 * validation on it, and in passive mode only logs the outcome. CompileResults merges every
 * matching action with bitwise OR instead of picking one.
 */
using System;
using System.Collections.Generic;
using PrileRex.Core.ComponentModel;
using PrileRex.Core.DecisionEngine;
using PrileRex.Core.DecisionEngine.Configuration;
using PrileRex.Core.Logging;
using PrileRex.ExecutionProtection.AEP;
using PrileRex.ExecutionProtection.Common;
using PrileRex.ExecutionProtection.PES.Configuration;

namespace PrileRex.ExecutionProtection.PES
{
  public sealed class PESValidationGraph : DecisionGraph<AEPDataSource, PESConditionType, PESRuleAction>
  {
    private PESValidationGraph() : base(null)
    {
    }

    /// <summary>
    /// A graph built from a profile logs under the PES name and starts with None as its default
    /// action.
    /// </summary>
    private PESValidationGraph(Configuration.PES configuration) : base(configuration, new ApplicationLog("PES"))
    {
      this.DefaultAction = PESRuleAction.None;
    }

    public static PESValidationGraph FromProfile(Configuration.PES profile)
    {
      return FromProfile(profile, null);
    }

    public static PESValidationGraph FromProfile(Configuration.PES profile, IEnumerable<Rule<PESConditionType, PESRuleAction>> systemRules)
    {
      if (profile.Enabled)
      {
        // create graph
        PESValidationGraph graph = new PESValidationGraph(profile);

        // add system rules (installation date etc..)
        if (systemRules != null)
        {
          foreach (Rule<PESConditionType, PESRuleAction> rule in systemRules)
          {
            graph.AddRule(RuleTypes.System, rule);
          }
        }

        return graph;
      }

      // A disabled profile yields a graph from the private parameterless constructor, which passes
      // null configuration to the base.
      return new PESValidationGraph();
    }

    public PESRuleAction Validate(string filename, ProcessProperties properties, out AEPDataSource source)
    {
      // source is cleared first, so an exception before the data source is built leaves the caller
      // with null; when the file is missing or passive mode is on, the caller still receives the
      // built source.
      source = null;
      try 
      {
        if (this.Enabled)
        {
          // inform
          this.ApplicationLog.Write(string.Format("Starting PES validation for file \"{0}\"", filename), "Validate");

          // get file details
          source = new AEPDataSource(filename, true, properties);
          if (source.Exists)
          {
            // validate item
            PESRuleAction action = this.Validate(source);

            // record result (if we are in passive mode
            // we must record the result in the event log
            // but not imeplement the action)
            if (this.PassiveMode)
            {
              // In passive mode the computed action is only logged, and the method falls through
              // to return None.
              this.ApplicationLog.Write(string.Format("Passive mode is active:  result = {0}", action.GetDescription()), "Validate");
              this.ApplicationLog.Write("Passive mode is active:  **No action taken**", "Validate");
            }
            else
            {
              this.ApplicationLog.Write(string.Format("Validation result:  **{0}**", action), "Validate");
              return action;
            }
          }
          else
          {
            this.ApplicationLog.Write("Source file not found:  **No action taken**", "Validate");
          }
        }
      }
      catch (Exception error)
      {
        this.ApplicationLog.Write("Errors were generated whlie validating PES graph", error, "Validate");
      }

      // A disabled graph, a missing file, passive mode and any exception all end here with None.
      return PESRuleAction.None;
    }

    protected override PESRuleAction CompileResults(List<PESRuleAction> results, RuleTypes resultsType, PESRuleAction defaultAction)
    {
      // The results are ORed together, so values 1 and 4 give 5; resultsType and defaultAction are
      // ignored, and an empty list gives None.
      PESRuleAction combinedValue = PESRuleAction.None;

      // take the union of all values
      results.ForEach((value) =>
      {
        combinedValue |= value;
      });

      return combinedValue;
    }      
  }
}
