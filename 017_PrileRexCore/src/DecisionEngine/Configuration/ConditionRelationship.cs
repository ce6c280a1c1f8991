namespace PrileRex.Core.DecisionEngine.Configuration
{
    /// <summary>
    /// Implicit values 0 and 1; reordering swaps their numeric meaning.
    /// </summary>
    public enum ConditionRelationship
    {
        And,
        Or,

        /// <summary>Another name for And: every condition must match.</summary>
        All = And,
    }
}
