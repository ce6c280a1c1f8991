using System.IO.Pipes;
using System.Text;
using Newtonsoft.Json;
using Shared.Comms;
using Xunit;

namespace ThinKiosk.Tests.Common
{
    // The IPC the kiosk processes share: a ProcessComms request over the pipe comes back as the
    // host's reply, which replaces the caller's data; a host that is gone makes sends fail.
    public class CommsTests
    {
        static readonly UnicodeEncoding Utf16 = new UnicodeEncoding(false, false);

        [Fact]
        public void ReplyReplacesTheRequestAndAClosedHostFailsTheSend()
        {
            string pipe = "tk-test-" + System.Guid.NewGuid().ToString("N");
            var server = new NamedPipeServerStream(pipe, PipeDirection.InOut, 1, PipeTransmissionMode.Byte, PipeOptions.Asynchronous);
            var accepted = server.BeginWaitForConnection(null, null);
            var comms = new ProcessComms(pipe, () => { });
            server.EndWaitForConnection(accepted);
            var host = new CommsChannel(server, null, data =>
            {
                var request = JsonConvert.DeserializeObject<IPCData>(Utf16.GetString(data));
                return Utf16.GetBytes(JsonConvert.SerializeObject(new IPCData { Command = request.Command, Success = true, s1 = request.s1.ToUpperInvariant() }));
            });

            var data1 = new IPCData { Command = IPCCommand.ProfileRequest, s1 = "abc" };
            Assert.True(comms.ClientSend2WithResult(ref data1, 60000));
            Assert.Equal("ABC", data1.s1);

            host.Close();
            var data2 = new IPCData { Command = IPCCommand.ProfileRequest, s1 = "x" };
            Assert.False(comms.ClientSend2WithResult(ref data2, 2000));
        }
    }
}
