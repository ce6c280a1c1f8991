namespace PrileRex.Core.DecisionEngine
{
    /// <summary>
    /// Implicit values 0 and 1; reordering changes their numeric meaning.
    /// </summary>
    public enum RuleTypes
    {
        User,
        System
    }
}
