namespace PrileRex.Core.DecisionEngine
{
    /// <summary>
    /// Implicit values 0 and 1; reordering changes their numeric meaning.
    /// </summary>
    public enum RuleTypes
    {
        User,
        System,

        /// <summary>Another name for System: a rule added by the program itself.</summary>
        Allow = System,
    }
}
