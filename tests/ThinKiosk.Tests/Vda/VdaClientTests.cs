using System;
using System.IO;
using System.IO.Pipes;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using System.Threading.Tasks;
using Newtonsoft.Json;
using PrileRex.Core.Products;
using PrileRex.Core.Security;
using PrileRex.Management.Interface;
using PrileRex.VDA.Comms;
using PrileRex.VDA.Common;
using Xunit;

namespace ThinKiosk.Tests.Vda
{
    /// <summary>Runs the VDA client's pipe server (as its start creates it) for every test of the collection.</summary>
    public sealed class VdaServer : IDisposable
    {
        public readonly Client Client = PrileRex.VDA.Program.CreateClient();
        public VdaServer() { Client.Listen(); }
        public void Dispose() { Client.Close(); }

        public static readonly RSACryptoServiceProvider Rsa = new RSACryptoServiceProvider(2048);
        public static string PublicKey => Convert.ToBase64String(Rsa.ExportCspBlob(false));

        public static T Decrypt<T>(Response response) =>
            JsonConvert.DeserializeObject<T>(Squiggles2.SymDecrypt(response.Data, Squiggles2.AsymDecrypt(response.Key, Rsa)));
    }

    [CollectionDefinition("VDA pipe")]
    public class VdaPipeCollection : ICollectionFixture<VdaServer> { }

    [Collection("VDA pipe")]
    public class VdaClientTests
    {
        private static string Send(string request)
        {
            using (var pipe = new NamedPipeClientStream(".", "ThinKioskVDClient", PipeDirection.InOut))
            {
                pipe.Connect(60000);
                var bytes = Encoding.ASCII.GetBytes(request);
                pipe.Write(bytes, 0, bytes.Length);
                pipe.Flush();
                var reply = new MemoryStream();
                try { pipe.CopyTo(reply); } catch (IOException) { }
                return Encoding.ASCII.GetString(reply.ToArray());
            }
        }

        private static Response Ask(RequestType type, string key = null) =>
            JsonConvert.DeserializeObject<Response>(Send(JsonConvert.SerializeObject(new Request { Type = type, Key = key })));

        [Fact]
        public void FixedDataIsEncryptedUnderTheKeySentByTheRequesterAndNamesTheActiveProfileAndItsProduct()
        {
            var file = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LocalProfile.json");
            var profile = new DeviceProfile { ProfileId = Guid.NewGuid(), ProductType = ProductType.SecureRemoteWorker, ProfileName = "Ward 3", ProfileRevision = 4 };
            File.WriteAllText(file, JsonConvert.SerializeObject(profile));
            try
            {
                var response = Ask(RequestType.GetFixedData, VdaServer.PublicKey);

                Assert.Equal(ResponseStatus.Success, response.Status);
                var data = VdaServer.Decrypt<GetFixedDataResponse>(response);
                Assert.Equal(ProductType.SecureRemoteWorker, data.ProductType);
                Assert.Equal(typeof(Client).Assembly.GetName().Version, data.Version);
                Assert.Equal((profile.ProfileName, profile.ProfileId, 4), (data.ProfileName, data.ProfileGuid, data.ProfileRevision));
            }
            finally { File.Delete(file); }
        }

        [Fact]
        public void DynamicDataAnswersWithBatteryAndWiFi()
        {
            var data = VdaServer.Decrypt<GetDynamicDataResponse>(Ask(RequestType.GetDynamicData, VdaServer.PublicKey));

            Assert.NotNull(data.Battery);
            Assert.NotNull(data.WiFi);
        }

        [Fact]
        public void InventoryHoldsThisMachinesData()
        {
            var data = VdaServer.Decrypt<GetDeviceInventoryResponse>(Ask(RequestType.GetDeviceInventory, VdaServer.PublicKey));

            Assert.Equal(Environment.ProcessorCount, data.ProcessorCount);
            Assert.Equal(Environment.OSVersion.VersionString, data.OperatingSystemName);
        }

        [Fact]
        public void RequestWithoutKeyGetsNoKeyAndUnknownTypeIsUnsupported()
        {
            Assert.Null(Ask(RequestType.GetFixedData).Key);
            Assert.Equal(ResponseStatus.UnSupportedRequest, Ask((RequestType)7, VdaServer.PublicKey).Status);
        }

        [Fact]
        public void OversizedRequestIsRefusedAndTheServerStillAnswers()
        {
            var request = JsonConvert.SerializeObject(new Request { Key = VdaServer.PublicKey, SessionData = new string('x', 5000) });

            Assert.Equal("", Send(request));
            Assert.Equal(ResponseStatus.Success, Ask(RequestType.GetFixedData).Status);
        }

        [Fact]
        public void ConnectionTakingTheLastInstanceIsServedAndTheServerListensAgain()
        {
            var held = Enumerable.Range(0, 9).Select(i => new NamedPipeClientStream(".", "ThinKioskVDClient", PipeDirection.InOut)).ToList();
            held.ForEach(pipe => pipe.Connect(60000));
            try
            {
                // the tenth instance, then the listener that follows once it is done
                for (var i = 0; i < 2; i++)
                {
                    var answer = Task.Run(() => Ask(RequestType.GetFixedData));
                    Assert.True(answer.Wait(30000));
                    Assert.Equal(ResponseStatus.Success, answer.Result.Status);
                }
            }
            finally { held.ForEach(pipe => pipe.Dispose()); }
        }
    }
}
