using System.Collections.Generic;

namespace PrileRex.Authentication.AuthProviderDetails.OAuthClientSide
{
    /// <summary>
    /// OAuth client settings shared by the Azure, Okta and Ping providers.
    /// </summary>
    public abstract class AuthProviderOAuthBase
    {
        /// <summary>
        /// The client key of the application client to be signed in
        /// </summary>
        public string ClientId { get; set; }

        /// <summary>
        /// The Authentication tenant
        /// </summary>
        public string TenantId { get; set; }

        /// <summary>
        /// URL that the client app needs to use when creating an OAuth request
        /// to your server. This is used to identify the origin of requests
        /// </summary>

        public string RedirectUri { get; set; }

        /// <summary>
        /// The client secret of the application client
        /// </summary>
        public string ClientSecret { get; set; }

        /// <summary>
        /// A list of scopes (claims) that the client will request
        /// - Azure: during authentication will be appended to the base resource
        /// - Ping: during authentication
        /// </summary>

        public List<string> Scopes { get; set; }
    }
}
