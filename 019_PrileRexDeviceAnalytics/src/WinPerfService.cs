/*
 * Reads the Windows performance counters listed in the configuration on a timer and logs each
 * value. Start creates a PerformanceCounter for every configured counter, pairs it with its config
 * entry in a PerfDef, then starts the timer. Each tick samples every counter with NextValue, and
 * Stop halts the timer before closing the counters.
 */
using System.Collections.Generic;
using System.Diagnostics;
using PrileRex.Management.DataObjects;
using System.Timers;
using PrileRex.Device.Analytics.Properties;

namespace PrileRex.Device.Analytics
{
    /// <summary>
    /// Pairs a live counter with the configuration entry it was built from; that entry's
    /// Description is used in log lines.
    /// </summary>
    public class PerfDef
    {
        public PerformanceCounter PerformanceCounter { get; set; }
        public PerfCounter PerfCounter { get; set; }
    }

    internal class WinPerfService : IService
    {
        private DeviceAnalyticsConfiguration _config;
        private AppInsights _ai;
        public string ServiceName { get; } = "WinPerfService";

        Timer Timer = new Timer();
        List<PerfDef> perfDefs = new List<PerfDef>();

        public WinPerfService(DeviceAnalyticsConfiguration config, AppInsights appInsights)
        {
            _config = config;
            _ai = appInsights;

            // Converts seconds to milliseconds, e.g. 15 becomes 15000.
            Timer.Interval = (_config.WinMetricsService.IntervalSec * 1000);
            Timer.Elapsed += On_TimerElapsed;
        }

        public void Start()
        {
            DeviceAnalyticsService.Log(LogCat.WinPerf, "*** Initialize WinPerf Counters ***", DALogLevel.Info);

            // Create the list of counters from the config            
            foreach (PerfCounter pc in _config.WinMetricsService.CustomCounters)
            {
                DeviceAnalyticsService.Log(LogCat.WinPerf, "Init Counter => " + pc.Description, DALogLevel.Info);
                // Object, counter and instance names come straight from config.
                PerformanceCounter p = new PerformanceCounter(pc.Objectname, pc.Counter, pc.Instance);
                p.BeginInit();
                PerfDef pd = new PerfDef()
                {
                    PerfCounter = pc,
                    PerformanceCounter = p
                };
                perfDefs.Add(pd);
            }            

            Timer.Start();
        }

        private void On_TimerElapsed(object source, ElapsedEventArgs e)
        {
            DeviceAnalyticsService.Log(LogCat.WinPerf, "Timer Elapsed ***", DALogLevel.Info, "On_TimerElapsed");

            foreach (PerfDef pd in perfDefs)
            {
                float f;
                try
                {
                    // For rate counters the first NextValue usually returns 0 because it needs two
                    // samples. Values are only logged here, not uploaded.
                    f = pd.PerformanceCounter.NextValue();
                }
                catch (System.Exception ex)
                {
                    DeviceAnalyticsService.Log(LogCat.WinPerf, ex.Message, DALogLevel.Error);
                    // A failing counter is logged and skipped, so the remaining counters are still
                    // sampled.
                    continue;
                }
                DeviceAnalyticsService.Log(LogCat.WinPerf, string.Format("Next Val for {0} -> {1}", pd.PerfCounter.Description, f), DALogLevel.Debug);
            }
        }

        public void Stop()
        {
            // The timer is stopped before the counters are closed. The try around the loop
            // discards any close error and ends the loop.
            Timer.Stop();            
            try
            {
                foreach (PerfDef pd in perfDefs)
                {
                    DeviceAnalyticsService.Log(LogCat.WinPerf, "Stopping Counter -> " + pd.PerfCounter.Description, DALogLevel.Info);
                    pd.PerformanceCounter.Close();
                }
            }
            catch { }
        }
    }
}
