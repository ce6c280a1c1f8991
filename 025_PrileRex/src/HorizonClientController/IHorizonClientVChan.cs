using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace HorizonClientController
{
    [TypeIdentifier]
    [Guid("C3DEA693-C254-42B7-BD21-B180572D55B2")]
    [ComImport]
    public interface IHorizonClientVChan
    {
        /// <summary>
        /// DispId 2 is skipped; the ids must keep matching the COM type's dispatch ids.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void VirtualChannelOpen([In] uint serverId, [In] [MarshalAs(UnmanagedType.BStr)] string sessionToken, [In] [MarshalAs(UnmanagedType.BStr)] string channelName, out uint openHandle);

        /// <summary>
        /// The handle passed here is the one returned by VirtualChannelOpen for the same server and
        /// session token.
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void VirtualChannelWrite([In] uint serverId, [In] [MarshalAs(UnmanagedType.BStr)] string sessionToken, [In] uint openHandle, [In] Array data);
    }
    [Guid("618B954C-5221-4855-AAA8-229F7C7AE524")]
    [TypeIdentifier]
    [ComImport]
    public interface IHorizonClientVChanEvents
    {
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void InitEventProc([In] uint serverId, [In] [MarshalAs(UnmanagedType.BStr)] string sessionToken, [In] uint rc);

        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ConnectEventProc([In] uint serverId, [In] [MarshalAs(UnmanagedType.BStr)] string sessionToken, [In] uint eventType, [In] Array eventData);

        /// <summary>
        /// dataFlags holds ChannelFlags bits and totalLength is the full message size, so one
        /// message can arrive across several calls that must be joined.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        void ReadEventProc([In] uint serverId, [In] [MarshalAs(UnmanagedType.BStr)] string sessionToken, [In] uint channelHandle, [In] uint eventType, [In] Array eventData, [In] uint totalLength, [In] uint dataFlags);
    }
}
