using System.Collections.Generic;

namespace PrileRex.Management.DataObjects
{
    /// <summary>
    /// Settings of the device analytics services, read by the host from DeviceAnalytics.json.
    /// The addresses of the telemetry, speed-test, public-address and whois servers are settings
    /// too; none is built in.
    /// </summary>
    public class DeviceAnalyticsConfiguration
    {
        public string AppInsightsConnectionString { get; set; }
        public LocalDataSettings LocalDataConfig { get; set; } = new LocalDataSettings();
        public PingServiceSettings PingService { get; set; } = new PingServiceSettings();
        public WinMetricsServiceSettings WinMetricsService { get; set; } = new WinMetricsServiceSettings();
        public InetSpeedTestSettings InetSpeedTest { get; set; } = new InetSpeedTestSettings();
        public bool EnableSoftwareInventory { get; set; }
        public IspDiscoverySettings IspDiscovery { get; set; } = new IspDiscoverySettings();
        public InetConnectionTestSettings InetConnectionTest { get; set; } = new InetConnectionTestSettings();
        public UserNotificationSettings UserNotifications { get; set; } = new UserNotificationSettings();
        public WinEventServiceSettings WinEventService { get; set; } = new WinEventServiceSettings();
    }

    public class LocalDataSettings
    {
        public int MaintIntervalSec { get; set; } = 3600;
        public int AgeOutSeconds { get; set; } = 86400;
        public bool EmptyOnStartup { get; set; }
    }

    public class PingServiceSettings
    {
        public List<PingTarget> PingTarget { get; set; } = new List<PingTarget>();
        public int IntervalSec { get; set; } = 60;
        public int Count { get; set; } = 5;
        public LocalIspSettings LocalISP { get; set; } = new LocalIspSettings();
    }

    public class LocalIspSettings
    {
        public bool Enabled { get; set; }
        public string Label { get; set; }
        public int ThresholdMs { get; set; }
        public bool EnableUserNotification { get; set; }
        /// <summary>The address whose route is traced for the first public hop.</summary>
        public string RouteTarget { get; set; }
    }

    public class PingTarget
    {
        public string Host { get; set; }
        public string Label { get; set; }
        public int ThresholdMs { get; set; }
        public bool EnableUserNotification { get; set; }
    }

    public class WinMetricsServiceSettings
    {
        public int IntervalSec { get; set; } = 60;
        public List<PerfCounter> CustomCounters { get; set; } = new List<PerfCounter>();
    }

    public class PerfCounter
    {
        public string Description { get; set; }
        public string Measurement { get; set; }
        public string Objectname { get; set; }
        public string Counter { get; set; }
        public string Instance { get; set; }
    }

    public class InetSpeedTestSettings
    {
        public bool Enabled { get; set; }
        public SpeedTestStrategy Strategy1 { get; set; } = new SpeedTestStrategy();
    }

    public class SpeedTestStrategy
    {
        public int DelaySec { get; set; } = 60;
        /// <summary>Base address of the speed-test server (garbage.php, empty.php).</summary>
        public string ServerUrl { get; set; }
    }

    public class IspDiscoverySettings
    {
        /// <summary>Answers a GET with the caller's public address as plain text.</summary>
        public string PublicAddressUrl { get; set; }
        /// <summary>host[:port] of the whois server.</summary>
        public string WhoisServer { get; set; }
    }

    public class InetConnectionTestSettings
    {
        public List<string> Urls { get; set; } = new List<string>();
    }

    public class UserNotificationSettings
    {
        public int CheckIntervalSec { get; set; } = 60;
        public bool EnableCpuMemory { get; set; }
        public bool EnableDetailedMessages { get; set; }
        public string MessageTitle { get; set; }
        public string MessageFooter { get; set; }
        public double CpuThresholdPercent { get; set; } = 90;
        public double MemThresholdPercent { get; set; } = 90;
    }

    public class WinEventServiceSettings
    {
        public List<XPathQuery> XPathQuerys { get; set; } = new List<XPathQuery>();
    }

    public class XPathQuery
    {
        public string Name { get; set; }
        public string Path { get; set; }
        public string XpathSelect { get; set; }
    }
}
