// Stand-in for the desktop-virtualisation client's COM objects and the parts of its type library
// (newer generation) that 025's embedded copies lack. Embedded interop types are seen only inside
// their own assembly, so this file compiles into 025's assembly (PrileRex.VDA.Horizon.csproj).
// The host program (Program.cs beside this folder) drives it through HorizonClient.Current.
using System;
using System.Collections.Generic;

namespace HorizonClientController
{
    public interface IHorizonClient3
    {
    }

    public interface IHorizonClientEvents2 : IHorizonClientEvents
    {
    }

    public interface IHorizonClientEvents5 : IHorizonClientEvents2
    {
    }

    /// <summary>
    /// The client object: takes one channel consumer, opens its channel for a session and delivers
    /// messages to it in chunks.
    /// </summary>
    public class HorizonClient : IHorizonClient4
    {
        public static HorizonClient Current { get; private set; }

        private object _events;
        private IHorizonClientVChanEvents _consumer;
        private HorizonClientVChan _api;

        public HorizonClient()
        {
            Current = this;
        }

        public void Advise2(object events, HorizonClientAdviseFlags flags)
        {
            _events = events ?? throw new ArgumentNullException(nameof(events));
        }

        public void Unadvise()
        {
            _events = null;
            _consumer = null;
        }

        public void RegisterVirtualChannelConsumer2(Array channels, object eventsObject, out object api)
        {
            if (_events == null) throw new InvalidOperationException("Not advised");
            var names = new List<string>();
            foreach (IHorizonClientChannelDef def in channels) names.Add(def.name);
            _consumer = (IHorizonClientVChanEvents)eventsObject;
            api = _api = new HorizonClientVChan(names);
        }

        /// <summary>Connects a session (event type 1); returns the handle the consumer opened, or 0.</summary>
        public uint Connect(uint serverId, string sessionToken)
        {
            Consumer.ConnectEventProc(serverId, sessionToken, 1, new byte[0]);
            return _api.OpenHandle(serverId, sessionToken);
        }

        /// <summary>Delivers a message in chunks; returns what the consumer wrote back, or null.</summary>
        public byte[] Deliver(uint serverId, string sessionToken, uint handle, byte[] message, int chunkSize)
        {
            _api.Written = null;
            var offset = 0;
            do
            {
                var chunk = new byte[Math.Min(chunkSize, message.Length - offset)];
                Array.Copy(message, offset, chunk, 0, chunk.Length);
                var flags = (offset == 0 ? 1u : 0u) | (offset + chunk.Length == message.Length ? 2u : 0u);
                Consumer.ReadEventProc(serverId, sessionToken, handle, 0, chunk, (uint)message.Length, flags);
                offset += chunk.Length;
            } while (offset < message.Length);
            return _api.Written;
        }

        private IHorizonClientVChanEvents Consumer => _consumer ?? throw new InvalidOperationException("No channel consumer");
    }

    internal class HorizonClientVChan : IHorizonClientVChan
    {
        private readonly List<string> _names;
        private readonly Dictionary<string, uint> _open = new Dictionary<string, uint>();
        public byte[] Written;

        public HorizonClientVChan(List<string> names)
        {
            _names = names;
        }

        public void VirtualChannelOpen(uint serverId, string sessionToken, string channelName, out uint openHandle)
        {
            if (!_names.Contains(channelName)) throw new ArgumentException("Channel not registered: " + channelName);
            openHandle = _open[serverId + "/" + sessionToken] = (uint)_open.Count + 1;
        }

        public void VirtualChannelWrite(uint serverId, string sessionToken, uint openHandle, Array data)
        {
            if (OpenHandle(serverId, sessionToken) != openHandle) throw new ArgumentException("Channel not open");
            Written = (byte[])data;
        }

        public uint OpenHandle(uint serverId, string sessionToken)
        {
            return _open.TryGetValue(serverId + "/" + sessionToken, out var handle) ? handle : 0;
        }
    }
}
