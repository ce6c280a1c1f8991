/*
 * Bridges the virtual channel named TSHORVC to a local named pipe: each complete message from the
 * channel goes to the pipe server, and the server's reply goes back over the channel. StartMonitor
 * first tries the HorizonClientController classes and, on any exception, falls back to the
 * VMwareHorizonClientController ones. Either way it advises a no-op event sink, registers the
 * channel with an events object that reassembles chunked reads, and gives that object the returned
 * channel API. The events object calls VCCallBack once per reassembled message.
 */
using System.IO;
using System.IO.Pipes;
using System.Security.Principal;

namespace PrileRex.VDA.Horizon
{
    public class HorizonVC
    {
        private const string HORIZON_VIRTUAL_CHANNEL_NAME = "TSHORVC";

        // View/Horizon client API
        private VMwareHorizonClientController.IVMwareHorizonClient4 _vmwareHorizonClient;
        private VMwareHorizonClientController.IVMwareHorizonClientEvents2 _vmwareHorizonClientEvents;
        private VMwareVirtualChannelEvents _vmwareVirtualChannelEvents;

        private HorizonClientController.IHorizonClient4 _omnissaHorizonClient;
        private HorizonClientController.IHorizonClientEvents2 _omnissaHorizonClientEvents;
        private OmnissaVirtualChannelEvents _omnissaVirtualChannelEvents;

        private HorizonVirtualChannel _virtualChannel;
        private bool _monitoring;

        public void StartMonitor()
        {
            // Repeated calls do nothing while monitoring. _monitoring is set only after
            // registration succeeds, so if the fallback also throws, the exception propagates and
            // a later call tries again.
            if (_monitoring) return;

            // A single instance is shared with whichever events class is used. It carries the name
            // used for both registration and VirtualChannelOpen, and the callback run for each
            // message.
            _virtualChannel = new HorizonVirtualChannel
            {
                Name = HORIZON_VIRTUAL_CHANNEL_NAME,
                callback = VCCallBack
            };

            // Try initializing the Omnissa VDC. If it fails - then assume VMware. 
            try
            {
                _omnissaHorizonClient = new HorizonClientController.HorizonClient();
                _omnissaHorizonClientEvents = new OmnissaClientEvents();
                _omnissaHorizonClient.Advise2(_omnissaHorizonClientEvents,
                    HorizonClientController.HorizonClientAdviseFlags.HorizonClientAdvise_None);
                _omnissaVirtualChannelEvents = new OmnissaVirtualChannelEvents(_virtualChannel);
                _omnissaHorizonClient.RegisterVirtualChannelConsumer2(
                    new OmnissaVirtualChannelInfo[]
                    {
                        new OmnissaVirtualChannelInfo(_virtualChannel.Name, 0)
                    },
                    _omnissaVirtualChannelEvents,
                    out var _omnissaVirtualChannelApi);
                // The API object comes back untyped, so it must be cast before the events object
                // can open and write the channel.
                _omnissaVirtualChannelEvents.RegisterVirtualChannel(
                    (HorizonClientController.IHorizonClientVChan) _omnissaVirtualChannelApi);
            }
            catch
            {
                _vmwareHorizonClient = new VMwareHorizonClientController.VMwareHorizonClient();
                _vmwareHorizonClientEvents = new VMwareClientEvents();
                _vmwareHorizonClient.Advise2(_vmwareHorizonClientEvents,
                    VMwareHorizonClientController.VmwHorizonClientAdviseFlags.VmwHorizonClientAdvise_None);
                _vmwareVirtualChannelEvents = new VMwareVirtualChannelEvents(_virtualChannel);
                _vmwareHorizonClient.RegisterVirtualChannelConsumer2(
                    new VMwareVirtualChannelInfo[]
                    {
                        new VMwareVirtualChannelInfo(_virtualChannel.Name, 0)
                    },
                    _vmwareVirtualChannelEvents,
                    out var _vmwareVirtualChannelApi
                );
                _vmwareVirtualChannelEvents.RegisterVirtualChannel(
                    (VMwareHorizonClientController.IVMwareHorizonClientVChan) _vmwareVirtualChannelApi);
            }

            _monitoring = true;
        }

        public void StopMonitor()
        {
            if (!_monitoring) return;

            // Null-conditional calls let the same code handle whichever client StartMonitor
            // created.
            _omnissaHorizonClient?.Unadvise();
            _vmwareHorizonClient?.Unadvise();
            _monitoring = false;
        }

        // VDC Virtual Channel Callback
        public byte[] VCCallBack(byte[] data)
        {
            try
            {
                // Opens a new connection for each message and waits at most 2000 ms for the
                // server. It writes the request, then blocks reading until the server ends the
                // stream.
                var pc = new NamedPipeClientStream(".", "ThinKioskVDClient", PipeDirection.InOut,
                    PipeOptions.WriteThrough,
                    TokenImpersonationLevel.Impersonation, HandleInheritability.None);
                pc.Connect(2000);
                var stream = new ByteStream(pc);
                stream.WriteBytes(data);
                var odata = stream.ReadBytes();
                pc.Close();
                return odata;
            }
            catch
            {
                // Any failure, including a connect timeout, returns an empty array, which the
                // events classes treat as no reply to send.
                return new byte[0];
            }
        }
    }

    /// <summary>
    /// Holds the channel name and the callback that the events classes call with each reassembled
    /// message; they write any non-empty result back.
    /// </summary>
    internal class HorizonVirtualChannel
    {
        public string Name { get; set; }
        public HorizonVirtualChannelCallback callback { get; set; }
    }
}
