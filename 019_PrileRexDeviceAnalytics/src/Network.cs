using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.NetworkInformation;
using System.Net.Sockets;
using System.Text;
using System.Threading.Tasks;
using PrileRex.Device.Analytics;
using PrileRex.Management.DataObjects;

namespace PrileRex.Device.Network
{
    public static class NetUtil
    {
        /// <summary>Set by the host from IspDiscovery.PublicAddressUrl.</summary>
        public static string PublicAddressUrl { get; set; }

        /// <summary>
        /// Traces the route to target with growing TTLs and returns the first hop whose IPv4
        /// address is public, or an empty string when there is none.
        /// </summary>
        public static string GetFirstPublicIP4(string target)
        {
            using (var ping = new Ping())
            {
                for (int ttl = 1; ttl <= 30; ttl++)
                {
                    var reply = ping.Send(target, 3000, new byte[32], new PingOptions(ttl, true));
                    if (reply.Address != null && reply.Address.AddressFamily == AddressFamily.InterNetwork && !IsPrivate(reply.Address))
                        return reply.Address.ToString();
                    if (reply.Status == IPStatus.Success)
                        break;
                }
            }
            return string.Empty;
        }

        private static bool IsPrivate(IPAddress address)
        {
            var b = address.GetAddressBytes();
            return b[0] == 0 || b[0] == 10 || b[0] == 127 || (b[0] == 169 && b[1] == 254) || (b[0] == 172 && b[1] >= 16 && b[1] < 32)
                || (b[0] == 192 && b[1] == 168) || (b[0] == 100 && b[1] >= 64 && b[1] < 128);
        }

        /// <summary>The address that the public-address server sees this machine calling from.</summary>
        public static string GetPublicAddress()
        {
            using (var wc = new WebClient())
                return wc.DownloadString(PublicAddressUrl).Trim();
        }
    }

    public static class Interface
    {
        /// <summary>Instance names of the "Network Interface" counter category; none where it can't be read.</summary>
        public static string[] GetPerfCounterAdapters()
        {
            try
            {
                return new PerformanceCounterCategory("Network Interface").GetInstanceNames();
            }
            catch (Exception ex)
            {
                DeviceAnalyticsService.Log(LogCat.StdMetrics, "adapters: " + ex.Message, DALogLevel.Error);
                return new string[0];
            }
        }
    }

    public static class InetConnectionTest
    {
        /// <summary>Fetches each configured address once and logs whether it answered, and how fast.</summary>
        public static void DoInetConnectivtyTests(DeviceAnalyticsConfiguration config)
        {
            foreach (var url in config.InetConnectionTest.Urls)
            {
                var sw = Stopwatch.StartNew();
                try
                {
                    var request = WebRequest.Create(url);
                    request.Timeout = 10000;
                    using (var response = (HttpWebResponse)request.GetResponse())
                        DeviceAnalyticsService.Log(LogCat.NetTest, $"{url} answered {(int)response.StatusCode} in {sw.ElapsedMilliseconds} ms", DALogLevel.Information);
                }
                catch (Exception ex)
                {
                    DeviceAnalyticsService.Log(LogCat.NetTest, $"{url} failed after {sw.ElapsedMilliseconds} ms: {ex.Message}", DALogLevel.Warning);
                }
            }
        }
    }

    public class WhoisResponse
    {
        public string OrganizationName { get; set; }
        public string OrgId { get; set; }
        public string Raw { get; set; }
    }

    /// <summary>Asks a whois server (RFC 3912) about a query and reads the organisation lines of its answer.</summary>
    public static class WhoisClient
    {
        /// <summary>host[:port], set by the host from IspDiscovery.WhoisServer.</summary>
        public static string Server { get; set; }

        public static async Task<WhoisResponse> QueryAsync(string query)
        {
            var hostPort = Server.Split(':');
            using (var tcp = new TcpClient())
            {
                await tcp.ConnectAsync(hostPort[0], hostPort.Length > 1 ? int.Parse(hostPort[1]) : 43);
                var stream = tcp.GetStream();
                var bytes = Encoding.ASCII.GetBytes(query + "\r\n");
                await stream.WriteAsync(bytes, 0, bytes.Length);
                var response = new WhoisResponse { Raw = await new StreamReader(stream, Encoding.UTF8).ReadToEndAsync() };
                foreach (var line in response.Raw.Split('\n'))
                {
                    var pair = line.Split(new[] { ':' }, 2);
                    if (pair.Length < 2)
                        continue;
                    var key = pair[0].Trim().ToLowerInvariant();
                    if (key == "orgname" || key == "org-name")
                        response.OrganizationName = response.OrganizationName ?? pair[1].Trim();
                    else if (key == "orgid" || key == "organisation")
                        response.OrgId = response.OrgId ?? pair[1].Trim();
                }
                return response;
            }
        }
    }
}
