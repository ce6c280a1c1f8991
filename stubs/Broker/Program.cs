// Stand-in for the VDI brokers (see BrokerServer.cs): Broker.exe [port] serves Broker.json (beside it) on 127.0.0.1.
using System;
using System.IO;
using System.Threading;

namespace Broker
{
    public static class Program
    {
        public static void Main(string[] args)
        {
            var port = args.Length > 0 ? int.Parse(args[0]) : 18005;
            var config = BrokerConfig.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Broker.json"));
            using (var server = new BrokerServer(config, port))
            {
                server.Logged += Console.WriteLine;
                Console.WriteLine("RD Web feed: " + server.BaseUrl + "/RDWeb/Feed/webfeed.aspx");
                Console.WriteLine("StoreFront:  " + server.BaseUrl + "/Citrix/Store");
                Console.WriteLine("Horizon:     " + server.BaseUrl + "/broker/xml");
                Console.WriteLine("RDmi:        " + server.BaseUrl + " (set PRILEREX_RDMI_URL to it), tokens of the sign-in PRILEREX_WVD_SIGNIN_URL: " + (Environment.GetEnvironmentVariable("PRILEREX_WVD_SIGNIN_URL") ?? "none set"));
                Console.WriteLine("users: " + string.Join(", ", config.Users.ConvertAll(u => u.Domain + "\\" + u.Name)));
                Thread.Sleep(Timeout.Infinite);
            }
        }
    }
}
