namespace VMwareHorizonClientController
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// VmwHorizonClientAdviseFlags
    /// </summary>
    [TypeIdentifier("cf62a3fc-8fe9-4075-902e-811baed5d1f7", "VMwareHorizonClientController.VmwHorizonClientAdviseFlags")]
    public enum VmwHorizonClientAdviseFlags
    {
        
        /// <summary>
        /// VmwHorizonClientAdvise_None -> 0
        /// </summary>
        VmwHorizonClientAdvise_None = 0,
        
        /// <summary>
        /// VmwHorizonClientAdvise_DispatchCallbacksOnUIThread -> 1
        /// </summary>
        VmwHorizonClientAdvise_DispatchCallbacksOnUIThread = 1,
    }
    
    /// <summary>
    /// VmwHorizonClientProtocol
    /// </summary>
    [TypeIdentifier("cf62a3fc-8fe9-4075-902e-811baed5d1f7", "VMwareHorizonClientController.VmwHorizonClientProtocol")]
    public enum VmwHorizonClientProtocol
    {
        
        /// <summary>
        /// VmwHorizonClientProtocol_Default -> 0
        /// </summary>
        VmwHorizonClientProtocol_Default = 0,
        
        /// <summary>
        /// VmwHorizonClientProtocol_RDP -> 1
        /// </summary>
        VmwHorizonClientProtocol_RDP = 1,
        
        /// <summary>
        /// VmwHorizonClientProtocol_PCoIP -> 2
        /// </summary>
        VmwHorizonClientProtocol_PCoIP = 2,
        
        /// <summary>
        /// VmwHorizonClientProtocol_Blast -> 4
        /// </summary>
        VmwHorizonClientProtocol_Blast = 4,
    }
    
    /// <summary>
    /// VmwHorizonClientSessionType
    /// </summary>
    [TypeIdentifier("cf62a3fc-8fe9-4075-902e-811baed5d1f7", "VMwareHorizonClientController.VmwHorizonClientSessionType")]
    public enum VmwHorizonClientSessionType
    {
        
        /// <summary>
        /// VmwHorizonClientSessionType_App -> 0
        /// </summary>
        VmwHorizonClientSessionType_App = 0,
        
        /// <summary>
        /// VmwHorizonClientSessionType_Desktop -> 1
        /// </summary>
        VmwHorizonClientSessionType_Desktop = 1,
    }
    
    /// <summary>
    /// IVMwareHorizonClientEvents
    /// </summary>
    [ComImport()]
    [Guid("FFD18CC1-BEB8-4828-94F1-EF75613A83FB")]
    [TypeIdentifier()]
    public interface IVMwareHorizonClientEvents
    {
        /// <summary>
        /// Proc#1 OnStarted
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnStarted();
        
        /// <summary>
        /// Proc#2 OnExit
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnExit();
        
        /// <summary>
        /// Proc#3 OnConnecting
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnConnecting([In] [MarshalAs(UnmanagedType.IUnknown)] object serverInfo);
        
        /// <summary>
        /// Proc#4 OnConnectFailed
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnConnectFailed([In] uint serverId, [In] [MarshalAs(UnmanagedType.BStr)] string errorMessage);
        
        /// <summary>
        /// Proc#5 OnAuthenticationRequested
        /// </summary>
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnAuthenticationRequested([In] uint serverId, [In] VmwHorizonClientAuthType authType);
        
        /// <summary>
        /// Proc#6 OnAuthenticating
        /// </summary>
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnAuthenticating([In] uint serverId, [In] VmwHorizonClientAuthType authType, [In] [MarshalAs(UnmanagedType.BStr)] string user);
        
        /// <summary>
        /// Proc#7 OnAuthenticationDeclined
        /// </summary>
        [DispId(7)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnAuthenticationDeclined([In] uint serverId, [In] VmwHorizonClientAuthType authType);
        
        /// <summary>
        /// Proc#8 OnAuthenticationFailed
        /// </summary>
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnAuthenticationFailed([In] uint serverId, [In] VmwHorizonClientAuthType authType, [In] [MarshalAs(UnmanagedType.BStr)] string errorMessage, [In] int retryAllowed);
        
        /// <summary>
        /// Proc#9 OnLoggedIn
        /// </summary>
        [DispId(9)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnLoggedIn([In] uint serverId);
        
        /// <summary>
        /// Proc#10 OnDisconnected
        /// </summary>
        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnDisconnected([In] uint serverId);
        
        /// <summary>
        /// Proc#11 OnReceivedLaunchItems
        /// </summary>
        [DispId(11)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnReceivedLaunchItems([In] uint serverId, [In] System.Array launchItems);
        
        /// <summary>
        /// Proc#12 OnLaunchingItem
        /// </summary>
        [DispId(12)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnLaunchingItem([In] uint serverId, [In] VmwHorizonLaunchItemType type, [In] [MarshalAs(UnmanagedType.BStr)] string launchItemId, [In] VmwHorizonClientProtocol protocol);
        
        /// <summary>
        /// Proc#13 OnItemLaunchSucceeded
        /// </summary>
        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnItemLaunchSucceeded([In] uint serverId, [In] VmwHorizonLaunchItemType type, [In] [MarshalAs(UnmanagedType.BStr)] string launchItemId);
        
        /// <summary>
        /// Proc#14 OnItemLaunchFailed
        /// </summary>
        [DispId(14)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnItemLaunchFailed([In] uint serverId, [In] VmwHorizonLaunchItemType type, [In] [MarshalAs(UnmanagedType.BStr)] string launchItemId, [In] [MarshalAs(UnmanagedType.BStr)] string errorMessage);
        
        /// <summary>
        /// Proc#15 OnNewProtocolSessionCreated
        /// </summary>
        [DispId(15)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnNewProtocolSessionCreated([In] uint serverId, [In] [MarshalAs(UnmanagedType.BStr)] string sessionToken, [In] VmwHorizonClientProtocol protocol, [In] VmwHorizonClientSessionType type, [In] [MarshalAs(UnmanagedType.BStr)] string clientId);
        
        /// <summary>
        /// Proc#16 OnProtocolSessionDisconnected
        /// </summary>
        [DispId(16)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnProtocolSessionDisconnected([In] uint serverId, [In] [MarshalAs(UnmanagedType.BStr)] string sessionToken, [In] uint connectionFailed, [In] [MarshalAs(UnmanagedType.BStr)] string errorMessage);
        
        /// <summary>
        /// Proc#17 OnSeamlessWindowsModeChanged
        /// </summary>
        [DispId(17)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnSeamlessWindowsModeChanged([In] uint serverId, [In] [MarshalAs(UnmanagedType.BStr)] string sessionToken, [In] uint enabled);
        
        /// <summary>
        /// Proc#18 OnSeamlessWindowAdded
        /// </summary>
        [DispId(18)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnSeamlessWindowAdded([In] uint serverId, [In] [MarshalAs(UnmanagedType.BStr)] string sessionToken, [In] [MarshalAs(UnmanagedType.BStr)] string windowPath, [In] [MarshalAs(UnmanagedType.BStr)] string entitlementId, [In] int windowId, [In] long windowHandle, [In] VmwHorizonClientSeamlessWindowType type);
        
        /// <summary>
        /// Proc#19 OnSeamlessWindowRemoved
        /// </summary>
        [DispId(19)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnSeamlessWindowRemoved([In] uint serverId, [In] [MarshalAs(UnmanagedType.BStr)] string sessionToken, [In] int windowId);
    }
    
    /// <summary>
    /// IVMwareHorizonClientVChan
    /// </summary>
    [ComImport()]
    [Guid("D505DF9B-DC25-4741-A387-0DA2B83AC291")]
    [TypeIdentifier()]
    public interface IVMwareHorizonClientVChan
    {
        /// <summary>
        /// Proc#1 VirtualChannelOpen
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void VirtualChannelOpen([In] uint serverId, [In] [MarshalAs(UnmanagedType.BStr)] string sessionToken, [In] [MarshalAs(UnmanagedType.BStr)] string channelName, out uint openHandle);
        
        /// <summary>
        /// Proc#3 VirtualChannelWrite
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void VirtualChannelWrite([In] uint serverId, [In] [MarshalAs(UnmanagedType.BStr)] string sessionToken, [In] uint openHandle, [In] System.Array data);
    }
}
