using System;
using System.IO;
using System.IO.Pipes;
using System.Threading;

namespace Shared.Comms
{
    /// <summary>Answers a request that the other side of a comms channel sends.</summary>
    public delegate byte[] CommsCallback(byte[] data);

    /// <summary>
    /// A two-way message channel over a connected pipe stream. Each frame is one byte of kind
    /// (0 request, 1 reply), a 4-byte length and the payload; either side may send requests and
    /// one request at a time waits for its reply.
    /// </summary>
    public class CommsChannel
    {
        /// <summary>The pipe the machine service listens on.</summary>
        public const string ServicePipeName = "ThinKioskMachineService";

        readonly object _sendLock = new object();
        readonly object _writeLock = new object();
        readonly AutoResetEvent _replied = new AutoResetEvent(false);
        readonly Action _closed;
        readonly CommsCallback _callback;
        PipeStream _stream;
        byte[] _reply;

        public CommsChannel(PipeStream stream, Action closed, CommsCallback callback)
        {
            _closed = closed;
            _callback = callback;
            Start(stream);
        }

        protected CommsChannel(Action closed, CommsCallback callback)
        {
            _closed = closed;
            _callback = callback;
        }

        public bool IsConnected => _stream != null && _stream.IsConnected;

        protected void Start(PipeStream stream)
        {
            _stream = stream;
            new Thread(ReadLoop) { IsBackground = true, Name = "CommsChannel" }.Start();
        }

        /// <summary>Sends a request and returns the reply, or null when the channel is closed or no reply came within timeout ms (0 waits a minute).</summary>
        public byte[] Send(byte[] data, int timeout)
        {
            lock (_sendLock)
            {
                if (!IsConnected) return null;
                _reply = null;
                _replied.Reset();
                if (!Write(0, data)) return null;
                if (!_replied.WaitOne(timeout > 0 ? timeout : 60000)) return null;
                return _reply;
            }
        }

        public void Close()
        {
            try { _stream?.Dispose(); } catch { }
        }

        bool Write(byte kind, byte[] data)
        {
            try
            {
                lock (_writeLock)
                {
                    var frame = new byte[5 + data.Length];
                    frame[0] = kind;
                    BitConverter.GetBytes(data.Length).CopyTo(frame, 1);
                    data.CopyTo(frame, 5);
                    _stream.Write(frame, 0, frame.Length);
                    _stream.Flush();
                }
                return true;
            }
            catch (IOException) { return false; }
            catch (ObjectDisposedException) { return false; }
        }

        void ReadLoop()
        {
            try
            {
                var header = new byte[5];
                while (ReadAll(header))
                {
                    var data = new byte[BitConverter.ToInt32(header, 1)];
                    if (!ReadAll(data)) break;
                    if (header[0] == 1)
                    {
                        _reply = data;
                        _replied.Set();
                    }
                    else
                    {
                        ThreadPool.QueueUserWorkItem(_ =>
                        {
                            byte[] answer;
                            try { answer = _callback != null ? _callback(data) : new byte[0]; }
                            catch { answer = new byte[0]; }
                            Write(1, answer ?? new byte[0]);
                        });
                    }
                }
            }
            catch (IOException) { }
            catch (ObjectDisposedException) { }
            _replied.Set();
            Close();
            _closed?.Invoke();
        }

        bool ReadAll(byte[] buffer)
        {
            int done = 0;
            while (done < buffer.Length)
            {
                int n = _stream.Read(buffer, done, buffer.Length - done);
                if (n <= 0) return false;
                done += n;
            }
            return true;
        }
    }

    /// <summary>
    /// Connects to the comms host listening on the named pipe <c>pipeName</c> (the machine service,
    /// or the process that started this one); requests from the host are answered by the callback.
    /// </summary>
    public class CommsClient : CommsChannel
    {
        public CommsClient(string pipeName, Action serverClosed, CommsCallback callback, int connectTimeout = 5000)
            : base(serverClosed, callback)
        {
            var pipe = new NamedPipeClientStream(".", pipeName, PipeDirection.InOut, PipeOptions.Asynchronous);
            pipe.Connect(connectTimeout);
            Start(pipe);
        }
    }
}
