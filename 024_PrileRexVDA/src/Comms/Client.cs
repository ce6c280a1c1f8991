/*
 * Serves a local named pipe on which each connection sends one JSON Request and gets one JSON
 * Response before the pipe is closed. Listen creates a server instance and waits asynchronously.
 * When a client connects, WaitForConnectionCallback starts the next listener and handles the
 * connection on a new thread. That thread reads the request, may return the AES key encrypted with
 * the caller's key, and invokes the callback matching the request type. It then encrypts the
 * callback's serialised result with that same AES key. Callbacks are read when each request is
 * handled, and a null callback yields RequestNotImplemented.
 */
using System;
using System.IO.Pipes;
using System.Security.AccessControl;
using System.Security.Cryptography;
using System.Security.Principal;
using System.Text;
using System.Threading;
using Newtonsoft.Json;
using PrileRex.Core.Security;
using PrileRex.VDA.Common;

namespace PrileRex.VDA.Comms
{
    public class Client
    {
        private const string _pipeName = "ThinKioskVDClient";
        /// <summary>
        /// At most ten instances of this pipe name can exist at once; creating one more in Listen
        /// throws.
        /// </summary>
        private const int _instanceCount = 10;

        /// <summary>
        /// The instance currently waiting for a connection. Each Listen call replaces it and Close
        /// clears it. Handler threads compare against it to decide whether to listen again.
        /// </summary>
        private NamedPipeServerStream _pipeServer;
        /// <summary>
        /// Stays null when not on Windows, so the pipe is created without an explicit ACL.
        /// </summary>
        private PipeSecurity _pSec;
        private PipeTransmissionMode _mode = PipeTransmissionMode.Message;

        /// <summary>
        /// Created once per Client and used to encrypt every reply's Data; callers obtain it
        /// through Response.Key.
        /// </summary>
        private readonly AesCryptoServiceProvider _aesKey;

        public GetFixedDataCallback GetFixedDataCallback { get; set; }
        public GetDynamicDataCallback GetDynamicDataCallback { get; set; }
        public GetDeviceInventoryCallback GetDeviceInventoryCallback { get; set; }
        public ReceiveSessionDataCallback ReceiveSessionDataCallback { get; set; }

        public Client()
        {
            if (Environment.OSVersion.Platform == PlatformID.Win32NT)
            {
                _pSec = new PipeSecurity();
                // The ACL holds a single rule: full control for the account running this process.
                _pSec.AddAccessRule(new PipeAccessRule(WindowsIdentity.GetCurrent().User, PipeAccessRights.FullControl, AccessControlType.Allow));
            }
            else
                // Mono has neither pipe ACLs nor message mode: a byte pipe, one request per write.
                _mode = PipeTransmissionMode.Byte;

            _aesKey = new AesCryptoServiceProvider();
        }

        public void Listen()
        {
            // PipeOptions.Asynchronous is needed for BeginWaitForConnection below.
            _pipeServer = new NamedPipeServerStream(_pipeName, PipeDirection.InOut, _instanceCount,
                _mode, PipeOptions.Asynchronous, 4096, 4096, _pSec);

            // The instance is passed as state, so the callback keeps working with it after
            // _pipeServer has been replaced.
            _pipeServer.BeginWaitForConnection(WaitForConnectionCallback, _pipeServer);
        }

        public void Close()
        {
            // Closes only the waiting listener. Connection threads already running finish their
            // reply and, seeing a different _pipeServer, do not listen again.
            if (_pipeServer != null)
            {
                if (_pipeServer.IsConnected)
                    _pipeServer.Disconnect();

                _pipeServer.Close();
                _pipeServer.Dispose();
                _pipeServer = null;
            }
        }

        private void WaitForConnectionCallback(IAsyncResult iar)
        {
            if (iar.IsCompleted)
            {
                var pipeServer = (NamedPipeServerStream)iar.AsyncState;

                try
                {
                    // If the wait failed, for example because Close disposed the instance, no
                    // further listener is started from here.
                    pipeServer.EndWaitForConnection(iar);
                }
                catch
                {
                    return;
                }

                try
                {
                    // The next listener starts before this request is handled, so other clients
                    // can connect meanwhile; this also replaces _pipeServer.
                    Listen();
                }
                catch
                {
                    // All ten instances are in use: this connection is still served, and
                    // listening starts again once it is done.
                }

                // Each connection is served on its own thread, so a slow callback holds up only
                // its own pipe.
                new Thread(() =>
                {
                    try
                    {
                        int bytesRead = 0;
                        byte[] buffer = new byte[4096];

                        // A request longer than the 4096-byte buffer is refused: the connection is
                        // dropped with no reply.
                        do
                        {
                            // Message mode reads until the message ends, while byte mode keeps
                            // reading only while the buffer is full. For example, a 5000-byte
                            // message first fills 4096 bytes and is not complete, so the next pass
                            // throws; in byte mode, exactly 4096 bytes also throws.
                            if (bytesRead == buffer.Length)
                                throw new InvalidOperationException("Request too long");

                            bytesRead += pipeServer.Read(buffer, bytesRead, buffer.Length - bytesRead);

                        } while (_mode == PipeTransmissionMode.Message ? !pipeServer.IsMessageComplete : bytesRead == buffer.Length);

                        // ASCII decoding turns any byte above 127 into '?'.
                        var requestStr = Encoding.ASCII.GetString(buffer, 0, bytesRead);

                        var request = JsonConvert.DeserializeObject<Request>(requestStr);

                        var resp = new Response();
                        // AsymEncrypt receives the serialised AES key and the request's Key.
                        // Without a Key, resp.Key stays null.
                        if (request.Key != null)
                            resp.Key = Squiggles2.AsymEncrypt(Squiggles2.SymSerialiseKey(_aesKey), request.Key);

                        switch (request.Type)
                        {
                            case RequestType.GetFixedData:
                                try
                                {
                                    // Session data is only passed on with GetFixedData. Malformed
                                    // JSON or a throwing callback is swallowed, so fixed data is
                                    // still returned.
                                    if (ReceiveSessionDataCallback != null && request.SessionData != null)
                                    {
                                        var sessData = JsonConvert.DeserializeObject<SessionData>(request.SessionData);
                                        ReceiveSessionDataCallback.Invoke(sessData);
                                    }
                                }
                                catch { }

                                if (GetFixedDataCallback != null)
                                {
                                    var fixedData = GetFixedDataCallback.Invoke();

                                    // The same AES key encrypts every reply, so a key obtained
                                    // from one reply of this Client reads the others.
                                    resp.Data = Squiggles2.SymEncrypt(JsonConvert.SerializeObject(fixedData), _aesKey);
                                    resp.Status = ResponseStatus.Success;
                                }
                                else
                                    resp.Status = ResponseStatus.RequestNotImplemented;
                                break;

                            case RequestType.GetDynamicData:
                                if (GetDynamicDataCallback != null)
                                {
                                    var dynamicData = GetDynamicDataCallback.Invoke();

                                    resp.Data = Squiggles2.SymEncrypt(JsonConvert.SerializeObject(dynamicData), _aesKey);
                                    resp.Status = ResponseStatus.Success;
                                }
                                else
                                    resp.Status = ResponseStatus.RequestNotImplemented;
                                break;

                            case RequestType.GetDeviceInventory:
                                if (GetDeviceInventoryCallback != null)
                                {
                                    var inventory = GetDeviceInventoryCallback.Invoke();

                                    resp.Data = Squiggles2.SymEncrypt(JsonConvert.SerializeObject(inventory), _aesKey);
                                    resp.Status = ResponseStatus.Success;
                                }
                                else
                                    resp.Status = ResponseStatus.RequestNotImplemented;
                                break;

                            // Integer Type values outside the enum still deserialise and end up
                            // here.
                            default:
                                resp.Status = ResponseStatus.UnSupportedRequest;
                                break;
                        }

                        var responseStr = JsonConvert.SerializeObject(resp);
                        var responseBytes = Encoding.ASCII.GetBytes(responseStr);

                        // The whole reply goes out in one write, after which the instance is
                        // closed; each connection carries only one request.
                        pipeServer.Write(responseBytes, 0, responseBytes.Length);

                        pipeServer.Flush();
                        pipeServer.Close();
                        pipeServer.Dispose();
                    }
                    catch { pipeServer.Dispose(); }

                    // No newer listener was created, and Close was not called since.
                    if (_pipeServer == pipeServer)
                        Listen();
                }).Start();
            }
        }
    }
}
