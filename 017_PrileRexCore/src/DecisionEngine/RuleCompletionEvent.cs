/*
 * Names the outcomes a rule can complete with, with separate match outcomes for extenders.
 */
namespace PrileRex.Core.DecisionEngine
{
    public enum RuleCompletionEvent
    {
        NotMatched,
        Matched,
        Error,
        NotMatchedExtender,
        MatchedExtender
    }
}
