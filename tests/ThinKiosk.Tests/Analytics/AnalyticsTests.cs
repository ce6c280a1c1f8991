using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using Microsoft.ApplicationInsights.Channel;
using Microsoft.ApplicationInsights.DataContracts;
using Microsoft.ApplicationInsights.Extensibility;
using Microsoft.Win32;
using PrileRex.Device.Analytics;
using PrileRex.Device.Network;
using PrileRex.Management.DataObjects;
using Xunit;

namespace ThinKiosk.Tests.Analytics
{
    /// <summary>
    /// Each test has its own local store (LocalApplicationData points at a new folder); they run
    /// apart from other tests, as they set the process's environment and console.
    /// </summary>
    [CollectionDefinition("Analytics", DisableParallelization = true)]
    [Collection("Analytics")]
    public class AnalyticsTests : IDisposable
    {
        private readonly string _dir = Path.Combine(Path.GetTempPath(), "da-tests-" + Guid.NewGuid().ToString("N"));
        private readonly Capture _channel = new Capture();
        private readonly AppInsights _ai;
        private readonly DeviceAnalyticsConfiguration _config = new DeviceAnalyticsConfiguration();

        public AnalyticsTests()
        {
            Directory.CreateDirectory(_dir);
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", _dir);
            _ai = new AppInsights(new TelemetryConfiguration { InstrumentationKey = "tests", TelemetryChannel = _channel });
        }

        public void Dispose()
        {
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", null);
        }

        [Fact]
        public void LocalStorageKeepsResultsUntilTheyAgeOut()
        {
            _config.LocalDataConfig.MaintIntervalSec = 1;
            _config.LocalDataConfig.AgeOutSeconds = 60;
            var ls = new LocalStorage(_config, _ai);
            ls.AddPerfResults(Metrics("cpu_usage_time", 1), DateTimeOffset.UtcNow).Wait();   // before Start: dropped
            ls.Start();
            ls.AddPerfResults(Metrics("cpu_usage_time", 42), DateTimeOffset.UtcNow.AddMinutes(-5)).Wait();
            ls.AddPerfResults(Metrics("cpu_usage_time", 7), DateTimeOffset.UtcNow).Wait();
            Assert.Equal(2L, Scalar("SELECT COUNT(*) FROM tsPerfData"));

            WaitFor(() => Scalar("SELECT COUNT(*) FROM tsPerfData") == 1);
            ls.Stop();
            Assert.Equal(7L, Scalar("SELECT value FROM tsPerfData"));
        }

        [Fact]
        public void PingServiceStoresLatencyAndReportsAnUnreachableTargetAsLoss()
        {
            _config.PingService.Count = 2;
            _config.PingService.PingTarget.Add(new PingTarget { Host = "127.0.0.1", Label = "loopback", ThresholdMs = 100 });
            _config.PingService.PingTarget.Add(new PingTarget { Host = "no..such..host", Label = "unreachable", ThresholdMs = 100 });
            var ls = new LocalStorage(_config, _ai);
            ls.Start();
            var ping = new PingService(_config, _ai, ls, new ManualResetEvent(false));
            ping.Start();
            WaitFor(() => Scalar("SELECT COUNT(*) FROM tsPingData") == 2);
            ping.Stop();

            Assert.Equal(0L, Scalar("SELECT PingLoss FROM tsPingData WHERE HostName = '127.0.0.1'"));
            Assert.True(Scalar("SELECT PingAvg FROM tsPingData WHERE HostName = '127.0.0.1'") >= 0);
            Assert.Equal(2L, Scalar("SELECT PingLoss FROM tsPingData WHERE HostName = 'no..such..host'"));
            var loss = _channel.Metrics("ping_percent_packet_loss").Single(m => m.Properties["label"] == "unreachable");
            Assert.Equal(100, loss.Sum);
        }

        [Fact]
        public void StandardMetricsAreSentAndStored()
        {
            _config.WinMetricsService.IntervalSec = 1;
            var ls = new LocalStorage(_config, _ai);
            ls.Start();
            var metrics = new StandardMetricsService(_config, _ai, ls);
            metrics.Start();
            WaitFor(() => Scalar("SELECT COUNT(*) FROM tsPerfData WHERE measurement = 'cpu_usage_time'") > 0);
            metrics.Stop();
            Assert.NotEmpty(_channel.Metrics("cpu_usage_time"));
            Assert.NotEmpty(_channel.Metrics("net_bytes_recv"));
        }

        [Fact]
        public void WinPerfSamplesTheConfiguredCounters()
        {
            _config.WinMetricsService.IntervalSec = 1;
            _config.WinMetricsService.CustomCounters.Add(new PerfCounter { Description = "Processor time", Objectname = "Processor", Counter = "% Processor Time", Instance = "_Total" });
            var log = new StringWriter();
            var console = Console.Out;
            Console.SetOut(TextWriter.Synchronized(log));
            try
            {
                var perf = new WinPerfService(_config, _ai);
                perf.Start();
                WaitFor(() => log.ToString().Contains("Next Val for Processor time ->"));
                perf.Stop();
            }
            finally
            {
                Console.SetOut(console);
            }
        }

        [Fact]
        public void StartupSendsTheSoftwareInventory()
        {
            const string key = @"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\ThinKioskAnalyticsTest";
            using (var hklm = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64))
            using (var app = hklm.CreateSubKey(key))
            {
                app.SetValue("DisplayName", "Analytics Test App");
                app.SetValue("DisplayVersion", "1.2.3");
            }
            try
            {
                _config.InetSpeedTest.Strategy1.DelaySec = 1;
                _config.EnableSoftwareInventory = true;
                var startup = new StartupUpService(_config, _ai, new ManualResetEvent(false), CancellationToken.None);
                startup.Start();
                WaitFor(() => _channel.Traces().Any(t => t.Message == "Analytics Test App [1.2.3] (PerMachine)"));

                // Stopped and started again after the delay has fired: the inventory is sent again.
                startup.Stop();
                startup.Start();
                WaitFor(() => _channel.Traces().Count(t => t.Message == "Analytics Test App [1.2.3] (PerMachine)") == 2);
            }
            finally
            {
                using (var hklm = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64))
                    hklm.DeleteSubKey(key, false);
            }
        }

        [Fact]
        public void IspDiscoveryReportsTheWhoisOrganisationOfThePublicAddress()
        {
            var whois = new TcpListener(IPAddress.Loopback, 0);
            whois.Start();
            whois.AcceptTcpClientAsync().ContinueWith(t =>
            {
                using (var c = t.Result)
                {
                    var query = new StreamReader(c.GetStream()).ReadLine();
                    var answer = Encoding.ASCII.GetBytes(query == "198.51.100.7" ? "NetRange: 198.51.100.0/24\r\nOrgName: Example Net\r\nOrgId: EXN-1\r\n" : "No match\r\n");
                    c.GetStream().Write(answer, 0, answer.Length);
                }
            });
            var port = FreePort();
            var http = new HttpListener();
            http.Prefixes.Add($"http://127.0.0.1:{port}/");
            http.Start();
            http.GetContextAsync().ContinueWith(t =>
            {
                var body = Encoding.ASCII.GetBytes("198.51.100.7\n");
                t.Result.Response.OutputStream.Write(body, 0, body.Length);
                t.Result.Response.Close();
            });
            NetUtil.PublicAddressUrl = $"http://127.0.0.1:{port}/ip";
            WhoisClient.Server = "127.0.0.1:" + ((IPEndPoint)whois.LocalEndpoint).Port;
            try
            {
                ISPDiscovery.DoIspDiscovery(_config, _ai, DateTimeOffset.UtcNow, new ManualResetEvent(false), CancellationToken.None);
                WaitFor(() => _channel.Metrics("internet_provider").Any());
                var isp = _channel.Metrics("internet_provider").Single();
                Assert.Equal("Example Net", isp.Properties["ispOrgName"]);
                Assert.Equal("EXN-1", isp.Properties["ispOrgId"]);
            }
            finally
            {
                http.Stop();
                whois.Stop();
            }
        }

        [Fact]
        public void UserIsNotifiedOfAStoredLatencyAlarm()
        {
            _config.UserNotifications.CheckIntervalSec = 1;
            _config.UserNotifications.EnableDetailedMessages = true;
            _config.UserNotifications.MessageTitle = "Device health";
            _config.PingService.PingTarget.Add(new PingTarget { Host = "slow.example", Label = "Slow link", ThresholdMs = 100, EnableUserNotification = true });
            _config.PingService.PingTarget.Add(new PingTarget { Host = "fast.example", Label = "Fast link", ThresholdMs = 100, EnableUserNotification = true });
            var ls = new LocalStorage(_config, _ai);
            ls.Start();
            ls.AddPingResults(new List<PingTaskResults>
            {
                new PingTaskResults { host = "slow.example", Label = "Slow link", avgMs = 500 },
                new PingTaskResults { host = "fast.example", Label = "Fast link", avgMs = 20 },
            }, DateTimeOffset.UtcNow).Wait();

            var messages = new BlockingCollection<string[]>();
            var notify = new UserNotificationService(_config, _ai, ls, (cmd, title, b1, b2, footer, e1, e2) => messages.Add(new[] { cmd.ToString(), title, b1, b2 }));
            notify.Start();
            Assert.True(messages.TryTake(out var message, 60000));
            notify.Stop();

            Assert.Equal(new[] { "GenericMessage", "Device health", "Network Health", "Network Alerts: [Slow link] " }, message);
            Assert.Contains(_channel.Traces(), t => t.Properties["EventId"] == "110");
        }

        private static List<AiMetric> Metrics(string name, double value)
        {
            return new List<AiMetric> { new AiMetric { Name = name, Sum = value } };
        }

        private long Scalar(string sql)
        {
            using (var conn = new SQLiteConnection("Data Source=" + Path.Combine(_dir, "ts.device.analytics.db")))
            {
                conn.Open();
                var cmd = conn.CreateCommand();
                cmd.CommandText = sql;
                return Convert.ToInt64(cmd.ExecuteScalar());
            }
        }

        private static void WaitFor(Func<bool> condition)
        {
            for (int i = 0; i < 600 && !Holds(condition); i++)
                Thread.Sleep(100);
            Assert.True(condition());
        }

        // A read that meets the service's write lock is tried again.
        private static bool Holds(Func<bool> condition)
        {
            try { return condition(); }
            catch (SQLiteException) { return false; }
        }

        private static int FreePort()
        {
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            var port = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return port;
        }

        /// <summary>Collects what the telemetry client sends.</summary>
        private class Capture : ITelemetryChannel
        {
            private readonly ConcurrentQueue<ITelemetry> _items = new ConcurrentQueue<ITelemetry>();
            public bool? DeveloperMode { get; set; }
            public string EndpointAddress { get; set; }
            public void Send(ITelemetry item) => _items.Enqueue(item);
            public void Flush() { }
            public void Dispose() { }
            public List<MetricTelemetry> Metrics(string name) => _items.OfType<MetricTelemetry>().Where(m => m.Name == name).ToList();
            public List<TraceTelemetry> Traces() => _items.OfType<TraceTelemetry>().ToList();
        }
    }
}
