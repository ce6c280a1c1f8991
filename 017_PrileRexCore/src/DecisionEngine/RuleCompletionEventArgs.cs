/*
 * Event data bundling a rule, a completion event value and the execution context; all three are
 * fixed in the constructor and exposed through getter-only properties.
 */
namespace PrileRex.Core.DecisionEngine
{
    using System;

    public sealed class RuleCompletionEventArgs<TSourceType, TActionType> : EventArgs
        where TActionType : struct
    {
        public RuleCompletionEventArgs(DecisionRule<TSourceType, TActionType> rule, RuleCompletionEvent completionEvent, RuleExecutionContext<TActionType> context)
        {
            this.Rule = rule;
            this.Event = completionEvent;
            this.Context = context;
        }

        public DecisionRule<TSourceType, TActionType> Rule { get; }
        public RuleCompletionEvent Event { get; }
        public RuleExecutionContext<TActionType> Context { get; }
    }
}
