using System;
using System.Collections.Generic;
using Microsoft.ApplicationInsights;
using Microsoft.ApplicationInsights.DataContracts;
using Microsoft.ApplicationInsights.Extensibility;

namespace PrileRex.Device.Analytics
{
    /// <summary>
    /// The telemetry sink of every service: metrics and traces go to Application Insights, with
    /// their context items as custom properties.
    /// </summary>
    internal class AppInsights
    {
        private readonly TelemetryClient _client;

        public AppInsights(TelemetryConfiguration configuration)
        {
            _client = new TelemetryClient(configuration);
        }

        public void AddMetric(AiMetric metric)
        {
            var t = new MetricTelemetry { Name = metric.Name, Sum = metric.Sum, Count = 1, Timestamp = metric.TimeStamp };
            AddContext(t.Properties, metric.addContextItems);
            _client.TrackMetric(t);
        }

        public void AddTrace(AiTrace trace)
        {
            var t = new TraceTelemetry(trace.Message ?? string.Empty, trace.Severity) { Timestamp = trace.TimeStamp };
            AddContext(t.Properties, trace.addContextItems);
            _client.TrackTrace(t);
        }

        public void Flush()
        {
            _client.Flush();
        }

        private static void AddContext(IDictionary<string, string> properties, List<ContextItem> items)
        {
            if (items == null)
                return;
            foreach (var item in items)
                properties[item.Name] = item.Value;
        }

        /// <summary>
        /// Maps an event-log level (1 critical, 2 error, 3 warning, 4 information, 5 verbose) to a
        /// trace severity.
        /// </summary>
        public static SeverityLevel LogLevelToAi(int level)
        {
            switch (level)
            {
                case 1: return SeverityLevel.Critical;
                case 2: return SeverityLevel.Error;
                case 3: return SeverityLevel.Warning;
                case 5: return SeverityLevel.Verbose;
                default: return SeverityLevel.Information;
            }
        }
    }

    public class AiMetric
    {
        public DateTimeOffset TimeStamp { get; set; }
        public string Name { get; set; }
        public double Sum { get; set; }
        public List<ContextItem> addContextItems { get; set; }
    }

    public class AiTrace
    {
        public DateTimeOffset TimeStamp { get; set; }
        public string Message { get; set; }
        public SeverityLevel Severity { get; set; }
        public List<ContextItem> addContextItems { get; set; }
    }

    public class ContextItem
    {
        public string Name { get; set; }
        public string Value { get; set; }
    }

    public static class AiLogger
    {
        /// <summary>The LogCat value of the traces that the services send.</summary>
        public enum DEPACat
        {
            UserNotify, Inventory
        }
    }
}
