// Stand-in for the desktop client program that loads the virtual-channel plug-in (025): it starts
// the plug-in, connects a session, delivers one request on the channel, prints the decrypted answer
// and stops the plug-in. Usage: HorizonClient [GetFixedData|GetDynamicData|GetDeviceInventory]
using System;
using System.Security.Cryptography;
using System.Text;
using HorizonClientController;
using Newtonsoft.Json;
using PrileRex.Core.Security;
using PrileRex.VDA.Common;
using PrileRex.VDA.Horizon;

internal static class Program
{
    private static int Main(string[] args)
    {
        var rsa = new RSACryptoServiceProvider(2048);
        var request = new Request
        {
            Type = args.Length > 0 ? (RequestType)Enum.Parse(typeof(RequestType), args[0]) : RequestType.GetFixedData,
            Key = Convert.ToBase64String(rsa.ExportCspBlob(false)),
            SessionData = JsonConvert.SerializeObject(new SessionData { DomainName = Environment.UserDomainName, UserName = Environment.UserName })
        };

        var plugin = new HorizonVC();
        plugin.StartMonitor();
        var handle = HorizonClient.Current.Connect(1, "session1");
        var reply = HorizonClient.Current.Deliver(1, "session1", handle, Encoding.ASCII.GetBytes(JsonConvert.SerializeObject(request)), 512);
        plugin.StopMonitor();

        if (reply == null)
        {
            Console.WriteLine("No answer on the channel (is VDAClient running?)");
            return 1;
        }

        var response = JsonConvert.DeserializeObject<Response>(Encoding.ASCII.GetString(reply));
        Console.WriteLine("Status: " + response.Status);
        if (response.Data != null)
            Console.WriteLine(Squiggles2.SymDecrypt(response.Data, Squiggles2.AsymDecrypt(response.Key, rsa)));
        return 0;
    }
}
