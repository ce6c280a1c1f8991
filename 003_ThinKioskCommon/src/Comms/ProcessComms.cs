/*
 * Wraps a CommsClient so callers can exchange IPCData objects as JSON, encoded as little-endian
 * UTF-16 without a byte order mark, and can optionally answer incoming requests through a string
 * callback. ClientSend2WithResult serializes the request, sends it, writes the decoded reply back
 * into the caller's variable and returns its Success flag. RawSend skips the JSON step. After
 * Close, sends return false or null without touching the client.
 */
using System;
using System.Text;
using Newtonsoft.Json;
using PrileRex.Core.Logging;

namespace Shared.Comms
{
    public sealed class ProcessComms
    {
        public delegate string ProcessCommsCallback(string data);

        readonly CommsClient _commsClient;
        readonly ProcessCommsCallback _callback;
        /// <summary>
        /// Both directions use this encoding, so the peer must also use UTF-16 little-endian
        /// without a byte order mark.
        /// </summary>
        readonly UnicodeEncoding _streamEncoding = new UnicodeEncoding(false, false);
        bool _isRunning;

        public ProcessComms(string data, Action serverClosed, ProcessCommsCallback callback = null)
        {
            _callback = callback;
            _commsClient = new CommsClient(data, serverClosed, new CommsCallback(CommsCallback)); 
            _isRunning = true;
        }

        public void Close()
        {
            _isRunning = false;
            _commsClient.Close();
        }

        byte[] CommsCallback(byte[] data)
        {
            // Incoming requests throw NotSupportedException when no callback was given, so they
            // are only supported when one is supplied.
            if (_callback == null) throw new NotSupportedException();
            return _streamEncoding.GetBytes(_callback(_streamEncoding.GetString(data)));
        }

        public bool ClientSend2(IPCData data, int timeout = 0) 
        {
            return ClientSend2WithResult(ref data, timeout);
        }

        public bool ClientSend2(IPCCommand command, int timeout = 0)
        {
            IPCData data = new IPCData { Command = command };
            return ClientSend2WithResult(ref data, timeout);
        }

        /// <summary>
        /// Any exception from serializing, sending, decoding or reading Success is swallowed and
        /// reported as false. If the send itself fails, data keeps the request.
        /// </summary>
        public bool ClientSend2WithResult(ref IPCData data, int timeout = 0)
        {
            if (!_isRunning) return false;

            try
            {
                var sendBytes = _streamEncoding.GetBytes(JsonConvert.SerializeObject(data));
                var receiveBytes = _commsClient.Send(sendBytes, timeout);
                // The reply replaces the caller's IPCData, so callers read the returned fields
                // from the same variable.
                data = JsonConvert.DeserializeObject<IPCData>(_streamEncoding.GetString(receiveBytes));
                return data.Success;
            }
            catch
            {
                return false;
            }
        }

        public byte[] RawSend(byte[] data, int timeout = 0)
        {
            // Returns null rather than false once Close has run.
            if (!_isRunning)
                return null;

            return _commsClient.Send(data, timeout);
        }
    }
}
