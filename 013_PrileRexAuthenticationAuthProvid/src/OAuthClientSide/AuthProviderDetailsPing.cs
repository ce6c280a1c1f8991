using static PrileRex.Authentication.AuthProviderDetails.Enumerations;
using PrileRex.Authentication.AuthProviderDetails.Interfaces;

namespace PrileRex.Authentication.AuthProviderDetails.OAuthClientSide
{
    /// <summary>
    /// Class used to represent an Auth Provider of Ping Federate of type OAuth
    /// </summary>
    public class AuthProviderDetailsPing : AuthProviderOAuthBase, IClientAuthProviderDetails
    {
        /// <summary>
        /// The Authentication Provider Details Type of the original base class
        /// </summary>
        public AuhtProviderDetailsType auhtProviderDetailsType { get; set; }

        /// <summary>
        /// Ping's OAUth server base Uri
        /// <para>Client Side</para>
        /// </summary>
        public string BaseUri { get; set; }

        /// <summary>
        /// Set by the customer to indicate the way the application is authenticated against the Ping's token endpoint.
        /// </summary>
        public PingAuthorizationMethod TokenEndPointAuthorizationMethod { get; set; }
    }
}
