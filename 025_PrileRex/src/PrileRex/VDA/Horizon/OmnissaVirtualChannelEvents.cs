/*
 * Handles the channel callbacks for one named channel. ConnectEventProc opens the channel through
 * the API object given to RegisterVirtualChannel. ReadEventProc joins chunks into one message,
 * passes it to the shared callback, and writes any non-empty reply on the same channel handle.
 * Until RegisterVirtualChannel runs, the null-conditional open and write are skipped. _data,
 * _dataIndex and _totalLength carry a partial message from one call to the next, and a new start
 * flag discards whatever was pending.
 */
using System;
using HorizonClientController;

namespace PrileRex.VDA.Horizon
{
    internal class OmnissaVirtualChannelEvents : IHorizonClientVChanEvents
    {
        private readonly HorizonVirtualChannel _channel;
        private IHorizonClientVChan _vChannel;
        private byte[] _data;
        private int _dataIndex;
        private int _totalLength;

        public OmnissaVirtualChannelEvents(HorizonVirtualChannel channel)
        {
            _channel = channel;
        }

        public void RegisterVirtualChannel(IHorizonClientVChan vChannel)
        {
            _vChannel = vChannel;
        }

        public void ConnectEventProc(uint serverId, string sessionToken, uint eventType, Array eventData)
        {
            // Only event type 1 opens the channel, and any exception from the open is swallowed.
            if (eventType != 1) return;
            try
            {
                _vChannel?.VirtualChannelOpen(serverId, sessionToken, _channel.Name, out var channelHandle);
            }
            catch (Exception)
            {
                // ignored
            }
        }

        public void InitEventProc(uint serverId, string sessionToken, uint rc)
        {
        }

        public void ReadEventProc(uint serverId, string sessionToken, uint channelHandle, uint eventType,
            Array eventData, uint totalLength, uint dataFlags)
        {
            // Bit 1 marks the first chunk and bit 2 the last, so a message that fits in one chunk
            // arrives with dataFlags 3.
            var startOfData = (dataFlags & 1) != 0;
            var endOfData = (dataFlags & 2) != 0;
            if (startOfData)
            {
                _data = null;
                _dataIndex = 0;
                // A total above int.MaxValue leaves _data null, so every chunk up to the next
                // start is dropped.
                if (totalLength > int.MaxValue) return;
                _totalLength = (int) totalLength;
                // Allocates only the first chunk's size and grows later. For example, a total of
                // 10000 in chunks of 4000, 4000 and 2000 allocates 4000, resizes to 8000, then to
                // min(10000, 16000) = 10000.
                _data = new byte[Math.Min(_totalLength, eventData.Length)];
            }

            if (_data == null) return;
            // A chunk that would run past the announced total discards the whole message.
            if (eventData.Length > _totalLength - _dataIndex)
            {
                _data = null;
                return;
            }

            if (eventData.Length > _data.Length - _dataIndex)
            {
                var newSize = (int) Math.Min(_totalLength,
                    Math.Max(2L * _data.Length, (long) _dataIndex + eventData.Length));
                Array.Resize(ref _data, newSize);
            }

            eventData.CopyTo(_data, _dataIndex);
            _dataIndex += eventData.Length;

            if (!endOfData) return;

            // Trims the buffer when the last chunk arrives before the announced total is filled,
            // so the callback sees only the bytes received.
            if (_dataIndex < _data.Length) Array.Resize(ref _data, _dataIndex);
            
            var retValue = _channel.callback(_data);
            // A null or empty result sends nothing back. _data is left as is until the next start
            // chunk replaces it.
            if (retValue == null || retValue.Length == 0) return;
            try
            {
                _vChannel?.VirtualChannelWrite(serverId, sessionToken, channelHandle, retValue);
            }
            catch (Exception)
            {
                // ignored
            }
        }
    }
}
