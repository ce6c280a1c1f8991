/*
 * Receives the channel callbacks for the VMwareHorizonClientController path, mirroring
 * OmnissaVirtualChannelEvents step for step. A type 1 connect event opens the named channel. Read
 * events are joined into one buffer from the start flag to the end flag, the whole message goes to
 * the shared callback, and a non-empty reply is written back on the handle from the read event.
 * The channel API must be set through RegisterVirtualChannel, or the open and the reply write are
 * skipped. Partial-message state persists between calls.
 */
using System;
using VMwareHorizonClientController;

namespace PrileRex.VDA.Horizon
{
    internal class VMwareVirtualChannelEvents : IVMwareHorizonClientVChanEvents
    {
        private readonly HorizonVirtualChannel _channel;
        private IVMwareHorizonClientVChan _vChannel;
        private byte[] _data;
        private int _dataIndex;
        private int _totalLength;

        public VMwareVirtualChannelEvents(HorizonVirtualChannel channel)
        {
            _channel = channel;
        }

        public void RegisterVirtualChannel(IVMwareHorizonClientVChan vChannel)
        {
            _vChannel = vChannel;
        }

        public void ConnectEventProc(uint serverId, string sessionToken, uint eventType, Array eventData)
        {
            // Only event type 1 leads to an open; the channel handle it returns is not kept, and
            // any exception is swallowed.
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
            // The flags are bit tests, so one chunk can both start and end a message.
            var startOfData = (dataFlags & 1) != 0;
            var endOfData = (dataFlags & 2) != 0;
            if (startOfData)
            {
                _data = null;
                _dataIndex = 0;
                // A total too large for int leaves _data null, and chunks are ignored until the
                // next start.
                if (totalLength > int.MaxValue) return;
                _totalLength = (int) totalLength;
                // Sized to the first chunk and grown by doubling up to the total. For example, a
                // total of 5000 in 1000-byte chunks grows 1000, 2000, 4000, then min(5000, 8000) =
                // 5000.
                _data = new byte[Math.Min(_totalLength, eventData.Length)];
            }

            if (_data == null) return;
            // A chunk larger than the space left before the announced total drops the message
            // being built.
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

            // Shrinks the buffer to the bytes actually received if the message ended short of the
            // announced total.
            if (_dataIndex < _data.Length) Array.Resize(ref _data, _dataIndex);

            var retValue = _channel.callback(_data);
            // No reply is written for a null or empty result; the message is not cleared until the
            // next start chunk.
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
