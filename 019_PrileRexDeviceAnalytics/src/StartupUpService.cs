/*
 * Runs one-off startup jobs after a configured delay. Start arms a single-shot timer and at once
 * starts the internet connectivity tests in the background. When the timer fires, it starts the
 * speed test and ISP discovery if the speed test is enabled, and the software inventory if that is
 * enabled, each as its own task and all given the startup time captured in the constructor. Stop
 * only halts the delay timer and leaves tasks that have already started untouched.
 */
using System;
using System.Collections.Concurrent;
using System.Reflection;
using System.ServiceProcess;
using System.Threading;
using System.Threading.Tasks;
using System.Timers;
using PrileRex.Management.DataObjects;
using PrileRex.Management.Interface.Client.AppInsights;

namespace PrileRex.Device.Analytics
{
    class StartupUpService : IService
    {
        DeviceAnalyticsConfiguration _config;
        AppInsights _ai;
        /// <summary>
        /// Owned by the caller and passed through to the speed test and ISP discovery.
        /// </summary>
        private ManualResetEvent _manualResetEvent;
        private CancellationToken _cancellationToken;
        private System.Timers.Timer _timerStartupDelay;
        /// <summary>
        /// Replaced with a new bag on each firing; nothing in this class waits on the tasks it
        /// holds.
        /// </summary>
        private ConcurrentBag<Task> _tasks;
        /// <summary>
        /// Captured once, at construction, so every firing, even after a restart, uses this same
        /// correlation time.
        /// </summary>
        DateTimeOffset _startupServiceDateTime;

        public string ServiceName { get; } = "StartUpService";

        public StartupUpService(DeviceAnalyticsConfiguration config, AppInsights appInsights, ManualResetEvent manualResetEvent, CancellationToken cancellationToken)
        {
            DeviceAnalyticsService.Log(LogCat.Startup, "###### new StartupUpService", DALogLevel.Debug,
                     MethodBase.GetCurrentMethod().Name);

            _config = config;
            _ai = appInsights;
            _manualResetEvent = manualResetEvent;
            _cancellationToken = cancellationToken;
            _startupServiceDateTime = DateTimeOffset.Now;
            // DelaySec is in seconds, so 30 gives 30000 ms. AutoReset false makes the timer fire
            // once, and Enabled false keeps it idle until Start.
            _timerStartupDelay = new System.Timers.Timer() { Interval = _config.InetSpeedTest.Strategy1.DelaySec * 1000, AutoReset = false, Enabled = false };
            _timerStartupDelay.Elapsed += On_TimerStartupDelayElapsed;
        }

        private void On_TimerStartupDelayElapsed(object sender, ElapsedEventArgs e)
        {
            DeviceAnalyticsService.Log(LogCat.Startup, "**** Timer Elapsed", DALogLevel.Trace,
                      MethodBase.GetCurrentMethod().Name);

            _tasks = new ConcurrentBag<Task>();

            Task task = null;
            if (_config.InetSpeedTest.Enabled)
            {
                DeviceAnalyticsService.Log(LogCat.Startup, "Task Run Speedtest", DALogLevel.Trace,
                      MethodBase.GetCurrentMethod().Name);

                // Passing the token means that if it is already cancelled, the task never runs its
                // body.
                task = Task.Run(() =>
                {
                    SpeedTest.DoSpeedTest(_config, _ai, _startupServiceDateTime, _manualResetEvent, _cancellationToken);
                }, _cancellationToken);
                _tasks.Add(task);

                DeviceAnalyticsService.Log(LogCat.Startup, "Task Run ISPDiscovery", DALogLevel.Trace,
                      MethodBase.GetCurrentMethod().Name);
                task = Task.Run(() =>
                {
                    ISPDiscovery.DoIspDiscovery(_config, _ai, _startupServiceDateTime, _manualResetEvent, _cancellationToken);
                }, _cancellationToken);
                _tasks.Add(task);
            }

            if (_config.EnableSoftwareInventory)
            {
                DeviceAnalyticsService.Log(LogCat.Startup, "Task SoftwareInventory", DALogLevel.Debug,
                       MethodBase.GetCurrentMethod().Name);

                // The inventory gets no token, so once it has started it runs to completion
                // regardless of cancellation.
                task = Task.Run(() =>
                {
                    SoftwareInventory.DoSoftwareInventory(_ai, _startupServiceDateTime);
                }, _cancellationToken);
                _tasks.Add(task);
            }


            // The timer is disposed after its single firing and replaced, so a later Start can arm it again.
            _timerStartupDelay.Enabled = false;
            _timerStartupDelay.Dispose();
            _timerStartupDelay = new System.Timers.Timer() { Interval = _config.InetSpeedTest.Strategy1.DelaySec * 1000, AutoReset = false, Enabled = false };
            _timerStartupDelay.Elapsed += On_TimerStartupDelayElapsed;
        }

        public void Start()
        {
            DeviceAnalyticsService.Log(LogCat.Startup, "START Requested", DALogLevel.Debug,
                    MethodBase.GetCurrentMethod().Name);

            // The delay is read from config again on each Start, so a changed DelaySec applies to
            // the next arming.
            _timerStartupDelay.Interval = _config.InetSpeedTest.Strategy1.DelaySec * 1000;
            _timerStartupDelay.Enabled = true;
            _timerStartupDelay.Start();

            DeviceAnalyticsService.Log(LogCat.Startup, "Task Network Connectivity Tests", DALogLevel.Debug,
                   MethodBase.GetCurrentMethod().Name);

            // Connectivity tests start immediately, not after the delay; this task is not tracked
            // in _tasks and gets no token.
            Task.Run(()=>
            {
                Network.InetConnectionTest.DoInetConnectivtyTests(_config);
            });
        }

        /// <summary>
        /// After the timer has fired, this only stops its idle replacement; tasks already started
        /// are not cancelled.
        /// </summary>
        public void Stop()
        {
            DeviceAnalyticsService.Log(LogCat.Startup, "STOP Requested", DALogLevel.Debug,
                     MethodBase.GetCurrentMethod().Name);

            _timerStartupDelay.Stop();
            _timerStartupDelay.Enabled = false;
        }


    }
}
