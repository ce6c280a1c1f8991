using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.CompilerServices;
using System.Threading;
using Microsoft.ApplicationInsights.Extensibility;
using Newtonsoft.Json;
using PrileRex.Device.Network;
using PrileRex.Management.DataObjects;
using Shared.Comms;

[assembly: InternalsVisibleTo("ThinKiosk.Tests")]

namespace PrileRex.Device.Analytics
{
    public enum DALogLevel
    {
        Trace, Debug, Info, Information, Warning, Error, Critical
    }

    /// <summary>
    /// Hosts the analytics services: makes the telemetry sink, the local store and the services
    /// from one configuration, starts the local store first (it drops results until started),
    /// then the others, and stops them in reverse.
    /// </summary>
    public class DeviceAnalyticsService
    {
        public delegate void MsgCallback(IPCCommand command, string title, string body1, string body2, string footer, string error1, string error2);

        private readonly DeviceAnalyticsConfiguration _config;
        private readonly MsgCallback _msgCallback;
        private readonly ManualResetEvent _stopping = new ManualResetEvent(false);
        private readonly CancellationTokenSource _cancellation = new CancellationTokenSource();
        private readonly List<IService> _services = new List<IService>();
        private AppInsights _ai;

        public DeviceAnalyticsService(DeviceAnalyticsConfiguration config, MsgCallback msgCallback)
        {
            _config = config;
            _msgCallback = msgCallback;
        }

        public void Start()
        {
            NetUtil.PublicAddressUrl = _config.IspDiscovery.PublicAddressUrl;
            WhoisClient.Server = _config.IspDiscovery.WhoisServer;
            _ai = new AppInsights(new TelemetryConfiguration { ConnectionString = _config.AppInsightsConnectionString });

            LocalStorage ls = null;
            StartService(() => ls = new LocalStorage(_config, _ai));
            StartService(() => new PingService(_config, _ai, ls, _stopping));
            StartService(() => new StandardMetricsService(_config, _ai, ls));
            StartService(() => new WinPerfService(_config, _ai));
            StartService(() => new WinEventService(_config, _ai));
            StartService(() => new StartupUpService(_config, _ai, _stopping, _cancellation.Token));
            StartService(() => new UserNotificationService(_config, _ai, ls, _msgCallback));
        }

        /// <summary>A service that fails to start (e.g. on a Windows-only API) is logged and left out.</summary>
        private void StartService(Func<IService> create)
        {
            try
            {
                var service = create();
                Log(LogCat.DAService, "Starting " + service.ServiceName, DALogLevel.Information);
                _services.Add(service);
                service.Start();
            }
            catch (Exception ex)
            {
                Log(LogCat.DAService, "start failed: " + ex.GetType().Name + ": " + ex.Message, DALogLevel.Error);
            }
        }

        public void Stop()
        {
            _stopping.Set();
            _cancellation.Cancel();
            for (int i = _services.Count - 1; i >= 0; i--)
            {
                try { _services[i].Stop(); }
                catch (Exception ex) { Log(LogCat.DAService, _services[i].ServiceName + " stop: " + ex.Message, DALogLevel.Error); }
            }
            _ai.Flush();
        }

        public static void Log(LogCat logCat, string message, DALogLevel level, string method = null)
        {
            Console.WriteLine($"{DateTime.Now:HH:mm:ss.fff} {level,-11} {logCat}{(method == null ? "" : "." + method)}: {message}");
        }

        /// <summary>
        /// Runs the services with the settings in DeviceAnalytics.json (or the file named by the
        /// first argument) until Ctrl+C; user notifications are written to the console.
        /// </summary>
        public static void Main(string[] args)
        {
            var file = args.Length > 0 ? args[0] : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DeviceAnalytics.json");
            var config = JsonConvert.DeserializeObject<DeviceAnalyticsConfiguration>(File.ReadAllText(file));
            var service = new DeviceAnalyticsService(config, (command, title, body1, body2, footer, error1, error2) =>
                Log(LogCat.UserNotify, $"{command}: {title} | {body1} | {body2} | {footer}", DALogLevel.Warning));

            var quit = new ManualResetEvent(false);
            Console.CancelKeyPress += (s, e) => { e.Cancel = true; quit.Set(); };
            service.Start();
            quit.WaitOne();
            service.Stop();
        }
    }
}
