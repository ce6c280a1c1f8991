using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Net;
using System.Threading;
using PrileRex.Management.DataObjects;

namespace PrileRex.Device.Analytics
{
    /// <summary>
    /// A speed test against a LibreSpeed-style server: latency from small requests to empty.php,
    /// download from garbage.php, upload as a POST to empty.php. The three results go to
    /// Application Insights under the startup correlation time.
    /// </summary>
    internal class LibreSpeedTest
    {
        private const int PingCount = 5;
        private const int DownloadChunksMb = 8;
        private const int UploadBytes = 4 * 1024 * 1024;

        private readonly DeviceAnalyticsConfiguration _config;
        private readonly AppInsights _ai;
        private readonly DateTimeOffset _dto;
        private readonly ManualResetEvent _stopping;
        private readonly CancellationToken _cancellationToken;

        public LibreSpeedTest(DeviceAnalyticsConfiguration config, AppInsights appInsights, DateTimeOffset startUpCorrelationDateTime, ManualResetEvent manualResetEvent, CancellationToken cancellationToken)
        {
            _config = config;
            _ai = appInsights;
            _dto = startUpCorrelationDateTime;
            _stopping = manualResetEvent;
            _cancellationToken = cancellationToken;
        }

        public void DoSpeedTest1()
        {
            var server = _config.InetSpeedTest.Strategy1.ServerUrl;
            DeviceAnalyticsService.Log(LogCat.InetSpeed, "Speed test against " + server, DALogLevel.Information);
            try
            {
                var baseUri = new Uri(server.EndsWith("/") ? server : server + "/");
                using (var wc = new WebClient())
                {
                    var pings = new List<long>();
                    for (int i = 0; i < PingCount; i++)
                    {
                        var sw = Stopwatch.StartNew();
                        wc.DownloadData(new Uri(baseUri, "empty.php?r=" + i));
                        pings.Add(sw.ElapsedMilliseconds);
                    }
                    CheckStop();

                    var dl = Stopwatch.StartNew();
                    var received = wc.DownloadData(new Uri(baseUri, "garbage.php?ckSize=" + DownloadChunksMb)).LongLength;
                    var downloadMbps = Mbps(received, dl.Elapsed);
                    CheckStop();

                    var ul = Stopwatch.StartNew();
                    wc.UploadData(new Uri(baseUri, "empty.php"), new byte[UploadBytes]);
                    var uploadMbps = Mbps(UploadBytes, ul.Elapsed);

                    DeviceAnalyticsService.Log(LogCat.InetSpeed, $"ping {pings.Average():0} ms, download {downloadMbps:0.0} Mbit/s, upload {uploadMbps:0.0} Mbit/s", DALogLevel.Information);
                    Send("inet_speed_ping_ms", Math.Round(pings.Average()), server);
                    Send("inet_speed_download_mbps", downloadMbps, server);
                    Send("inet_speed_upload_mbps", uploadMbps, server);
                }
            }
            catch (Exception ex)
            {
                DeviceAnalyticsService.Log(LogCat.InetSpeed, "speedtest: " + ex.Message, DALogLevel.Error);
            }
        }

        private void CheckStop()
        {
            _cancellationToken.ThrowIfCancellationRequested();
            if (_stopping.WaitOne(0))
                throw new OperationCanceledException("service stopping");
        }

        private static double Mbps(long bytes, TimeSpan elapsed)
        {
            return Math.Round(bytes * 8 / 1000000.0 / Math.Max(elapsed.TotalSeconds, 0.001), 2);
        }

        private void Send(string name, double value, string server)
        {
            _ai.AddMetric(new AiMetric
            {
                TimeStamp = _dto,
                Name = name,
                Sum = value,
                addContextItems = new List<ContextItem> { new ContextItem { Name = "server", Value = server } }
            });
        }
    }
}
