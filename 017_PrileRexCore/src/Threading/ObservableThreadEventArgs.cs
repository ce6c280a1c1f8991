using System;

namespace PrileRex.Core.Threading
{
    /// <summary>
    /// Event arguments relating to Observable thread states.
    /// </summary>
    public sealed class ObservableThreadEventArgs : EventArgs
    {
        /// <summary>
        /// Initialises a new instance of the ObservableThreadEventArgs class.
        /// </summary>
        /// <param name="context">The context of the observable thread the event relates to.</param>
        public ObservableThreadEventArgs(ThreadContext context)
        {
            // The context may be null when the event comes from a failure raised before the
            // context was created.
            Context = context;
        }

        /// <summary>
        /// Gets the context associated witht he observable thread.
        /// </summary>
        public ThreadContext Context { get; }
    }
}
