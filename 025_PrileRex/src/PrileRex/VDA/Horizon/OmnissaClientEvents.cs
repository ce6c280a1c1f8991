/*
 * Supplies the event sink that StartMonitor passes to Advise2 on the HorizonClientController
 * client. Every callback returns at once without reading its arguments: lifecycle, authentication,
 * launch items, protocol sessions, seamless windows, USB devices, shared folders and CDR alike.
 * Nothing is recorded, so this class shares no state with the virtual channel code.
 */
using System;
using HorizonClientController;

namespace PrileRex.VDA.Horizon
{
    // Dummy control so that the callbacks won't fail
    internal class OmnissaClientEvents : IHorizonClientEvents5
    {
        /// <summary>
        /// Start, exit and connection callbacks are ignored; this class keeps no server or
        /// connection state.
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

        public void OnLoggedIn(uint serverId)
        {
        }

        public void OnDisconnected(uint serverId)
        {
        }

        /// <summary>
        /// Launch item lists arrive here and through OnReceivedLaunchItems2, and both are dropped.
        /// </summary>
        public void OnReceivedLaunchItems(uint serverId, Array launchItems)
        {
        }

        public void OnProtocolSessionDisconnected(uint serverId, string sessionToken, uint connectionFailed,
            string errorMessage)
        {
        }

        public void OnSeamlessWindowsModeChanged(uint serverId, string sessionToken, uint enabled)
        {
        }

        public void OnSeamlessWindowRemoved(uint serverId, string sessionToken, int windowId)
        {
        }

        /// <summary>
        /// USB and shared-folder completion callbacks are ignored as well; none of them appears
        /// among the nineteen members of IHorizonClientEvents as declared.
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

        /// <summary>
        /// Authentication callbacks never answer or cancel a prompt; they only return.
        /// </summary>
        public void OnAuthenticationRequested(uint serverId, HorizonClientAuthType authType)
        {
        }

        public void OnAuthenticating(uint serverId, HorizonClientAuthType authType, string user)
        {
        }

        public void OnAuthenticationDeclined(uint serverId, HorizonClientAuthType authType)
        {
        }

        public void OnAuthenticationFailed(uint serverId, HorizonClientAuthType authType, string errorMessage,
            int retryAllowed)
        {
        }

        public void OnLaunchingItem(uint serverId, HorizonLaunchItemType type, string launchItemId,
            HorizonClientProtocol protocol)
        {
        }

        public void OnItemLaunchSucceeded(uint serverId, HorizonLaunchItemType type, string launchItemId)
        {
        }

        public void OnItemLaunchFailed(uint serverId, HorizonLaunchItemType type, string launchItemId,
            string errorMessage)
        {
        }

        /// <summary>
        /// Session and seamless-window events are ignored, which leaves opening the channel to
        /// OmnissaVirtualChannelEvents.ConnectEventProc.
        /// </summary>
        public void OnNewProtocolSessionCreated(uint serverId, string sessionToken, HorizonClientProtocol protocol,
            HorizonClientSessionType type, string clientId)
        {
        }

        public void OnSeamlessWindowAdded(uint serverId, string sessionToken, string windowPath, string entitlementId,
            int windowId, long windowHandle, HorizonClientSeamlessWindowType type)
        {
        }

        public void OnFolderCanBeShared(uint serverId, string sessionToken, uint canShare)
        {
        }

        public void OnCDRForcedByAgent(uint serverId, string sessionToken, uint forcedByAgent)
        {
        }

        /// <summary>
        /// The callbacks whose names end in 2 add a sessionToken or repeat an earlier signature,
        /// and they are ignored like the others.
        /// </summary>
        public void OnItemLaunchSucceeded2(uint serverId, HorizonLaunchItemType type, string launchItemId,
            string sessionToken)
        {
        }

        public void OnReceivedLaunchItems2(uint serverId, Array launchItems)
        {
        }
    }
}
