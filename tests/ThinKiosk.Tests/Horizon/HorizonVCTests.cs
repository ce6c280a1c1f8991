using System;
using System.Text;
using HorizonClientController;
using Newtonsoft.Json;
using PrileRex.Core.Products;
using PrileRex.VDA.Common;
using PrileRex.VDA.Horizon;
using ThinKiosk.Tests.Vda;
using Xunit;

namespace ThinKiosk.Tests.Horizon
{
    [Collection("VDA pipe")]
    public class HorizonVCTests
    {
        private static readonly byte[] Request = Encoding.ASCII.GetBytes(JsonConvert.SerializeObject(
            new Request { Type = RequestType.GetFixedData, Key = VdaServer.PublicKey }));

        [Fact]
        public void ChannelMessageInChunksIsRelayedToThePipeAndTheAnswerWrittenBack()
        {
            var plugin = new HorizonVC();
            plugin.StartMonitor();
            var handle = HorizonClient.Current.Connect(3, "token");
            Assert.NotEqual(0u, handle);

            var reply = HorizonClient.Current.Deliver(3, "token", handle, Request, 100);
            plugin.StopMonitor();

            var response = JsonConvert.DeserializeObject<Response>(Encoding.ASCII.GetString(reply));
            Assert.Equal(ProductType.ThinKiosk, VdaServer.Decrypt<GetFixedDataResponse>(response).ProductType);
        }

        [Fact]
        public void StopMonitorUnadvisesTheClient()
        {
            var plugin = new HorizonVC();
            plugin.StartMonitor();
            var handle = HorizonClient.Current.Connect(4, "token");
            plugin.StopMonitor();

            Assert.Throws<InvalidOperationException>(() => HorizonClient.Current.Deliver(4, "token", handle, Request, 100));
        }
    }
}
