using PrileRex.Core.Logging;
using System;

namespace PrileRex.ExecutionProtection.SEP
{
    /// <summary>
    /// Internal globals
    /// </summary>
    internal static class SEPGlobals
    {
        #region Fields

        /// <summary>
        /// The global logging object
        /// </summary>
        public static readonly ApplicationLog Log = new ApplicationLog("SEP");

        /// <summary>
        /// The maximum time to wait for a service to stop or start (15 seconds)
        /// </summary>
        public static readonly TimeSpan ServiceActionWaitTimeoutDuration = TimeSpan.FromSeconds(15);

        /// <summary>
        /// The initial time to wait for a service to stop or start before checking status (100 ms)
        /// </summary>
        public static readonly TimeSpan ServiceActionInitialWaitDuration = TimeSpan.FromMilliseconds(100);

        /// <summary>
        /// The time to wait for a service to stop or start before checking status on repeats (250 ms)
        /// </summary>
        public static readonly TimeSpan ServiceActionRepeatWaitDuration = TimeSpan.FromMilliseconds(250);

        /// <summary>
        /// Default interval used to check for running services
        /// </summary>
        public static readonly TimeSpan ServiceMonitorDefaultInterval = TimeSpan.FromSeconds(15);

        #endregion
    }
}
