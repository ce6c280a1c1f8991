using System;

namespace PrileRex.Core.Threading
{
    /// <summary>
    /// Event arguments relating to Observable thread exception state.
    /// </summary>
    public sealed class ObservableThreadExceptionEventArgs : EventArgs
    {
        /// <summary>
        /// Initialises a new instance of the ObservableThreadExceptionEventArgs class.
        /// </summary>
        /// <param name="context">The context of the observable thread the event relates to.</param>
        /// <param name="exception">The exception associated with the observable thread.</param>
        public ObservableThreadExceptionEventArgs(ThreadContext context, Exception exception)
        {
            // The context may be null when the exception was raised before the context existed.
            Context = context;
            // The exception is passed to handlers exactly as it was caught.
            Exception = exception;
        }

        /// <summary>
        /// Gets the context associated witht he observable thread.
        /// </summary>
        public ThreadContext Context { get; }

        /// <summary>
        /// Gets the exception associated with the observable thread.
        /// </summary>
        public Exception Exception { get; }
    }
}
