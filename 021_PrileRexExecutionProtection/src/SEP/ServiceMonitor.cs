/*
 * Background thread that polls services and reports changes. Each pass takes a snapshot: the first
 * non-empty snapshot goes whole to the handler, and later passes hand over only the differences
 * from the previous snapshot. The snapshot is then kept in LastSnapshot, and the thread waits for
 * Interval before the next pass. Cancellation is checked between every stage. When the loop ends,
 * LastSnapshot is cleared, so a restarted thread reports the full set again.
 */
using PrileRex.Core.Threading;
using System;
using System.Threading;

namespace PrileRex.ExecutionProtection.SEP
{
    /// <summary>
    /// Service monitor thread class
    /// </summary>
    internal sealed class ServiceMonitor : ObservableThread
    {
        #region Internal Types

        /// <summary>
        /// Receives either a full snapshot or a diff, passed along with the thread's cancellation
        /// token.
        /// </summary>
        public delegate void MonitorNotifyHandler(ServiceSnapshot snapshot, CancellationToken cancellationToken);

        #endregion
        #region Static Fields

        private static readonly TimeSpan MinimumSleepInterval = TimeSpan.FromMilliseconds(500);

        private static readonly TimeSpan MaximumSleepInterval = TimeSpan.FromSeconds(60);

        #endregion
        #region Fields

        private MonitorNotifyHandler notifyHandler;

        private TimeSpan threadSleepInterval = SEPGlobals.ServiceMonitorDefaultInterval;

        #endregion
        #region Constructors

        public ServiceMonitor(MonitorNotifyHandler handler)
        {
            notifyHandler = handler;

            // Set the default interval
            Interval = SEPGlobals.ServiceMonitorDefaultInterval;
        }

        #endregion
        #region Properties

        public ServiceSnapshot LastSnapshot { get; set; } = null;

        /// <summary>
        /// Gets/sets the thread run interval.
        /// Checks for new processes will only occur at the defined interval.
        /// </summary>
        public TimeSpan Interval
        {
            get { return threadSleepInterval; }
            // Clamps the value: 5 minutes becomes 60 s, 100 ms becomes 500 ms, and 20 s is kept. A
            // change takes effect at the next wait, because a wait in progress has already
            // computed its end time.
            set
            {
                TimeSpan newInterval;

                // Verify the interval is within the correct scope
                if (value > MaximumSleepInterval)
                    newInterval = MaximumSleepInterval;
                else if (value < MinimumSleepInterval)
                    newInterval = MinimumSleepInterval;
                else
                    newInterval = value;

                // Apply the new interval value
                if (newInterval != threadSleepInterval)
                {
                    // Apply the new interval
                    threadSleepInterval = newInterval;
                }
            }
        }

        #endregion
        #region Methods

        protected override void OnThreadRun(ThreadContext context)
        {
            SEPGlobals.Log.Write("SEP - Service monitor thread running", nameof(OnThreadRun));

            // Keep looking for new processes
            while (!context.CancellationToken.IsCancellationRequested)
            {

                // Stays null if cancellation was already requested. A cancelled token never
                // resets, so every later check in this pass also fails and the null is never read.
                ServiceSnapshot currentSnapshot = null;

                // Get a snapshot of running services
                if (!context.CancellationToken.IsCancellationRequested)
                {
                    currentSnapshot = ServiceSnapshot.CreateSnapshot(context.CancellationToken);
                }

                // Compare them
                if (!context.CancellationToken.IsCancellationRequested)
                {
                    // LastSnapshot is null only before the first completed pass. An empty first
                    // snapshot is still stored, so the next pass takes the diff branch.
                    if (LastSnapshot != null)
                    {
                        // The diff is taken against the previous pass. An empty diff only writes a
                        // log line, and the handler is not called.
                        ServiceSnapshot diffSnapshot = ServiceSnapshot.CompareSnapshaots(LastSnapshot, currentSnapshot, context.CancellationToken);

                        if (!context.CancellationToken.IsCancellationRequested)
                        {
                            if (diffSnapshot.Count > 0)
                            {
                                SEPGlobals.Log.Write(string.Format("SEP - Service monitor -> {0} change(s) found", diffSnapshot.Count), nameof(OnThreadRun));

                                // Call notify handler
                                notifyHandler.Invoke(diffSnapshot, context.CancellationToken);
                            }
                            else
                            {
                                SEPGlobals.Log.Write("SEP - Service monitor -> No changes found", nameof(OnThreadRun));
                            }
                        }
                    }
                    else if (currentSnapshot.Count > 0)
                    {
                        // Notify host of new services
                        notifyHandler.Invoke(currentSnapshot, context.CancellationToken);
                    }
                    else
                    {
                        SEPGlobals.Log.Write("SEP - Service monitor -> No services found !!", nameof(OnThreadRun));
                    }
                }

                // Store last snapshot
                if (!context.CancellationToken.IsCancellationRequested)
                {
                    LastSnapshot = currentSnapshot;

                    // Sleep until interval has expired
                    DateTime runTime = (DateTime.Now + threadSleepInterval);

                    // Waits in 1-second steps, so cancellation is noticed within about a second.
                    // The wait always lasts a whole number of steps, so a 500 ms interval still
                    // sleeps about 1 s and 15 s sleeps about 15 s.
                    while ((DateTime.Now < runTime) && (!context.CancellationToken.IsCancellationRequested))
                    {
                        Thread.Sleep(1000);
                    }
                }
            }

            SEPGlobals.Log.Write("SEP - Service monitor thread ending", nameof(OnThreadRun));

            LastSnapshot = null;
        }

        #endregion
    }
}
