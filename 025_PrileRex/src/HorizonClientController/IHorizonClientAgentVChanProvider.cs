/*
 * Declares the COM enums and interfaces used to drive the Horizon client from managed code and to
 * receive its callbacks. Each type carries TypeIdentifier, so the CLR treats it as equivalent to
 * any type with the same scope and identifier in another assembly. StartMonitor creates the
 * client, passes an event sink to Advise2, and hands an array of IHorizonClientChannelDef objects
 * to RegisterVirtualChannelConsumer2. That call returns a channel API object as a plain IUnknown.
 * The enums only label integer values that pass through those calls and callbacks.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace HorizonClientController
{
    /// <summary>
    /// Second argument of Advise2. Values are implicit, so None is 0 and
    /// DispatchCallbacksOnUIThread is 1; StartMonitor passes None.
    /// </summary>
    [TypeIdentifier("08f03e28-624e-4242-ae01-fb6c48c43f6f", "HorizonClientController.HorizonClientAdviseFlags")]
    public enum HorizonClientAdviseFlags
    {
        HorizonClientAdvise_None,
        HorizonClientAdvise_DispatchCallbacksOnUIThread
    }

    /// <summary>
    /// Reported to the authentication callbacks of IHorizonClientEvents. Values count up from 0, so
    /// Unknown is 0, Windows_Password is 6 and Unauthenticated_Access is 12.
    /// </summary>
    [TypeIdentifier("08f03e28-624e-4242-ae01-fb6c48c43f6f", "HorizonClientController.HorizonClientAuthType")]
    public enum HorizonClientAuthType
    {
        HorizonClientAuthType_Unknown,
        HorizonClientAuthType_Disclaimer,
        HorizonClientAuthType_SecurID_Passcode,
        HorizonClientAuthType_SecurID_NextTokencode,
        HorizonClientAuthType_SecurID_PIN_Change,
        HorizonClientAuthType_SecurID_Wait,
        HorizonClientAuthType_Windows_Password,
        HorizonClientAuthType_Windows_Password_Expired,
        HorizonClientAuthType_Certificate,
        HorizonClientAuthType_SAML,
        HorizonClientAuthType_GSSAPI,
        HorizonClientAuthType_RdsAadAuth,
        HorizonClientAuthType_Unauthenticated_Access
    }

    /// <summary>
    /// Passed to OnLaunchingItem and OnNewProtocolSessionCreated.
    /// </summary>
    [TypeIdentifier("08f03e28-624e-4242-ae01-fb6c48c43f6f", "HorizonClientController.HorizonClientProtocol")]
    public enum HorizonClientProtocol
    {
        HorizonClientProtocol_Default,
        HorizonClientProtocol_RDP,
        HorizonClientProtocol_PCoIP,
        /// <summary>
        /// Default is 0, RDP is 1 and PCoIP is 2 by implicit numbering, but Blast is set to 4, so
        /// no member has the value 3. Enum values cross COM as plain integers, so renumbering or
        /// reordering members changes what the native side sees.
        /// </summary>
        HorizonClientProtocol_Blast = 4
    }

    /// <summary>
    /// Classifies the window in OnSeamlessWindowAdded. Values run implicitly from None = 0 to
    /// HorizonClientSeamlessWindows_ShellSystemDialog = 16.
    /// </summary>
    [TypeIdentifier("08f03e28-624e-4242-ae01-fb6c48c43f6f", "HorizonClientController.HorizonClientSeamlessWindowType")]
    public enum HorizonClientSeamlessWindowType
    {
        HorizonClientSeamlessWindow_None,
        HorizonClientSeamlessWindow_Normal,
        HorizonClientSeamlessWindow_Panel,
        HorizonClientSeamlessWindow_Dialog,
        HorizonClientSeamlessWindow_Menu,
        HorizonClientSeamlessWindow_Tooltip,
        HorizonClientSeamlessWindow_Splash,
        HorizonClientSeamlessWindow_Toolbar,
        HorizonClientSeamlessWindow_Dock,
        HorizonClientSeamlessWindow_Desktop,
        HorizonClientSeamlessWindow_Combobox,
        HorizonClientSeamlessWindow_Widget,
        HorizonClientSeamlessWindow_StartScreen,
        HorizonClientSeamlessWindow_SlideInPanel,
        HorizonClientSeamlessWindow_Taskbar,
        HorizonClientSeamlessWindow_Metro,
        HorizonClientSeamlessWindows_ShellSystemDialog
    }

    /// <summary>
    /// Given to OnNewProtocolSessionCreated: App is 0 and Desktop is 1.
    /// </summary>
    [TypeIdentifier("08f03e28-624e-4242-ae01-fb6c48c43f6f", "HorizonClientController.HorizonClientSessionType")]
    public enum HorizonClientSessionType
    {
        HorizonClientSessionType_App,
        HorizonClientSessionType_Desktop
    }

    /// <summary>
    /// Names the kind of item in the launch callbacks. Values run from HorizonDesktop = 0 to
    /// AppShadowSession = 6.
    /// </summary>
    [TypeIdentifier("08f03e28-624e-4242-ae01-fb6c48c43f6f", "HorizonClientController.HorizonLaunchItemType")]
    public enum HorizonLaunchItemType
    {
        HorizonLaunchItem_HorizonDesktop,
        HorizonLaunchItem_HorizonApp,
        HorizonLaunchItem_XenApp,
        HorizonLaunchItem_SaaSApp,
        HorizonLaunchItem_HorizonAppSession,
        HorizonLaunchItem_DesktopShadowSession,
        HorizonLaunchItem_AppShadowSession
    }

    /// <summary>
    /// An IUnknown-based interface, so each method is a vtable slot placed in declaration order
    /// after the members inherited from IHorizonClient3. Inserting or moving a method here shifts
    /// the slot the runtime calls.
    /// </summary>
    [ComImport]
    [Guid("7EF66A5B-7F73-4A24-81E9-21392C4B5B37")]
    [TypeIdentifier]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IHorizonClient4 : IHorizonClient3
    {
        /// <summary>
        /// StopMonitor calls this to undo the Advise2 registration.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Unadvise();

        /// <summary>
        /// The sink is marshaled as a bare IUnknown, so the native side receives only that pointer
        /// and must query it for the event interfaces. StartMonitor passes an OmnissaClientEvents
        /// with flags None.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Advise2([In] [MarshalAs(UnmanagedType.IUnknown)] object events, [In] HorizonClientAdviseFlags flags);

        /// <summary>
        /// System.Array is marshaled as a SAFEARRAY; StartMonitor fills it with a single
        /// OmnissaVirtualChannelInfo. eventsObject is the OmnissaVirtualChannelEvents instance. api
        /// returns untyped and is cast to IHorizonClientVChan before channels are opened or
        /// written.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RegisterVirtualChannelConsumer2([In] Array channels,
            [In] [MarshalAs(UnmanagedType.IUnknown)] object eventsObject, [MarshalAs(UnmanagedType.IUnknown)] out object api);
    }

    /// <summary>
    /// Implemented by OmnissaVirtualChannelInfo and read by the native side during
    /// RegisterVirtualChannelConsumer2. Both members are get-only.
    /// </summary>
    [ComImport]
    [Guid("C19CB4F2-93B9-4845-A411-C13D07B41B20")]
    [TypeIdentifier]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IHorizonClientChannelDef
    {
        /// <summary>
        /// Returned across COM as a BSTR; it carries the channel name given at construction.
        /// </summary>
        [DispId(1)]
        string name
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// StartMonitor sets this to 0 for its one channel.
        /// </summary>
        [DispId(2)]
        uint options
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
    }

    /// <summary>
    /// Has no InterfaceType attribute, so interop treats it as dual. The DispIds 1 to 19 number the
    /// nineteen callbacks for late-bound calls, while vtable order still follows declaration order.
    /// </summary>
    [ComImport]
    [Guid("CE3B44F2-9289-467D-8681-4083550CFF4F")]
    [TypeIdentifier]
    public interface IHorizonClientEvents
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        void OnStarted();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        void OnExit();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        void OnConnecting([In] [MarshalAs(UnmanagedType.IUnknown)] object serverInfo);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        void OnConnectFailed([In] uint serverId, [In] [MarshalAs(UnmanagedType.BStr)] string errorMessage);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        void OnAuthenticationRequested([In] uint serverId, [In] HorizonClientAuthType authType);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        void OnAuthenticating([In] uint serverId, [In] HorizonClientAuthType authType,
            [In] [MarshalAs(UnmanagedType.BStr)] string user);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(7)]
        void OnAuthenticationDeclined([In] uint serverId, [In] HorizonClientAuthType authType);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(8)]
        void OnAuthenticationFailed([In] uint serverId, [In] HorizonClientAuthType authType,
            [In] [MarshalAs(UnmanagedType.BStr)] string errorMessage, [In] int retryAllowed);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9)]
        void OnLoggedIn([In] uint serverId);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(10)]
        void OnDisconnected([In] uint serverId);

        /// <summary>
        /// launchItems arrives as a SAFEARRAY marshaled to System.Array; this signature does not
        /// fix its element type.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(11)]
        void OnReceivedLaunchItems([In] uint serverId, [In] Array launchItems);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(12)]
        void OnLaunchingItem([In] uint serverId, [In] HorizonLaunchItemType type,
            [In] [MarshalAs(UnmanagedType.BStr)] string launchItemId, [In] HorizonClientProtocol protocol);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(13)]
        void OnItemLaunchSucceeded([In] uint serverId, [In] HorizonLaunchItemType type,
            [In] [MarshalAs(UnmanagedType.BStr)] string launchItemId);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(14)]
        void OnItemLaunchFailed([In] uint serverId, [In] HorizonLaunchItemType type,
            [In] [MarshalAs(UnmanagedType.BStr)] string launchItemId,
            [In] [MarshalAs(UnmanagedType.BStr)] string errorMessage);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(15)]
        void OnNewProtocolSessionCreated([In] uint serverId, [In] [MarshalAs(UnmanagedType.BStr)] string sessionToken,
            [In] HorizonClientProtocol protocol, [In] HorizonClientSessionType type,
            [In] [MarshalAs(UnmanagedType.BStr)] string clientId);

        /// <summary>
        /// connectionFailed is a raw uint rather than a bool, so any nonzero value passes through
        /// unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(16)]
        void OnProtocolSessionDisconnected([In] uint serverId, [In] [MarshalAs(UnmanagedType.BStr)] string sessionToken,
            [In] uint connectionFailed, [In] [MarshalAs(UnmanagedType.BStr)] string errorMessage);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(17)]
        void OnSeamlessWindowsModeChanged([In] uint serverId, [In] [MarshalAs(UnmanagedType.BStr)] string sessionToken,
            [In] uint enabled);

        /// <summary>
        /// windowHandle is a 64-bit long, wide enough to hold a handle from either a 32-bit or a
        /// 64-bit process.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(18)]
        void OnSeamlessWindowAdded([In] uint serverId, [In] [MarshalAs(UnmanagedType.BStr)] string sessionToken,
            [In] [MarshalAs(UnmanagedType.BStr)] string windowPath,
            [In] [MarshalAs(UnmanagedType.BStr)] string entitlementId, [In] int windowId, [In] long windowHandle,
            [In] HorizonClientSeamlessWindowType type);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(19)]
        void OnSeamlessWindowRemoved([In] uint serverId, [In] [MarshalAs(UnmanagedType.BStr)] string sessionToken,
            [In] int windowId);
    }
}
