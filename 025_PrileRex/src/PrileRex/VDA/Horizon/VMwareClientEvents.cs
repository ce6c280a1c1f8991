/*
 * Provides the event sink that StartMonitor advises on the VMwareHorizonClientController client
 * when the first path throws. Each method has an empty body, whether it covers lifecycle,
 * authentication, launches, protocol sessions, seamless windows, USB devices or shared folders. No
 * arguments are read and no state is kept.
 */
using System;
using VMwareHorizonClientController;

namespace PrileRex.VDA.Horizon
{
    // Dummy control so that the callbacks won't fail
    internal class VMwareClientEvents : IVMwareHorizonClientEvents2
    {
        /// <summary>
        /// Start, exit and connection events are discarded; this class tracks no server or session.
        /// </summary>
        public void OnStarted()
        {
        }

        public void OnExit()
        {
        }

        public void OnConnecting(object serverInfo)
        {
        }

        public void OnConnectFailed(uint serverId, string errorMessage)
        {
        }

        /// <summary>
        /// Authentication requests and failures are not answered here.
        /// </summary>
        public void OnAuthenticationRequested(uint serverId, VmwHorizonClientAuthType authType)
        {
        }

        public void OnAuthenticating(uint serverId, VmwHorizonClientAuthType authType, string user)
        {
        }

        public void OnAuthenticationDeclined(uint serverId, VmwHorizonClientAuthType authType)
        {
        }

        public void OnAuthenticationFailed(uint serverId, VmwHorizonClientAuthType authType, string errorMessage,
            int retryAllowed)
        {
        }

        public void OnLoggedIn(uint serverId)
        {
        }

        public void OnDisconnected(uint serverId)
        {
        }

        public void OnReceivedLaunchItems(uint serverId, Array launchItems)
        {
        }

        /// <summary>
        /// Launch progress, success and failure are dropped, including any errorMessage text.
        /// </summary>
        public void OnLaunchingItem(uint serverId, VmwHorizonLaunchItemType type, string launchItemId,
            VmwHorizonClientProtocol protocol)
        {
        }

        public void OnItemLaunchSucceeded(uint serverId, VmwHorizonLaunchItemType type, string launchItemId)
        {
        }

        public void OnItemLaunchFailed(uint serverId, VmwHorizonLaunchItemType type, string launchItemId,
            string errorMessage)
        {
        }

        /// <summary>
        /// Protocol session and seamless-window events are ignored;
        /// VMwareVirtualChannelEvents.ConnectEventProc is what opens the channel.
        /// </summary>
        public void OnNewProtocolSessionCreated(uint serverId, string sessionToken, VmwHorizonClientProtocol protocol,
            VmwHorizonClientSessionType type, string clientId)
        {
        }

        public void OnProtocolSessionDisconnected(uint serverId, string sessionToken, uint connectionFailed,
            string errorMessage)
        {
        }

        public void OnSeamlessWindowsModeChanged(uint serverId, string sessionToken, uint enabled)
        {
        }

        public void OnSeamlessWindowAdded(uint serverId, string sessionToken, string windowPath, string entitlementId,
            int windowId, long windowHandle, VmwHorizonClientSeamlessWindowType type)
        {
        }

        public void OnSeamlessWindowRemoved(uint serverId, string sessionToken, int windowId)
        {
        }

        /// <summary>
        /// USB and shared-folder completions also return at once. Unlike OmnissaClientEvents, this
        /// class has no CDR, folder-sharing or name-ending-in-2 callbacks.
        /// </summary>
        public void OnUSBInitializeComplete(uint serverId, string sessionToken)
        {
        }

        public void OnUSBDeviceError(uint serverId, string sessionToken, string errorMsg)
        {
        }

        public void OnConnectUSBDeviceComplete(uint serverId, string sessionToken, uint isConnected)
        {
        }

        public void OnAddSharedFolderComplete(uint serverId, string fullPath, uint succeeded, string errorMsg)
        {
        }

        public void OnRemoveSharedFolderComplete(uint serverId, string fullPath, uint succeeded, string errorMsg)
        {
        }
    }
}
