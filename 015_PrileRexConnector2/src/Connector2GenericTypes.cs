/*
 * Shared vocabulary between connectors and their host: enums for failed logins, login types and
 * callback requests, a callback delegate that passes the raising connector, and the async contract
 * a connector implements to list, launch, reconnect and power off resources and to log out.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace PrileRex.Connector2
{

    public enum AuthFailedReason
    {
        Unknown,
        NotAuthorised,
        BadCredentials,
        AccountLocked,
        AccountDisabled,
        AccountExpired,
        PasswordExpired,
        MustChangePassword,
        // the names the connector host (005 TSConnector, 011 frmWindow) uses
        QuietException,
        /// <summary>
        /// Each alias has the same underlying value as its target, so the two compare equal, cannot
        /// both be case labels in one switch, and ToString may print either name.
        /// </summary>
        Locked = AccountLocked,
        Disabled = AccountDisabled,
        PasswordMustChange = MustChangePassword
    }

    [Flags]
    public enum CallbackDataLoginTypes
    {
        /// <summary>
        /// Each member sets its own bit so values can be OR-ed; None is bit 0x0001 rather than
        /// zero, so a value of 0 matches no named member.
        /// </summary>
        None = 0x0001,
        ExplicitForms = 0x0002,
        SingleSignOn = 0x0004,
        CitrixAGBasic = 0x0008,
        SAML = 0x0010,
        oAuth = 0x0020,
        Passcode = 0x0040,
        // the names the connector host (005 TSConnector) uses
        CITRIX_EXPLICIT = ExplicitForms,
        CITRIX_SSO = SingleSignOn,
        CITRIX_SAML = SAML,
        RDMI_MS_TOKEN = oAuth
    }

    public enum CallbackRequestType
    {
        Login,
        StoreRDmiPublisher,
        RemoveRDmiPublisher,
        Disclaimer,
        // the names the connector host (005 TSConnector) uses
        LoginRequest = Login,
        ConnectSuccess = StoreRDmiPublisher,
        Disconnected = RemoveRDmiPublisher
    }

    public delegate void ConnectorCallback(IConnector connector, CallbackData data);

    public interface IConnector
    {
        string ConnectorName { get; }

        object UserData { get; set; }

        Task<List<IResource>> GetResourcesAsync();

        Task<List<IResource>> GetResourcesAsync(bool includeActiveSessions);

        Task<LaunchData> LaunchResourceAsync(IResource resource);

        Task<LaunchData> ReconnectResourceAsync(IResource resource);

        Task<ResourceRebootResult> PowerOffResourceAsync(IResource resource);

        bool PasswordExpiring(ref int days);

        Task LogoutAsync();
    }


}
