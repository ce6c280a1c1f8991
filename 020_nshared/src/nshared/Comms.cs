/*
 * Declares P/Invoke bindings to the native tstu library, which exchanges messages over a named
 * port. A caller first runs Init with an error callback, then Connect to obtain a client id. With
 * that id, the caller registers MESSAGE_HANDLER delegates per channel and message type, and sends
 * data with an optional reply buffer. Message and reply buffers are allocated natively through
 * MessageCreate or ReplyCreate and released with DeleteBuffer.
 */
using System;
using System.Runtime.InteropServices;

namespace nshared
{
    public static class Comms
    {
        /// <summary>
        /// Delegates handed to native code are marshaled as function pointers. The managed instance
        /// must stay referenced as long as native code may call it, or the garbage collector can
        /// reclaim it.
        /// </summary>
        public delegate void ONERROR_CALLBACK(uint clientId, uint channel, uint error, uint additional1, uint additional2);
        /// <summary>
        /// The handler reads inputBufferSize bytes at inputBuffer. It can pass a reply back by
        /// setting outputBuffer and outputBufferSize, which are by-ref, and its int result is
        /// returned to native code.
        /// </summary>
        public delegate int MESSAGE_HANDLER(uint type,
                                             ulong messageId,
                                             IntPtr inputBuffer, uint inputBufferSize,
                                             ref IntPtr outputBuffer, ref uint outputBufferSize);

        // These must be kept in sync with native code
        public const uint COMMS_ERROR_FLTGETMESSAGE           = 1;
        public const uint COMMS_ERROR_GETOVERLAPPEDRESULT     = 2;
        public const uint COMMS_ERROR_NOT_ENOUGH_BYTES        = 3;
        public const uint COMMS_ERROR_SIZE_MISMATCH           = 4;
        public const uint COMMS_ERROR_ALLOCATING_MEMORY       = 5;
        public const uint COMMS_ERROR_CREATING_DATA_EVENT     = 6;
        public const uint COMMS_ERROR_HEADER_MISMATCH         = 7;
        public const uint COMMS_ERROR_REPLY_FAILED            = 8;

        /// <summary>
        /// The onError delegate must outlive every connection, since native code keeps it after
        /// this call returns.
        /// </summary>
        [DllImport("tstu", EntryPoint = "CommsInit")]
        public static extern Int32 Init(ONERROR_CALLBACK onError);

        [DllImport("tstu", EntryPoint = "CommsDone")]
        public static extern void Done();

        /// <summary>
        /// Connects to the filter port; clientId receives the id the other calls take.
        /// </summary>
        [DllImport("tstu", EntryPoint = "CommsConnect", CharSet = CharSet.Unicode)]
        public static extern Int32 Connect(ref uint clientId, string portName, uint threads, uint channel);

        [DllImport("tstu", EntryPoint = "CommsDisconnect")]
        public static extern void Disconnect(uint clientId);

        [DllImport("tstu", EntryPoint = "CommsRegister")]
        public static extern Int32  Register(uint clientId, uint channel, uint type, MESSAGE_HANDLER handler);

        [DllImport("tstu", EntryPoint = "CommsUnregister")]
        public static extern void  Unregister(uint clientId, uint channel, uint type, MESSAGE_HANDLER handler);

        /// <summary>
        /// Pass reply as the destination buffer with replySize as its capacity; replySize is by-ref
        /// so native code can change it.
        /// </summary>
        [DllImport("tstu", EntryPoint = "CommsSend")]
        public static extern Int32 Send(uint clientId,
                                             uint channel,
                                             IntPtr data,
                                             uint dataSize,
                                             IntPtr reply,
                                             ref uint replySize);

        /// <summary>
        /// The I1 marshaling reads the result as a one-byte bool, not the default four-byte Win32
        /// BOOL. On success, message, buffer and size are filled in through their ref parameters.
        /// </summary>
        [DllImport("tstu", EntryPoint = "CommsCreateMessage")]
        [return: MarshalAs(UnmanagedType.I1)]
        public static extern bool MessageCreate(uint messageType,
                                                     uint messageSize,
                                                     ref IntPtr message,
                                                     ref IntPtr buffer,
                                                     ref uint size);

        [DllImport("tstu", EntryPoint = "CommsDeleteBuffer")]
        public static extern void DeleteBuffer(IntPtr buffer);

        /// <summary>
        /// messageId matches the value a MESSAGE_HANDLER received, which ties the reply to that
        /// message.
        /// </summary>
        [DllImport("tstu", EntryPoint = "CommsCreateReply")]
        [return: MarshalAs(UnmanagedType.I1)]
        public static extern bool ReplyCreate(ulong messageId,
                                                   uint replySize,
                                                   ref IntPtr reply,
                                                   ref IntPtr buffer,
                                                   ref uint size);


        [DllImport("tstu", EntryPoint = "CommsGetNumberOfThreads")]
        public static extern uint GetNumberOfThreads();
        [DllImport("tstu", EntryPoint = "CommsGetThreadId")]
        public static extern uint GetThreadId(uint index);
    }
}
