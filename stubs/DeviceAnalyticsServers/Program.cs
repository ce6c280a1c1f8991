// Stand-in for the remote servers that the device analytics service (part 019) talks to, all on
// 127.0.0.1: the Application Insights ingestion endpoint (POST .../track: counts and logs each
// telemetry item), a LibreSpeed-style speed-test server (garbage.php, empty.php), a public-address
// server (GET /ip: the caller's address) and a whois server (TCP, answers from a small registry of
// address blocks). Usage: DeviceAnalyticsServers [httpPort=18019] [whoisPort=18043]
using System;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using Newtonsoft.Json.Linq;

class Program
{
    static int _items;

    // network, mask bits, OrgName, OrgId
    static readonly (string Net, int Bits, string Name, string Id)[] Registry =
    {
        ("127.0.0.0", 8, "Loopback Network", "LOOPBACK"),
        ("10.0.0.0", 8, "Private Use Network", "PRIVATE-10"),
        ("172.16.0.0", 12, "Private Use Network", "PRIVATE-172"),
        ("192.168.0.0", 16, "Private Use Network", "PRIVATE-192"),
    };

    static void Main(string[] args)
    {
        int httpPort = args.Length > 0 ? int.Parse(args[0]) : 18019;
        int whoisPort = args.Length > 1 ? int.Parse(args[1]) : 18043;

        var whois = new TcpListener(IPAddress.Loopback, whoisPort);
        whois.Start();
        new Thread(() => { while (true) { var c = whois.AcceptTcpClient(); ThreadPool.QueueUserWorkItem(_ => Whois(c)); } }) { IsBackground = true }.Start();

        var http = new HttpListener();
        http.Prefixes.Add($"http://127.0.0.1:{httpPort}/");
        http.Start();
        Console.WriteLine($"telemetry, speed test and /ip on http://127.0.0.1:{httpPort}/, whois on 127.0.0.1:{whoisPort}");
        while (true)
        {
            var ctx = http.GetContext();
            ThreadPool.QueueUserWorkItem(_ => Handle(ctx));
        }
    }

    static void Handle(HttpListenerContext ctx)
    {
        var path = ctx.Request.Url.AbsolutePath;
        var response = ctx.Response;
        try
        {
            if (path.EndsWith("/track") && ctx.Request.HttpMethod == "POST")
            {
                Stream body = ctx.Request.InputStream;
                if ((ctx.Request.Headers["Content-Encoding"] ?? "").Contains("gzip"))
                    body = new GZipStream(body, CompressionMode.Decompress);
                var lines = new StreamReader(body).ReadToEnd().Split('\n').Where(l => l.Trim().Length > 0).ToArray();
                foreach (var line in lines)
                    Console.WriteLine("telemetry: " + Describe(line));
                int total = Interlocked.Add(ref _items, lines.Length);
                Console.WriteLine($"received {lines.Length} telemetry items, {total} in all");
                Write(response, $"{{\"itemsReceived\":{lines.Length},\"itemsAccepted\":{lines.Length},\"errors\":[]}}", "application/json");
            }
            else if (path == "/ip")
                Write(response, ctx.Request.RemoteEndPoint.Address.ToString());
            else if (path.EndsWith("/garbage.php"))
            {
                int chunks = int.Parse(ctx.Request.QueryString["ckSize"] ?? "4");
                var chunk = new byte[1024 * 1024];
                new Random().NextBytes(chunk);
                response.ContentType = "application/octet-stream";
                response.ContentLength64 = (long)chunk.Length * chunks;
                for (int i = 0; i < chunks; i++)
                    response.OutputStream.Write(chunk, 0, chunk.Length);
            }
            else if (path.EndsWith("/empty.php"))
            {
                ctx.Request.InputStream.CopyTo(Stream.Null);
                Write(response, "");
            }
            else if (path == "/")
                Write(response, $"telemetry items received: {_items}");
            else
                response.StatusCode = 404;
        }
        catch (Exception ex)
        {
            Console.WriteLine(path + ": " + ex.Message);
            response.StatusCode = 500;
        }
        response.Close();
    }

    static void Write(HttpListenerResponse response, string text, string type = "text/plain")
    {
        var bytes = Encoding.UTF8.GetBytes(text);
        response.ContentType = type;
        response.ContentLength64 = bytes.Length;
        response.OutputStream.Write(bytes, 0, bytes.Length);
    }

    /// <summary>One telemetry envelope as "type name=value" or "type [severity] message".</summary>
    static string Describe(string json)
    {
        var item = JObject.Parse(json);
        var data = item["data"]?["baseData"];
        var type = (string)item["data"]?["baseType"];
        if (type == "MetricData")
            return $"metric {data["metrics"]?[0]?["name"]}={data["metrics"]?[0]?["value"]} {data["properties"]?.ToString(Newtonsoft.Json.Formatting.None)}";
        if (type == "MessageData")
            return $"trace [{data["severityLevel"]}] {data["message"]}";
        return type ?? (string)item["name"];
    }

    static void Whois(TcpClient client)
    {
        using (client)
        {
            var stream = client.GetStream();
            var query = new StreamReader(stream, Encoding.ASCII).ReadLine()?.Trim() ?? "";
            string answer = $"No match found for {query}.\r\n";
            if (IPAddress.TryParse(query, out var ip) && ip.AddressFamily == AddressFamily.InterNetwork)
            {
                uint address = ToUInt(ip);
                foreach (var block in Registry)
                {
                    uint mask = uint.MaxValue << (32 - block.Bits);
                    if ((address & mask) == ToUInt(IPAddress.Parse(block.Net)))
                    {
                        answer = $"NetRange: {block.Net}/{block.Bits}\r\nOrgName: {block.Name}\r\nOrgId: {block.Id}\r\n";
                        break;
                    }
                }
            }
            Console.WriteLine($"whois {query}: {answer.Replace("\r\n", "; ")}");
            var bytes = Encoding.UTF8.GetBytes(answer);
            stream.Write(bytes, 0, bytes.Length);
        }
    }

    static uint ToUInt(IPAddress ip)
    {
        var b = ip.GetAddressBytes();
        return (uint)(b[0] << 24 | b[1] << 16 | b[2] << 8 | b[3]);
    }
}
