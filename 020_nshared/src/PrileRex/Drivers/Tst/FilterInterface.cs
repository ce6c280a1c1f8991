/*
 * Connects to a filter communication port through the Comms library and registers a managed
 * handler for each of seven message channels. Each handler decodes a query from the filter, passes
 * it to a callback given to the constructor, and serializes the callback's answer as the reply.
 * Outgoing requests are serialized by BuildMessage and sent by SendMessage or
 * SendMessageWithResponse. Connect must run before anything that needs `_connected`, and
 * Disconnect switches some features off before tearing the connection down. Registry key
 * definitions are cached in `_keys` under a lock, and every key change is sent whole to the filter
 * before the cache is updated.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;
using PrileRex.Core.Logging;
using PrileRex.Drivers.Tst.Native;
using PrileRex.Drivers.Tst.Registry;
using nshared;
using Key = PrileRex.Drivers.Tst.Registry.Key;
using TSTComms = nshared.TSTComms;

namespace PrileRex.Drivers.Tst
{
    public class FilterInterface
    {
        /// <summary>
        /// Cache of keys already sent to the filter, matched by KeyName ignoring case; every access
        /// goes through `lock (_keys)`, and the private FindKey relies on its callers holding that
        /// lock.
        /// </summary>
        private List<Key> _keys = new List<Key>();
        /// <summary>
        /// True only between a successful Connect and Disconnect; AddUpdateKey and DeleteAllKeys
        /// refuse to run while it is false.
        /// </summary>
        private bool _connected;
        /// <summary>
        /// Set at the very start of Connect and never cleared, so each instance can connect at most
        /// once, even after a failed attempt or a Disconnect.
        /// </summary>
        private bool _hasConnected;
        private const string PORT_NAME = "\\TKRegFilterPort";
        /// <summary>
        /// Feature flags record the state last sent successfully, so the matching Enable/Disable
        /// methods can return early when nothing would change; each flag is updated only after
        /// SendMessage returns without throwing.
        /// </summary>
        private bool _aepEnabled;
        private bool _ampEnabled;
        private bool _dpEnabled;
        private bool _ipEnabled;
        private bool _dnaEnabled;
        private bool _injectionEnabled;
        private bool _usbBlockingEnabled;
        private bool _scpEnabled;
        private bool _saEnabled;
        /// <summary>
        /// Callbacks come from the constructor and may be null; only EnableAEP, EnableAMP, EnableDP
        /// and EnableSecureApps check theirs before enabling, and a null callback in any handler
        /// ends in that handler's exception path.
        /// </summary>
        private readonly LogCallbackDelegate _logCallback;
        private readonly AEPCallbackDelegate _aepCallback;
        private readonly AMPCallbackDelegate _ampCallback;
        private readonly DPCallbackDelegate _dpCallback;
        private readonly InjectionCallbackDelegate _injectionCallback;
        private readonly ScpCallbackDelegate _scpCallback;
        private readonly DPCallbackDelegate _saCallback;
        /// <summary>
        /// Delegates handed to Comms.Register and Comms.Init are kept in fields, so this object
        /// keeps them referenced for as long as it lives; Unregister must pass these same
        /// instances.
        /// </summary>
        private Comms.MESSAGE_HANDLER logHandler;
        private Comms.MESSAGE_HANDLER aepHandler;
        private Comms.MESSAGE_HANDLER ampHandler;
        private Comms.MESSAGE_HANDLER dpHandler;
        private Comms.MESSAGE_HANDLER injectionHandler;
        private Comms.MESSAGE_HANDLER scpHandler;
        private Comms.MESSAGE_HANDLER saHandler;
        private Comms.ONERROR_CALLBACK errorHandler;

        /// <summary>
        /// Filled by Comms.Connect, used as the client for every send, register and unregister
        /// call, and reset to 0 by Disconnect.
        /// </summary>
        private uint _clientId;

        private static LoggingCategory _lc = new LoggingCategory("TSTREGFI");

        /// <summary>
        /// One static serializer shared by all instances; it decodes incoming queries and encodes
        /// requests and replies, using the registry and flags serializers for the types they
        /// handle.
        /// </summary>
        private static nshared.Serialization.Message messageSerializer = new nshared.Serialization.Message(
            new nshared.Serialization.Serializer[]
            {
                new RegistrySerializer(), new FlagsSerializer(),
            });

        /// <summary>
        /// Reports an error from the Comms library by mapping the code to its constant name and
        /// logging it with the client, channel and two extra values; it neither throws nor changes
        /// connection state.
        /// </summary>
        private void OnCommsError(uint clientId, uint channel, uint error, uint additional1, uint additional2)
        {
            string errorString = "";
            switch (error)
            {
                case Comms.COMMS_ERROR_FLTGETMESSAGE:
                    errorString = "COMMS_ERROR_FLTGETMESSAGE";
                    break;
                case Comms.COMMS_ERROR_GETOVERLAPPEDRESULT:
                    errorString = "COMMS_ERROR_GETOVERLAPPEDRESULT";
                    break;
                case Comms.COMMS_ERROR_NOT_ENOUGH_BYTES:
                    errorString = "COMMS_ERROR_NOT_ENOUGH_BYTES";
                    break;
                case Comms.COMMS_ERROR_SIZE_MISMATCH:
                    errorString = "COMMS_ERROR_SIZE_MISMATCH";
                    break;
                case Comms.COMMS_ERROR_ALLOCATING_MEMORY:
                    errorString = "COMMS_ERROR_ALLOCATING_MEMORY";
                    break;
                case Comms.COMMS_ERROR_CREATING_DATA_EVENT:
                    errorString = "COMMS_ERROR_CREATING_DATA_EVENT";
                    break;
                case Comms.COMMS_ERROR_HEADER_MISMATCH:
                    errorString = "COMMS_ERROR_HEADER_MISMATCH";
                    break;
                case Comms.COMMS_ERROR_REPLY_FAILED:
                    errorString = "COMMS_ERROR_REPLY_FAILED";
                    break;
                default:
                    errorString = "Unknown Comms Error";
                    break;
            }
            
            Logger.CLogger.Log($"RegFilterInterface - Comms Error - ({errorString}) - " +
                     $"(ClientId:{clientId}) - (Channel:{channel}) - (1:{additional1}) - (2:{additional2})", _lc,
                    "OnCommsError");
        }

        /// <summary>
        /// Handles the Log channel: decodes a level, a topic mask and raw message bytes, turns the
        /// bytes into text with Encoding.Default, and forwards them. It always returns 0 and builds
        /// no reply; any failure, including a null callback, is only logged.
        /// </summary>
        private int OnLogQuery(uint type, ulong messageId, IntPtr inputBuffer,
                uint inputSize, ref IntPtr outputBuffer, ref uint outputSize)
        {
            try
            {
                var (logLevel, logTopics, logMessageBytes) =
                    messageSerializer.Deserialize<uint, uint, byte[]>(inputBuffer, inputSize);
                string str = Encoding.Default.GetString(logMessageBytes);
                this._logCallback(logLevel, logTopics, str);
            }
            catch (Exception ex)
            {
                Logger.CLogger.Log("OnLogQuery (" + ex.Message + ")", _lc, "OnLogQuery");
            }
            
            return 0;
        }

        /// <summary>
        /// Handles an AEP query: decodes six fields, turns bit flags into booleans, asks the AEP
        /// callback for a decision, and replies with it. If decoding, the callback or the reply
        /// throws, it falls through to a reply that blocks.
        /// </summary>
        private int OnAepQuery(uint type, ulong messageId, IntPtr inputBuffer,
                uint inputSize, ref IntPtr outputBuffer, ref uint outputSize)
        {
            try
            {
                var (processId, threadId, attributes, exitCode, processTemplate, processImage) =
                    messageSerializer.Deserialize<uint, uint, uint, uint, string, string>(inputBuffer, inputSize);
                // Only bit 0 of attributes is read; bits 0 to 3 of exitCode carry four more flags.
                // For example, exitCode 0x9 gives isUser and isWow64 true, and isBackup and
                // isLaunchProt false.
                var isCreate = (attributes & 1U) > 0U;
                var isUser = (exitCode & 1U) > 0U;
                var isBackup = (exitCode & 2U) > 0U;
                var isLaunchProt = (exitCode & 4U) > 0U;
                var isWow64 = (exitCode & 8U) > 0U;
                Logger.CLogger.Log(
                    $"<{Thread.CurrentThread.ManagedThreadId}> AEP HANDLER 1 ({messageId}): {processId} : {threadId} : {isCreate} : {isWow64} : {isUser} : {isBackup} : {isLaunchProt} : {processTemplate} : {processImage}",
                    _lc, "OnAepQuery");
                var AEPResult = this._aepCallback(processId, threadId, isCreate, isWow64, isUser, isBackup, isLaunchProt, processTemplate,
                    processImage);
                Logger.CLogger.Log(
                    $"<{Thread.CurrentThread.ManagedThreadId}> AEP HANDLER 2 ({messageId}): {processId} : {threadId} : {isCreate} : {isWow64} : {isUser} : {isBackup} : {isLaunchProt} : {processTemplate} : {processImage}",
                    _lc, "OnAepQuery");
                // The reply has eight elements, so the eighth, SAAccessFlags, goes in a nested
                // ValueTuple, because ValueTuple's eighth slot holds the rest of the tuple. The
                // serializer writes the elements in order.
                return this.BuildReply(messageId,
                    new ValueTuple<bool, bool, uint, uint, ProcessAccessFlags, ThreadAccessFlags, DPAccessFlags,
                        ValueTuple<DPAccessFlags>>(AEPResult.Block, AEPResult.Protected,
                        AEPResult.SessionId, AEPResult.ParentSessionId, AEPResult.ProcessAccessFlags,
                        AEPResult.ThreadAccessFlags, AEPResult.DPAccessFlags,
                        new ValueTuple<DPAccessFlags>(AEPResult.SAAccessFlags)), ref outputBuffer, ref outputSize);
            }
            catch (Exception ex)
            {
                Logger.CLogger.Log(
                    $"<{Thread.CurrentThread.ManagedThreadId}> OnAepQuery ({ex.Message})", _lc,
                    "OnAepQuery");
            }

            // Fallback reply after an exception: Block true, Protected false, zero session ids and
            // no access flags.
            return this.BuildReply(messageId,
                new ValueTuple<bool, bool, int, int, ProcessAccessFlags, ThreadAccessFlags, DPAccessFlags,
                        ValueTuple<DPAccessFlags>>(true, false, 0, 0, ProcessAccessFlags.None,
                    ThreadAccessFlags.None,
                    DPAccessFlags.None, new ValueTuple<DPAccessFlags>(DPAccessFlags.None)), ref outputBuffer,
                ref outputSize);
        }

        /// <summary>
        /// Handles an AMP query as a notification: it decodes a process id and file, calls the
        /// callback, and returns 0 without building a reply, even when the callback throws.
        /// </summary>
        private int OnAmpQuery(uint type, ulong messageId, IntPtr inputBuffer,
                uint inputSize, ref IntPtr outputBuffer, ref uint outputSize)
        {
            try
            {
                var (processId, processFile) =
                    messageSerializer.Deserialize<uint, string>(inputBuffer, inputSize);
                Logger.CLogger.Log(
                    $"<{Thread.CurrentThread.ManagedThreadId}> AMP HANDLER 1 ({messageId}): {processId} : {processFile}",
                    _lc, "OnAmpQuery");
                this._ampCallback(processId, processFile);
                Logger.CLogger.Log(
                    $"<{Thread.CurrentThread.ManagedThreadId}> AMP HANDLER 2 ({messageId}): {processId} : {processFile}",
                    _lc, "OnAmpQuery");
            }
            catch (Exception ex)
            {
                Logger.CLogger.Log(
                    $"<{Thread.CurrentThread.ManagedThreadId}> OnAmpQuery ({ex.Message})", _lc,
                    "OnAmpQuery");
            }

            return 0;
        }

        /// <summary>
        /// Handles a DualPersona query: the callback's flags are sent back as a single uint. After
        /// an exception, the reply carries DPAccessFlags.None.
        /// </summary>
        private int OnDualPersonaQuery(uint type, ulong messageId, IntPtr inputBuffer,
                uint inputSize, ref IntPtr outputBuffer, ref uint outputSize)
        {
            try
            {
                var (processId, processFile) =
                    messageSerializer.Deserialize<uint, string>(inputBuffer, inputSize);
                Logger.CLogger.Log(
                    $"<{Thread.CurrentThread.ManagedThreadId}> DUALPERSONA HANDLER 1 ({messageId}): {processId} : {processFile}",
                    _lc, "OnDualPersonaQuery");
                var dpAccessFlags = this._dpCallback(processId, processFile);
                Logger.CLogger.Log(
                    $"<{Thread.CurrentThread.ManagedThreadId}> DUALPERSONA HANDLER 2 ({messageId}): {processId} : {processFile}",
                    _lc, "OnDualPersonaQuery");
                return this.BuildReply(messageId, new Tuple<uint>((uint)dpAccessFlags), ref outputBuffer,
                    ref outputSize);
            }
            catch (Exception ex)
            {
                Logger.CLogger.Log(
                    $"<{Thread.CurrentThread.ManagedThreadId}> OnDualPersonaQuery ({ex.Message})", _lc,
                    "OnDualPersonaQuery");
            }

            return this.BuildReply(messageId, new Tuple<DPAccessFlags>(DPAccessFlags.None), ref outputBuffer,
                ref outputSize);
        }

        /// <summary>
        /// Handles an Injection query: the callback's bool is sent back. After an exception the
        /// reply is true.
        /// </summary>
        private int OnInjectionQuery(uint type, ulong messageId, IntPtr inputBuffer,
                uint inputSize, ref IntPtr outputBuffer, ref uint outputSize)
        {
            try
            {
                var (processId, dllPath) =
                    messageSerializer.Deserialize<uint, string>(inputBuffer, inputSize);
                Logger.CLogger.Log(
                    $"<{Thread.CurrentThread.ManagedThreadId}> INJECTION HANDLER 1 ({messageId}): {processId} : {dllPath}",
                    _lc, "OnInjectionQuery");
                var isInject = this._injectionCallback(processId, dllPath);
                Logger.CLogger.Log(
                    $"<{Thread.CurrentThread.ManagedThreadId}> INJECTION HANDLER 2 ({messageId}): {processId} : {dllPath}",
                    _lc, "OnInjectionQuery");
                return this.BuildReply(messageId, new Tuple<bool>(isInject), ref outputBuffer, ref outputSize);
            }
            catch (Exception ex)
            {
                Logger.CLogger.Log(
                    $"<{Thread.CurrentThread.ManagedThreadId}> OnInjectionQuery ({ex.Message})", _lc,
                    "OnInjectionQuery");
            }

            return this.BuildReply(messageId, new Tuple<bool>(true), ref outputBuffer, ref outputSize);
        }

        /// <summary>
        /// Handles an Scp query: the first decoded uint is cast to ScpTableType before the callback
        /// is called, and its bool is sent back. After an exception the reply is true.
        /// </summary>
        private int OnScpQuery(uint type, ulong messageId, IntPtr inputBuffer,
                uint inputSize, ref IntPtr outputBuffer, ref uint outputSize)
        {
            try
            {
                var (tableType, processFile) =
                    messageSerializer.Deserialize<uint, string>(inputBuffer, inputSize);
                Logger.CLogger.Log(
                    $"<{Thread.CurrentThread.ManagedThreadId}> SCP HANDLER 1 ({messageId}): {tableType} : {processFile}",
                    _lc, "OnScpQuery");
                var isAccess = this._scpCallback((ScpTableType)tableType, processFile);
                Logger.CLogger.Log(
                    $"<{Thread.CurrentThread.ManagedThreadId}> SCP HANDLER 2 ({messageId}): {tableType} : {processFile}",
                    _lc, "OnScpQuery");
                return this.BuildReply(messageId, new Tuple<bool>(isAccess), ref outputBuffer, ref outputSize);
            }
            catch (Exception ex)
            {
                Logger.CLogger.Log(
                    $"<{Thread.CurrentThread.ManagedThreadId}> OnScpQuery ({ex.Message})", _lc, "OnScpQuery");
            }

            return this.BuildReply(messageId, new Tuple<bool>(true), ref outputBuffer, ref outputSize);
        }

        /// <summary>
        /// Handles a SecureApps query with the same layout as DualPersona, using the SecureApps
        /// callback; the fallback reply also carries DPAccessFlags.None.
        /// </summary>
        private int OnSecureAppsQuery(uint type, ulong messageId, IntPtr inputBuffer,
            uint inputSize, ref IntPtr outputBuffer, ref uint outputSize)
        {
            try
            {
                var (processId, processFile) =
                    messageSerializer.Deserialize<uint, string>(inputBuffer, inputSize);
                Logger.CLogger.Log(
                    $"<{Thread.CurrentThread.ManagedThreadId}> SECUREAPPS HANDLER 1 ({messageId}): {processId} : {processFile}",
                    _lc, "OnSecureAppsQuery");
                var saAccessFlags = this._saCallback(processId, processFile);
                Logger.CLogger.Log(
                    $"<{Thread.CurrentThread.ManagedThreadId}> SECUREAPPS HANDLER 2 ({messageId}): {processId} : {processFile}",
                    _lc, "OnSecureAppsQuery");
                return this.BuildReply(messageId, new Tuple<uint>((uint)saAccessFlags), ref outputBuffer,
                    ref outputSize);
            }
            catch (Exception ex)
            {
                Logger.CLogger.Log(
                    $"<{Thread.CurrentThread.ManagedThreadId}> OnSecureAppsQuery ({ex.Message})", _lc,
                    "OnSecureAppsQuery");
            }

            return this.BuildReply(messageId, new Tuple<DPAccessFlags>(DPAccessFlags.None), ref outputBuffer,
                ref outputSize);
        }

        /// <summary>
        /// Unregisters the handlers of all seven channels, whether or not each one was registered,
        /// so Register can call it after a partial success.
        /// </summary>
        private void Unregister(uint clientId)
        {
            Comms.Unregister(clientId, TSTComms.SCHANNEL.MachineService, (uint)TSTComms.MCHANNEL.Log,
                this.logHandler);
            Comms.Unregister(clientId, TSTComms.SCHANNEL.MachineService, (uint)TSTComms.MCHANNEL.AEP, this.aepHandler);
            Comms.Unregister(clientId, TSTComms.SCHANNEL.MachineService, (uint)TSTComms.MCHANNEL.AMP, this.ampHandler);
            Comms.Unregister(clientId, TSTComms.SCHANNEL.MachineService, (uint)TSTComms.MCHANNEL.DualPersona,
                this.dpHandler);
            Comms.Unregister(clientId, TSTComms.SCHANNEL.MachineService, (uint)TSTComms.MCHANNEL.Injection,
                this.injectionHandler);
            Comms.Unregister(clientId, TSTComms.SCHANNEL.MachineService, (uint)TSTComms.MCHANNEL.Scp, this.scpHandler);
            Comms.Unregister(clientId, TSTComms.SCHANNEL.MachineService, (uint)TSTComms.MCHANNEL.SecureApps,
                this.saHandler);
        }

        /// <summary>
        /// Registers the channels in a fixed order (Log, AEP, AMP, DualPersona, Injection, Scp,
        /// SecureApps) and stops at the first negative result, returning that code. A failure on
        /// Log or AEP returns at once; a failure from AMP onward first calls Unregister. On success
        /// it returns the last non-negative result.
        /// </summary>
        private int Register(uint clientId)
        {
            int iRet = 0;
            iRet = Comms.Register(clientId, TSTComms.SCHANNEL.MachineService, (uint)TSTComms.MCHANNEL.Log,
                this.logHandler);
            if (iRet < 0)
            {
                return iRet;
            }

            iRet = Comms.Register(clientId, TSTComms.SCHANNEL.MachineService, (uint)TSTComms.MCHANNEL.AEP,
                this.aepHandler);
            if (iRet < 0)
            {
                return iRet;
            }

            iRet = Comms.Register(clientId, TSTComms.SCHANNEL.MachineService, (uint)TSTComms.MCHANNEL.AMP,
                this.ampHandler);
            if (iRet < 0)
            {
                Unregister(clientId);
                return iRet;
            }

            iRet = Comms.Register(clientId, TSTComms.SCHANNEL.MachineService, (uint)TSTComms.MCHANNEL.DualPersona,
                this.dpHandler);
            if (iRet < 0)
            {
                Unregister(clientId);
                return iRet;
            }

            iRet = Comms.Register(clientId, TSTComms.SCHANNEL.MachineService, (uint)TSTComms.MCHANNEL.Injection,
                this.injectionHandler);
            if (iRet < 0)
            {
                Unregister(clientId);
                return iRet;
            }

            iRet = Comms.Register(clientId, TSTComms.SCHANNEL.MachineService, (uint)TSTComms.MCHANNEL.Scp,
                this.scpHandler);
            if (iRet < 0)
            {
                Unregister(clientId);
                return iRet;
            }

            iRet = Comms.Register(clientId, TSTComms.SCHANNEL.MachineService, (uint)TSTComms.MCHANNEL.SecureApps,
                this.saHandler);
            if (iRet < 0)
            {
                Unregister(clientId);
                return iRet;
            }

            return iRet;
        }

        /// <summary>
        /// Sends a message that BuildMessage has built, without an output buffer. The buffer is
        /// released with Comms.DeleteBuffer before the result is checked, so it is freed whether
        /// the send succeeds or not. A negative result becomes an IOException.
        /// </summary>
        private void SendMessage((IntPtr buf, int size) buffer)
        {
            uint outputSize = 0;

            int iRet = Comms.Send(_clientId, TSTComms.SCHANNEL.MachineService, buffer.buf, (uint)buffer.size, IntPtr.Zero, ref outputSize);

            Comms.DeleteBuffer(buffer.buf);

            if (iRet < 0)
            {
                throw new IOException($"SendMessage failed, Error Code: {iRet}");
            }
        }

        /// <summary>
        /// Sends a message and collects the answer. It allocates outputSize bytes of unmanaged
        /// memory, and Comms.Send overwrites outputSize1 with the number of bytes actually
        /// returned. Those bytes are copied into a managed array, or an empty array is returned
        /// when the count is 0. The input buffer is deleted right after the send; the output buffer
        /// is freed in finally on every path after it was allocated.
        /// </summary>
        byte[] SendMessageWithResponse(IntPtr buffer, int size, int outputSize)
        {
            uint outputSize1 = (uint)outputSize;
            IntPtr outputBuffer = IntPtr.Zero;

            try
            {
                outputBuffer = Marshal.AllocHGlobal(outputSize);
                int iRet = Comms.Send(_clientId, TSTComms.SCHANNEL.MachineService, buffer, (uint) size, outputBuffer, ref outputSize1);

                Comms.DeleteBuffer(buffer);

                if (iRet < 0)
                {
                    throw new IOException($"SendMessageWithResponse failed, Error Code: {iRet}");
                }

                if (outputSize1 > 0)
                {
                    var output = new byte[outputSize1];
                    Marshal.Copy(outputBuffer, output, 0, (int)outputSize1);
                    return output;
                }

                return new byte[0];
            }
            finally
            {
                if (outputBuffer != IntPtr.Zero)
                {
                    Marshal.FreeHGlobal(outputBuffer);
                }
            }
        }

        /// <summary>
        /// Asks Comms.MessageCreate for a message of the given request type with room for the
        /// serialized payload. It writes the payload into inputBuffer and returns the pointer and
        /// size of the whole message, which SendMessage and SendMessageWithResponse expect. A null
        /// message is sized by the serializer and is used for requests that carry no data, such as
        /// ReleaseWait and ClearSRW.
        /// </summary>
        private (IntPtr, int) BuildMessage(TSTComms.REQUEST type, ITuple message = null)
        {
            IntPtr inputBuffer = IntPtr.Zero;
            var inputSize = messageSerializer.SizeOf(message);
            IntPtr messageIdPtr = IntPtr.Zero;
            uint messageSize = 0;

            if (!Comms.MessageCreate((uint)type, inputSize, ref inputBuffer, ref messageIdPtr, ref messageSize))
            {
                throw new IOException("BuildMessage failed");
            }
            
            messageSerializer.Serialize(message, inputBuffer, inputSize);
            
            return (messageIdPtr, (int)messageSize);
        }

        /// <summary>
        /// Builds the reply to an incoming query. Comms.ReplyCreate fills the handler's
        /// outputBuffer and outputSize, which go back to Comms through the handler's ref
        /// parameters, and gives inputPtr for the payload. On failure it logs and returns -1
        /// instead of throwing, and the handlers pass that value on.
        /// </summary>
        private int BuildReply(ulong messageId, ITuple message, ref IntPtr outputBuffer, ref uint outputSize)
        {
            IntPtr inputPtr = IntPtr.Zero;
            var inputSize = messageSerializer.SizeOf(message);

            if (!Comms.ReplyCreate(messageId, inputSize, ref inputPtr, ref outputBuffer, ref outputSize))
            {
                Logger.CLogger.Log($"BuildReply Failed to reply to filter ({messageId})", _lc, "BuildReply");
                return -1;
            }

            messageSerializer.Serialize(message, inputPtr, inputSize);
            return 0;
        }

        /// <summary>
        /// Sends a whole key to the filter and then records it in the cache. Callers already hold
        /// `lock (_keys)`; taking it again is allowed because Monitor locks are re-entrant. If
        /// SendMessage throws, the cache is not touched.
        /// </summary>
        private void AddUpdateKey(Key key)
        {
            lock (_keys)
            {
                if (key == null)
                {
                    throw new ArgumentNullException("key");
                }

                if (!_connected)
                {
                    throw new InvalidOperationException();
                }

                SendMessage(BuildMessage(TSTComms.REQUEST.AddUpdateKey, new Tuple<Registry.Key>((key))));

                // A key whose name is already cached, ignoring case, takes the place of the cached
                // entry instead of being added again. Keys taken from FindKey were changed in place,
                // so for them the cached entry already holds the update.
                int index = _keys.FindIndex(kn =>
                    string.Equals(kn.KeyName, key.KeyName, StringComparison.OrdinalIgnoreCase));
                if (index < 0)
                {
                    _keys.Add(key);
                }
                else
                {
                    _keys[index] = key;
                }
            }
        }

        /// <summary>
        /// Looks up a cached key ignoring case. When none is found and returnDefault is true, it
        /// returns a fresh Key.NewKey that is not cached; that key is stored only once AddUpdateKey
        /// sends it.
        /// </summary>
        private Key FindKey(string keyName, bool returnDefault = true)
        {
            var key = _keys.Find(kn => string.Equals(kn.KeyName, keyName, StringComparison.OrdinalIgnoreCase));

            if (key == null)
            {
                if (returnDefault)
                {
                    key = Key.NewKey(keyName);
                }
            }

            return key;
        }

        /// <summary>
        /// Only stores the callbacks and binds the handler delegates; nothing is sent to the filter
        /// until Connect.
        /// </summary>
        public FilterInterface( LogCallbackDelegate logCallback,
            AEPCallbackDelegate aepCallback, 
            AMPCallbackDelegate ampCallback, 
            DPCallbackDelegate dpCallback, 
            InjectionCallbackDelegate injectionCallback,
            ScpCallbackDelegate scpCallback,
            DPCallbackDelegate saCallback)
        {
            _logCallback = logCallback;
            _aepCallback = aepCallback;
            _ampCallback = ampCallback;
            _dpCallback = dpCallback;
            _injectionCallback = injectionCallback;
            _scpCallback = scpCallback;
            _saCallback = saCallback;

            logHandler = OnLogQuery;
            aepHandler = OnAepQuery;
            ampHandler = OnAmpQuery;
            dpHandler = OnDualPersonaQuery;
            injectionHandler = OnInjectionQuery;
            scpHandler = OnScpQuery;
            saHandler = OnSecureAppsQuery;
            errorHandler = OnCommsError;

            Logger.CLogger.Log($"FilterInterface Init",_lc,".ctor");
        }

        ~FilterInterface()
        {
        }

        /// <summary>
        /// Each step depends on the one before it: initialize the Comms library with the error
        /// handler, connect to PORT_NAME on the MachineService channel, register handlers, and send
        /// the ids of the Comms threads. Any negative code becomes an IOException, and `_connected`
        /// stays false.
        /// </summary>
        public void Connect()
        {
            if (_hasConnected)
            {
                throw new ObjectDisposedException("FilterInterface");
            }

            _hasConnected = true;
            
            if (_connected)
            {
                throw new InvalidOperationException();
            }

            // Init Comms Lib
            int iRet = Comms.Init(errorHandler);

            if (iRet < 0)
            {
                throw new IOException($"Failed to init comms lib, Error Code: {iRet}");
            }

            // Connect Comms Lib
            iRet = Comms.Connect(ref _clientId, PORT_NAME, 1u,
                TSTComms.SCHANNEL.MachineService);

            if (iRet < 0)
            {
                throw new IOException($"Failed to connect to filter, Error Code: {iRet}");
            }

            // Register Callbacks
            iRet = Register(_clientId);

            if (iRet < 0)
            {
                throw new IOException($"Failed to register filter, Error Code: {iRet}");
            }

            // Runs before `_connected` is set; SetAEPTids does not check the flag, so sending it
            // here works.
            SetAEPTids();

            _connected = true;
        }

        /// <summary>
        /// Sends the off request for AEP, AMP, USB blocking and injection when their flags are set,
        /// then disconnects and shuts the Comms library down. DNA, DualPersona, IP, SCP and
        /// SecureApps are not sent an off request here, and their flags keep their values.
        /// </summary>
        public void Disconnect()
        {
            if (!_connected)
            {
                throw new InvalidOperationException();
            }

            if (_aepEnabled)
            {
                EnableAEP(false);
            }

            if (_ampEnabled)
            {
                EnableAMP(false);
            }

            if (_usbBlockingEnabled)
            {
                EnableUsbBlocking(false);
            }

            if (_injectionEnabled)
            {
                DisableInjection();
            }

            Comms.Disconnect(_clientId);
            _clientId = 0;
            // After Comms.Done the instance cannot connect again, because `_hasConnected` stays
            // true.
            Comms.Done();
            _connected = false;
        }

        /// <summary>
        /// Sends a ReleaseWait request with no payload.
        /// </summary>
        public void ReleaseWait()
        {
            SendMessage(BuildMessage(TSTComms.REQUEST.ReleaseWait));
            Logger.CLogger.Log("Released wait event.",_lc,"ReleaseWait");
        }

        /// <summary>
        /// Sends the level and topic mask as a two-element tuple and logs the new setting.
        /// </summary>
        public void ConfigureLogging(LogLevel level, LogTopic topics)
        {
            SendMessage(BuildMessage(TSTComms.REQUEST.Log, new ValueTuple<LogLevel, LogTopic>(level, topics)));
            Logger.CLogger.Log($"Logging set to {level} on {topics}.",_lc,"ConfigureLogging");
        }

        /// <summary>
        /// Gathers the id of each thread the Comms library reports, by index from 0 up to
        /// GetNumberOfThreads, and sends them as one list; with four threads the list holds four
        /// ids.
        /// </summary>
        private void SetAEPTids()
        {
            var tids = new List<uint>();

            for (uint i = 0; i < Comms.GetNumberOfThreads(); i++)
            {
                tids.Add(Comms.GetThreadId(i));
            }

            SendMessage(BuildMessage(TSTComms.REQUEST.AEPTIDS, new Tuple<List<uint>>(tids)));
        }

        /// <summary>
        /// Sends nothing when the requested state matches the flag. A null AEP callback throws even
        /// when the request is to disable. The same pattern holds for EnableAMP.
        /// </summary>
        public void EnableAEP(bool enable)
        {
            if (_aepEnabled == enable)
            {
                return;
            }

            if (_aepCallback == null)
            {
                throw new Exception("No callback configured");
            }

            SendMessage(BuildMessage(TSTComms.REQUEST.AEP, new Tuple<bool>((enable))));
            _aepEnabled = enable;
            Logger.CLogger.Log($"EnableAEP -> {enable} sent to driver.", _lc, "EnableAEP");
        }

        public void EnableAMP(bool enable)
        {
            if (_ampEnabled == enable)
            {
                return;
            }

            if (_ampCallback == null)
            {
                throw new Exception("No callback configured");
            }

            SendMessage(BuildMessage(TSTComms.REQUEST.AMP, new Tuple<bool>((enable))));
            _ampEnabled = enable;
            Logger.CLogger.Log($"EnableAMP -> {enable} sent to driver.", _lc, "EnableAMP");
        }

        /// <summary>
        /// Sends one thread id for AMP; no flag is kept, so every call sends.
        /// </summary>
        public void SetAMPTid(uint tid)
        {
            SendMessage(BuildMessage(TSTComms.REQUEST.AMPTID, new Tuple<uint>(tid)));
            Logger.CLogger.Log($"SetAMPTid -> sent to driver.", _lc, "SetAMPTid");
        }

        /// <summary>
        /// Sends the enable request only once; later calls return early until DisableDNA, which
        /// sends false with an empty string.
        /// </summary>
        public void EnableDNA(string assemblyLocation)
        {
            if (_dnaEnabled)
            {
                return;
            }

            SendMessage(BuildMessage(TSTComms.REQUEST.DNA, new ValueTuple<bool, string>(true, assemblyLocation)));
            _dnaEnabled = true;
            Logger.CLogger.Log("EnableDNA -> sent to driver.", _lc, "EnableDNA");
        }

        public void DisableDNA()
        {
            if (!_dnaEnabled)
            {
                return;
            }

            SendMessage(BuildMessage(TSTComms.REQUEST.DNA, new ValueTuple<bool, string>(false, "")));
            _dnaEnabled = false;
            Logger.CLogger.Log("DisableDNA -> sent to driver.", _lc, "DisableDNA");
        }

        /// <summary>
        /// A null exclusions list is replaced with an empty one, so the serializer always receives
        /// a list.
        /// </summary>
        public void EnableDP(string dpVolume, List<string> exclusions)
        {
            if (_dpEnabled)
            {
                return;
            }

            if (_dpCallback == null)
            {
                throw new Exception("No callback configured");
            }

            if (exclusions == null)
            {
                exclusions = new List<string>();
            }

            SendMessage(BuildMessage(TSTComms.REQUEST.DualPersona,
                new ValueTuple<bool, string, List<string>>(true, dpVolume, exclusions)));
            _dpEnabled = true;
            Logger.CLogger.Log("EnableDP -> sent to driver.", _lc, "EnableDP");
        }

        public void DisableDP()
        {
            if (!_dpEnabled)
            {
                return;
            }

            SendMessage(BuildMessage(TSTComms.REQUEST.DualPersona, new ValueTuple<bool, string, List<string>>(false, "", new List<string>())));
            _dpEnabled = false;
            Logger.CLogger.Log("DisableDP -> sent to driver.", _lc, "DisableDP");
        }

        /// <summary>
        /// Keeps no flag, so every call sends another enable request with the volume.
        /// </summary>
        public void EnableTS(string tsVolume)
        {
            SendMessage(BuildMessage(TSTComms.REQUEST.TS, new ValueTuple<bool, string>((true), tsVolume)));
            Logger.CLogger.Log("EnableTS -> sent to driver.", _lc, "EnableTS");
        }

        /// <summary>
        /// Works like EnableDP, but sends only the enable flag and the volume.
        /// </summary>
        public void EnableSecureApps(string saVolume)
        {
            if (_saEnabled)
            {
                return;
            }

            if (_saCallback == null)
            {
                throw new Exception("No callback configured");
            }

            SendMessage(BuildMessage(TSTComms.REQUEST.SecureApps, new ValueTuple<bool, string>(true, saVolume)));
            _saEnabled = true;
            Logger.CLogger.Log("EnableSecureApps -> sent to driver.", _lc, "EnableSecureApps");
        }

        public void DisableSecureApps()
        {
            if (!_saEnabled)
            {
                return;
            }

            SendMessage(BuildMessage(TSTComms.REQUEST.SecureApps, new ValueTuple<bool, string, List<string>>((false), "", new List<string>())));
            _saEnabled = false;
            Logger.CLogger.Log("DisableSecureApps -> sent to driver.", _lc, "DisableSecureApps");
        }

        /// <summary>
        /// Sends the enable request and path once; DisableInjection sends false with an empty path.
        /// </summary>
        public void EnableInjection(string path)
        {
            if (_injectionEnabled)
            {
                return;
            }

            SendMessage(BuildMessage(TSTComms.REQUEST.Injection,
                new ValueTuple<bool, string>(true, path)));
            _injectionEnabled = true;
            Logger.CLogger.Log("EnableInjection -> sent to driver.", _lc, "EnableInjection");
        }

        public void DisableInjection()
        {
            if (!_injectionEnabled)
            {
                return;
            }

            SendMessage(BuildMessage(TSTComms.REQUEST.Injection,
                new ValueTuple<bool, string>(false, "")));
            _injectionEnabled = false;
            Logger.CLogger.Log("DisableInjection -> sent to driver.", _lc, "DisableInjection");
        }

        /// <summary>
        /// Sends once per enable; DisableIP sends false with an empty location.
        /// </summary>
        public void EnableIP(string baseLocation)
        {
            if (_ipEnabled)
            {
                return;
            }

            SendMessage(BuildMessage(TSTComms.REQUEST.IP, new ValueTuple<bool, string>(true, baseLocation)));
            _ipEnabled = true;
            Logger.CLogger.Log("EnableIP -> sent to driver.", _lc, "EnableIP");
        }

        public void DisableIP()
        {
            if (!_ipEnabled)
            {
                return;
            }

            SendMessage(BuildMessage(TSTComms.REQUEST.IP, new ValueTuple<bool, string>(false, "")));
            _ipEnabled = false;
            Logger.CLogger.Log("DisableIP -> sent to driver.", _lc, "DisableIP");
        }

        /// <summary>
        /// Sends only when the state changes, and needs no callback.
        /// </summary>
        public void EnableUsbBlocking(bool enable)
        {
            if (_usbBlockingEnabled == enable)
            {
                return;
            }

            SendMessage(BuildMessage(TSTComms.REQUEST.UsbBlocking, new Tuple<bool>((enable))));
            _usbBlockingEnabled = enable;
            Logger.CLogger.Log($"EnableUsbBlocking -> {enable} sent to driver.", _lc, "EnableUsbBlocking");
        }

        public void EnableSCP(bool enable)
        {
            if (_scpEnabled == enable)
            {
                return;
            }

            SendMessage(BuildMessage(TSTComms.REQUEST.Scp, new Tuple<bool>((enable))));
            _scpEnabled = enable;
            Logger.CLogger.Log($"EnableSCP -> {enable} sent to driver.", _lc, "EnableSCP");
        }

        /// <summary>
        /// Sends the flag every time; no state is kept.
        /// </summary>
        public void ExcludeSystemAccRegKey(bool enable)
        {
            SendMessage(BuildMessage(TSTComms.REQUEST.ExcludeSystemAccRegKey, new Tuple<bool>((enable))));
            Logger.CLogger.Log($"ExcludeSystemAccRegKey -> {enable} sent to driver.", _lc, "ExcludeSystemAccRegKey");
        }

        public void ProtectAllProcesses(bool value)
        {
            SendMessage(BuildMessage(TSTComms.REQUEST.ProtectAllProcesses, new Tuple<bool>((value))));
            Logger.CLogger.Log($"ProtectAllProcesses -> {value} sent to driver.", _lc, "ProtectAllProcesses");
        }

        /// <summary>
        /// Sends GetData with the index and uses offset as the capacity of the response buffer. It
        /// returns 0 for an empty response, otherwise the first four bytes in platform byte order,
        /// so 01 00 00 00 gives 1 on a little-endian machine. A response shorter than four bytes
        /// makes BitConverter throw.
        /// </summary>
        public uint InitInt(int index, int offset)
        {
            (IntPtr buf, int size) msg = this.BuildMessage(TSTComms.REQUEST.GetData, new Tuple<int>(index));
            var buf = msg.buf;
            var size = msg.size;
            var buffer = this.SendMessageWithResponse(buf, size, offset);
            if (buffer.Length == 0)
            {
                return 0U;
            }

            return BitConverter.ToUInt32(buffer, 0);
        }

        public void ClearSRW()
        {
            SendMessage(BuildMessage(TSTComms.REQUEST.ClearSRW));
        }

        /// <summary>
        /// Sends the pid with the session id written by Methods.ProcessIdToSessionId; the call's
        /// return value is not checked.
        /// </summary>
        public void AddTSTPid(uint pid)
        {
            Methods.ProcessIdToSessionId(pid, out var sessionId);
            SendMessage(BuildMessage(TSTComms.REQUEST.AddTSTPid, new ValueTuple<uint, uint>(pid, sessionId)));
        }

        /// <summary>
        /// Returns the cached instance itself, or null. Changing that instance changes the cache
        /// without telling the filter until it is passed to ApplyKey or AddUpdateKey.
        /// </summary>
        public Key FindKey(string keyName)
        {
            lock (_keys)
            {
                return FindKey(keyName, false);
            }
        }

        /// <summary>
        /// Always returns a new uncached key unless failIfExists is true and the name is already
        /// cached, in which case it returns null. Applying a new key with a cached name replaces
        /// the cached entry.
        /// </summary>
        public Key NewKey(string keyName, bool failIfExists = false)
        {
            lock (_keys)
            {
                if (FindKey(keyName, false) != null)
                {
                    if (failIfExists) return null;
                }

                return Key.NewKey(keyName);
            }
        }

        /// <summary>
        /// Each Apply method follows the same steps under the lock: get the cached key or a new
        /// one, add the value to it, and send the whole key through AddUpdateKey. A cached key is
        /// changed before the send, so if the send throws, the cache still holds the change.
        /// </summary>
        public void ApplyValueBlock(string keyName, string valueName, string[] processes = null)
        {
            lock (_keys)
            {
                var key = FindKey(keyName, true);
                key.AddValueBlock(valueName, processes, true);
                AddUpdateKey(key);
            }
        }

        /// <summary>
        /// REG_SZ variant of the Apply pattern; processes is passed through unchanged, including
        /// null.
        /// </summary>
        public void ApplyRegSZ(string keyName, string valueName, string valueData,
            string[] processes = null)
        {
            lock (_keys)
            {
                var key = FindKey(keyName, true);
                key.AddRegSZ(valueName, valueData, processes, true);
                AddUpdateKey(key);
            }
        }

        /// <summary>
        /// REG_EXPAND_SZ variant that takes a process list.
        /// </summary>
        public void ApplyRegExpandSZ(string keyName, string valueName, string valueData,
            string[] processes = null)
        {
            lock (_keys)
            {
                var key = FindKey(keyName, true);
                key.AddRegExpandSZ(valueName, valueData, processes, true);
                AddUpdateKey(key);
            }
        }

        /// <summary>
        /// REG_EXPAND_SZ variant that takes a bool instead of a process list.
        /// </summary>
        public void ApplyRegExpandSZ(string keyName, string valueName, string valueData, bool protectedProcessesOnly)
        {
            lock (_keys)
            {
                var key = FindKey(keyName, true);
                key.AddRegExpandSZ(valueName, valueData, protectedProcessesOnly, true);
                AddUpdateKey(key);
            }
        }

        /// <summary>
        /// REG_MULTI_SZ variant; the string array is passed to the key as given.
        /// </summary>
        public void ApplyRegMultiSZ(string keyName, string valueName, string[] valueData,
            string[] processes = null)
        {
            lock (_keys)
            {
                var key = FindKey(keyName, true);
                key.AddRegMultiSZ(valueName, valueData, processes, true);
                AddUpdateKey(key);
            }
        }

        /// <summary>
        /// REG_DWORD variant with a 32-bit value.
        /// </summary>
        public void ApplyRegDWORD(string keyName, string valueName, uint valueData,
            string[] processes = null)
        {
            lock (_keys)
            {
                var key = FindKey(keyName, true);
                key.AddRegDWORD(valueName, valueData, processes, true);
                AddUpdateKey(key);
            }
        }

        /// <summary>
        /// REG_BINARY variant with a byte array.
        /// </summary>
        public void ApplyRegBinary(string keyName, string valueName, byte[] valueData,
            string[] processes = null)
        {
            lock (_keys)
            {
                var key = FindKey(keyName, true);
                key.AddRegBinary(valueName, valueData, processes, true);
                AddUpdateKey(key);
            }
        }

        /// <summary>
        /// REG_QWORD variant with a 64-bit value.
        /// </summary>
        public void ApplyRegQWORD(string keyName, string valueName, ulong valueData,
            string[] processes = null)
        {
            lock (_keys)
            {
                var key = FindKey(keyName, true);
                key.AddRegQWORD(valueName, valueData, processes, true);
                AddUpdateKey(key);
            }
        }

        /// <summary>
        /// Only works on a cached key and throws KeyNotFoundException otherwise. The value is
        /// removed from the cached instance, and then the whole key is sent again.
        /// </summary>
        public void DeleteValue(string keyName, string valueName)
        {
            lock (_keys)
            {
                var key = FindKey(keyName, false);

                if (key == null)
                {
                    throw new KeyNotFoundException();
                }

                key.RemoveValue(valueName);
                AddUpdateKey(key);
            }
        }
        
        /// <summary>
        /// Empties a cached key of all values and sends it; an uncached name throws
        /// KeyNotFoundException.
        /// </summary>
        public void DeleteAllValues(string keyName)
        {
            lock (_keys)
            {
                var key = FindKey(keyName, false);

                if (key == null)
                {
                    throw new KeyNotFoundException();
                }

                key.RemoveAllValues();
                AddUpdateKey(key);
            }
        }

        /// <summary>
        /// Sends a key the caller built, for example from NewKey, and caches it in place of any
        /// entry with the same name.
        /// </summary>
        public void ApplyKey(Key key)
        {
            lock (_keys)
            {
                if (key == null)
                {
                    throw new ArgumentNullException("key");
                }
                AddUpdateKey(key);
            }
        }

        /// <summary>
        /// Tells the filter to delete all keys, passing the applyProtected flag, and clears the
        /// cache only after the send succeeds.
        /// </summary>
        public void DeleteAllKeys(bool applyProtected)
        {
            lock (_keys)
            {
                if (!_connected)
                {
                    throw new InvalidOperationException();
                }

                SendMessage(BuildMessage(TSTComms.REQUEST.DeleteAllKeys, new Tuple<bool>((applyProtected))));
                _keys.Clear();
            }
        }
    }
}
