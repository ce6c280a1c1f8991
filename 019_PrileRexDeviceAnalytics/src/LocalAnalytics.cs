using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using PrileRex.Management.DataObjects;

namespace PrileRex.Device.Analytics
{
    /// <summary>
    /// Reads the local store that LocalStorage fills to tell whether CPU, memory or a ping target
    /// is in alarm: the latest sample newer than the given time is over its threshold.
    /// </summary>
    internal static class LocalAnalytics
    {
        private static string ConnectionString => "Data Source=" + Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "ts.device.analytics.db") + ";Version=3;";

        public static bool IsCpuInAlarm(DeviceAnalyticsConfiguration config, DateTimeOffset since)
        {
            return LatestPerf("cpu_usage_time", since) > config.UserNotifications.CpuThresholdPercent;
        }

        public static bool IsMemInAlarm(DeviceAnalyticsConfiguration config, DateTimeOffset since)
        {
            return LatestPerf("mem_used_percent", since) > config.UserNotifications.MemThresholdPercent;
        }

        /// <summary>One item per notifying target whose latest ping is slower than its threshold or lost packets.</summary>
        public static List<ContextItem> GetCurrentLatencyAlarms(DeviceAnalyticsConfiguration config, DateTimeOffset since, List<PingTarget> pingTargets)
        {
            var alarms = new List<ContextItem>();
            try
            {
                using (var conn = new SQLiteConnection(ConnectionString))
                {
                    conn.Open();
                    foreach (var pt in pingTargets.ToList().Where(t => t.EnableUserNotification))
                    {
                        var cmd = conn.CreateCommand();
                        cmd.CommandText = "SELECT PingAvg, PingLoss FROM tsPingData WHERE HostName = @host AND Timestamp > @since ORDER BY Timestamp DESC LIMIT 1";
                        cmd.Parameters.AddWithValue("@host", pt.Host);
                        cmd.Parameters.AddWithValue("@since", since.ToUnixTimeMilliseconds());
                        using (var reader = cmd.ExecuteReader())
                        {
                            if (reader.Read() && (reader.GetInt64(0) > pt.ThresholdMs || reader.GetInt64(1) > 0))
                                alarms.Add(new ContextItem { Name = string.IsNullOrEmpty(pt.Label) ? pt.Host : pt.Label, Value = $"{reader.GetInt64(0)} ms, {reader.GetInt64(1)} lost" });
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                DeviceAnalyticsService.Log(LogCat.LocalAnalytics, "latency: " + ex.Message, DALogLevel.Error);
            }
            return alarms;
        }

        private static double LatestPerf(string measurement, DateTimeOffset since)
        {
            try
            {
                using (var conn = new SQLiteConnection(ConnectionString))
                {
                    conn.Open();
                    var cmd = conn.CreateCommand();
                    cmd.CommandText = "SELECT value FROM tsPerfData WHERE measurement = @m AND Timestamp > @since ORDER BY Timestamp DESC LIMIT 1";
                    cmd.Parameters.AddWithValue("@m", measurement);
                    cmd.Parameters.AddWithValue("@since", since.ToUnixTimeMilliseconds());
                    var value = cmd.ExecuteScalar();
                    return value == null || value is DBNull ? 0 : Convert.ToDouble(value);
                }
            }
            catch (Exception ex)
            {
                DeviceAnalyticsService.Log(LogCat.LocalAnalytics, measurement + ": " + ex.Message, DALogLevel.Error);
                return 0;
            }
        }
    }
}
