namespace PrileRex.Core.DecisionEngine
{
    /// <summary>
    /// A one-way cancel flag shared between a decision graph and the rules it runs: once
    /// <see cref="Cancel"/> is called, <see cref="Cancelled"/> stays true.
    /// </summary>
    public class SimpleCancelToken
    {
        private volatile bool cancelled;

        /// <summary>True once <see cref="Cancel"/> has been called.</summary>
        public bool Cancelled => cancelled;

        /// <summary>Marks the token cancelled.</summary>
        public void Cancel()
        {
            cancelled = true;
        }
    }
}
