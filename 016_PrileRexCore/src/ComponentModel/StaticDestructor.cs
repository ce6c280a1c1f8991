using System;

namespace PrileRex.Core.ComponentModel
{
    /// <summary>
    /// Runs a clean-up action when the program ends: a static class keeps one in a static field,
    /// and its finalizer calls the action when the field's class is unloaded (at process exit).
    /// </summary>
    public sealed class StaticDestructor
    {
        private readonly Action handler;

        public StaticDestructor(Action handler)
        {
            this.handler = handler;
        }

        ~StaticDestructor()
        {
            try
            {
                handler?.Invoke();
            }
            catch
            {
                // A finalizer must not throw.
            }
        }
    }
}
