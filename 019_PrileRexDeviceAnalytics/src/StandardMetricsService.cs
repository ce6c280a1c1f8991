/*
 * Samples Windows performance counters on a repeating timer and reports each reading both as an
 * Application Insights metric and to local storage. The constructor pairs a PerfCounter, which
 * holds a description and a metric name, with a PerformanceCounter for CPU time, available memory,
 * disk read and write bytes, and bytes sent and received for each network adapter; any counter
 * that cannot be created is logged and left out of the list. Start reads total visible memory
 * through WMI, primes every counter and only then starts the timer. Each tick reports all counters
 * directly except memory, whose available-MB reading is converted to a used percentage against
 * that total. Stop halts the timer and closes the counters.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Management;
using System.Reflection;
using System.Threading;
using System.Timers;
using PrileRex.Device.Hardware;
using PrileRex.Device.Network;
using PrileRex.Management.DataObjects;
using PrileRex.Management.Interface.Client.AppInsights;

namespace PrileRex.Device.Analytics
{
    class StandardMetricsService : IService
    {
        DeviceAnalyticsConfiguration _config;
        AppInsights _ai;
        LocalStorage _ls;
        /// <summary>
        /// System.Timers.Timer keeps AutoReset true by default, so On_TimerElapsed fires again
        /// every interval until Stop.
        /// </summary>
        private System.Timers.Timer Timer = new System.Timers.Timer();

        public string ServiceName { get; } = "StandardMetricService";

        /// <summary>
        /// Built once in the constructor and then read by Start, by each tick and by Stop; entries
        /// keep the order in which they were added.
        /// </summary>
        private List<PerfDef> perfDefs = new List<PerfDef>();
        private readonly string CustomHelpMessage = " Rebuilding the Performance Counter Library (lodctr /r) may resolve this issue.  See https://kb.vendor.example/device-analytics-compatibility-issue/rebuild-performance-counter";

        /// <summary>
        /// Set by Start. A value of 0 means the total is unknown, and the tick handler then skips
        /// the memory metric.
        /// </summary>
        private double TotalVisibleMemoryMb { get; set; }

        public StandardMetricsService(DeviceAnalyticsConfiguration config, AppInsights appInsights, LocalStorage ls)
        {
            _config = config;
            _ai = appInsights;
            _ls = ls;

            // The Measurement string becomes the metric name. "mem_used_percent" is also matched
            // literally in On_TimerElapsed to pick out the memory row, so the two must stay equal.
            PerfCounter pcMemPercentUsed = new PerfCounter()
            {
                Description = "Memory % Utilization",
                Measurement = "mem_used_percent"
            };

            PerfCounter pcCpuPercentProcessorTime = new PerfCounter()
            {
                Description = "CPU % Processor Time",
                Measurement = "cpu_usage_time"
            };

            PerfCounter pcDiskWriteBytes = new PerfCounter()
            {
                Description = "Disk Write Bytes",
                Measurement = "diskio_write_bytes"
            };

            PerfCounter pcDiskReadBytes = new PerfCounter()
            {
                Description = "Disk Read Bytes",
                Measurement = "diskio_read_bytes"
            };

            // One instance is shared by every adapter's sent counter, so all adapters report under
            // the same metric name, with nothing in the metric naming the adapter.
            PerfCounter pcNetworkBytesSent = new PerfCounter()
            {
                Description = "Network Bytes Sent",
                Measurement = "net_bytes_sent"
            };

            PerfCounter pcNetworkBytesReceived = new PerfCounter()
            {
                Description = "Network Bytes Received",
                Measurement = "net_bytes_recv"
            };


            #region CPU_TIME
            try
            {
                // The "_Total" instance sums all processors. The constructor throws if the
                // category or counter does not exist, and the catch then leaves CPU out of
                // perfDefs.
                PerformanceCounter pc =
                    new PerformanceCounter("Processor Information",
                    "% Processor Time",
                     "_Total");

                perfDefs.Add(new PerfDef()
                {
                    PerfCounter = pcCpuPercentProcessorTime,
                    PerformanceCounter = pc
                });
            }
            catch (Exception e)
            {
                DeviceAnalyticsService.Log(LogCat.StdMetrics, e.Message, DALogLevel.Error,
                      MethodBase.GetCurrentMethod().Name);

                DeviceAnalyticsService.Log(LogCat.StdMetrics, CustomHelpMessage, DALogLevel.Error,
                      MethodBase.GetCurrentMethod().Name);
            }
            #endregion

            #region MEM_AVAIL_BYTES
            try
            {
                // This counter yields available megabytes, not a percentage, even though it is
                // paired with the mem_used_percent definition; the conversion happens in
                // On_TimerElapsed.
                PerformanceCounter perfCounterMemAvail =
                       new PerformanceCounter("Memory", "Available MBytes");

                perfDefs.Add(new PerfDef()
                {
                    PerfCounter = pcMemPercentUsed,
                    PerformanceCounter = perfCounterMemAvail,
                });
            }
            catch (Exception e)
            {
                DeviceAnalyticsService.Log(LogCat.StdMetrics, e.Message, DALogLevel.Error,
                      MethodBase.GetCurrentMethod().Name);

                DeviceAnalyticsService.Log(LogCat.StdMetrics, CustomHelpMessage, DALogLevel.Error,
                      MethodBase.GetCurrentMethod().Name);
            }
            #endregion

            #region DISK_INFO_READ
            try
            {
                PerformanceCounter perfCounterDiskRead =
                       new PerformanceCounter("PhysicalDisk", "Disk Read Bytes/sec", "_Total");

                perfDefs.Add(new PerfDef()
                {
                    PerfCounter = pcDiskReadBytes,
                    PerformanceCounter = perfCounterDiskRead
                });

            }
            catch (Exception e)
            {
                DeviceAnalyticsService.Log(LogCat.StdMetrics, e.Message, DALogLevel.Error,
                      MethodBase.GetCurrentMethod().Name);

                DeviceAnalyticsService.Log(LogCat.StdMetrics, CustomHelpMessage, DALogLevel.Error,
                     MethodBase.GetCurrentMethod().Name);
            }
            #endregion

            #region DISK_INFO_WRITE
            try
            {
                PerformanceCounter perfCounterDiskWrite =
                       new PerformanceCounter("PhysicalDisk", "Disk Write Bytes/sec", "_Total");

                perfDefs.Add(new PerfDef()
                {
                    PerfCounter = pcDiskWriteBytes,
                    PerformanceCounter = perfCounterDiskWrite
                });
            }
            catch (Exception e)
            {
                DeviceAnalyticsService.Log(LogCat.StdMetrics, e.Message, DALogLevel.Error,
                      MethodBase.GetCurrentMethod().Name);

                DeviceAnalyticsService.Log(LogCat.StdMetrics, CustomHelpMessage, DALogLevel.Error,
                      MethodBase.GetCurrentMethod().Name);
            }
            #endregion


            #region NET_INFO_SENT_RECEIVED

            // Each adapter name gets two counters, created in separate try blocks, so a failed
            // sent counter does not stop the received counter from being added.
            var interfacePerfCounters = Network.Interface.GetPerfCounterAdapters();
            foreach (var b in interfacePerfCounters)
            {
                DeviceAnalyticsService.Log(LogCat.StdMetrics, "Adding Sent/Received Counter for Network Interface [" + b + "]", DALogLevel.Debug,
                     MethodBase.GetCurrentMethod().Name);

                try
                {
                    PerformanceCounter perfCounterNetworkBytesSent =
                              new PerformanceCounter("Network Interface", "Bytes Sent/sec", b);

                    perfDefs.Add(new PerfDef()
                    {
                        PerfCounter = pcNetworkBytesSent,
                        PerformanceCounter = perfCounterNetworkBytesSent
                    });
                }
                catch (Exception e)
                {
                    DeviceAnalyticsService.Log(LogCat.StdMetrics, e.Message, DALogLevel.Error,
                          MethodBase.GetCurrentMethod().Name);

                    DeviceAnalyticsService.Log(LogCat.StdMetrics, CustomHelpMessage, DALogLevel.Error,
                          MethodBase.GetCurrentMethod().Name);
                }

                try
                {
                    PerformanceCounter perfCounterNetworkBytesRec =
                             new PerformanceCounter("Network Interface", "Bytes Received/sec", b);

                    perfDefs.Add(new PerfDef()
                    {
                        PerfCounter = pcNetworkBytesReceived,
                        PerformanceCounter = perfCounterNetworkBytesRec
                    });
                }
                catch (Exception e)
                {
                    DeviceAnalyticsService.Log(LogCat.StdMetrics, e.Message, DALogLevel.Error,
                         MethodBase.GetCurrentMethod().Name);

                    DeviceAnalyticsService.Log(LogCat.StdMetrics, CustomHelpMessage, DALogLevel.Error,
                         MethodBase.GetCurrentMethod().Name);
                }
            }
            #endregion

            // The config value is in seconds; for example IntervalSec 60 gives 60000 ms.
            // Timer.Interval must be greater than zero, so 0 makes this setter throw.
            Timer.Interval = _config.WinMetricsService.IntervalSec * 1000;
            Timer.Elapsed += On_TimerElapsed;
        }

        public void Start()
        {
            // The memory total is read before the timer starts, so the first tick already has a
            // divisor for the percentage.
            TotalVisibleMemoryMb = GetAvailableMemoryMB();

            foreach (var pd in perfDefs)
            {
                DeviceAnalyticsService.Log(LogCat.StdMetrics, "Initialize Standard Metric -> " + pd.PerfCounter.Description, DALogLevel.Debug,
                      MethodBase.GetCurrentMethod().Name);

                pd.PerformanceCounter.BeginInit();
                // Rate counters such as bytes/sec need two readings, so this sample gives the
                // first NextValue on a tick a baseline to compute from.
                pd.PerformanceCounter.NextSample();
            }

            Timer.Start();
        }


        private void On_TimerElapsed(object source, ElapsedEventArgs e)
        {
            DeviceAnalyticsService.Log(LogCat.StdMetrics, "Timer Elapsed ***", DALogLevel.Debug,
                     MethodBase.GetCurrentMethod().Name);

            // A single timestamp is shared by every metric of this tick and by the local storage
            // batch, so they line up as one sample set.
            var timeStamp = DateTimeOffset.UtcNow;
            var ailist = new List<AiMetric>();
            // The memory row is left out here because its raw value is available MB; it is
            // reported as a percentage below.
            foreach (var pd in perfDefs.FindAll(v => v.PerfCounter.Measurement != "mem_used_percent"))
            {
                float val;
                try
                {
                    val = pd.PerformanceCounter.NextValue();
                }
                catch (Exception ex)
                {
                    DeviceAnalyticsService.Log(LogCat.StdMetrics, ex.Message, DALogLevel.Error,
                          MethodBase.GetCurrentMethod().Name);
                    // A counter that fails to read is logged and skipped for this tick only; the
                    // other counters are still reported.
                    continue;
                }
                DeviceAnalyticsService.Log(LogCat.StdMetrics, $"Perf Counter : {pd.PerfCounter.Measurement} => {val}", DALogLevel.Debug,
                      MethodBase.GetCurrentMethod().Name);

                var test = new AiMetric();
                test.TimeStamp = timeStamp;
                test.Name = pd.PerfCounter.Measurement;
                test.Sum = val;
                _ai.AddMetric(test);

                ailist.Add(test);
            }

            // Find returns null when the memory counter could not be created, and the memory
            // metric is then skipped.
            var memRow = perfDefs.Find(v => v.PerfCounter.Measurement == "mem_used_percent");
            // Without the total (WMI failed) no percentage can be made.
            if (memRow != null && this.TotalVisibleMemoryMb > 0)
            {
                var val = memRow.PerformanceCounter.NextValue();
                // For example, a total of 16384 MB with 4096 MB available gives (1 - 4096/16384) *
                // 100 = 75.00, rounded to two places.
                var ratio = Math.Round((1 - val / this.TotalVisibleMemoryMb) * 100, 2);
                var test = new AiMetric();
                test.TimeStamp = timeStamp;
                test.Name = "mem_used_percent";
                test.Sum = ratio;
                _ai.AddMetric(test);

                ailist.Add(test);
            }



            // The list can be empty if every counter failed; it is passed on anyway together with
            // the tick's timestamp.
            _ls.AddPerfResults(ailist, timeStamp);
        }


        public void Stop()
        {
            // The timer is stopped first so that no new tick begins reading counters that are
            // about to be closed.
            Timer.Stop();

            try
            {
                // Any exception while closing is swallowed, and counters after the failing one in
                // the list are then not closed.
                foreach (var pd in perfDefs)
                {
                    DeviceAnalyticsService.Log(LogCat.StdMetrics, "Stopping Counter -> " + pd.PerfCounter.Description, DALogLevel.Debug,
                           MethodBase.GetCurrentMethod().Name);

                    pd.PerformanceCounter.Close();
                }
            }
            catch
            {
            }
        }


        /// <summary>
        /// Returns total visible memory, not available memory. WMI reports it in KB, e.g. 16777216
        /// KB becomes 16384 MB. Returns 0 when the query fails or returns no rows, and then no
        /// memory metric is sent.
        /// </summary>
        private double GetAvailableMemoryMB()
        {
            try
            {

                ObjectQuery wmiObjectQuery = new ObjectQuery("SELECT * FROM Win32_OperatingSystem");
                ManagementObjectSearcher searcher = new ManagementObjectSearcher(wmiObjectQuery);
                // Only the first row is used, because the method returns from inside the loop.
                foreach (ManagementObject result in searcher.Get())
                {
                    var totalSizeMb = Math.Round(Convert.ToDouble(result["TotalVisibleMemorySize"]) / 1024, 2);
                    DeviceAnalyticsService.Log(LogCat.StdMetrics, $"Total Visible Memory : {totalSizeMb} MB", DALogLevel.Debug,
                                MethodBase.GetCurrentMethod().Name);

                    return totalSizeMb;
                }
            }
            catch (Exception e)
            {
                DeviceAnalyticsService.Log(LogCat.Startup, "GetMem: " + e.Message, DALogLevel.Error,
                       MethodBase.GetCurrentMethod().Name);
            }

            return 0;
        }
    }
}
