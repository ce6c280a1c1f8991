using static PrileRex.Authentication.AuthProviderDetails.Enumerations;
using PrileRex.Authentication.AuthProviderDetails.Interfaces;
using PrileRex.Authentication.AuthProviderDetails.OAuthServerSide.Okta;

namespace PrileRex.Authentication.AuthProviderDetails.OAuthClientSide
{
    /// <summary>
    /// Class used to represent an Auth Provider of Okta of type OAuth that Client Side
    /// </summary>
    public class AuthProviderDetailsOkta : AuthProviderOAuthBase, IClientAuthProviderDetails
    {

        /// <summary>
        /// The Authentication Provider Details Type of the original base class
        /// </summary>

        public AuhtProviderDetailsType auhtProviderDetailsType { get; set; }

        /// <summary>
        /// Optional Issuer Uri
        /// </summary>
        public string IssuerUri { get; set; }

        /// <summary>
        /// Optional Okta Prompt enum object. If set, indicates if login or consent prompt will be prompted. Leave null to not prompt
        /// </summary>

        public OktaPrompt Prompt { get; set; }

        /// <summary>
        /// The Discovery Url to retrieve the metadata
        /// </summary>

        public string DiscoveryUrl { get; set; }

        /// <summary>
        /// Optional Okta Audience
        /// </summary>

        public string Audience { get; set; }

        /// <summary>
        /// Unlike the Azure class these are plain ints, so a missing value reads as 0.
        /// </summary>
        public int HoursValidity { get; set; }

        public int JtiLimit { get; set; }

        /// <summary>
        /// Client RSA Public Key used for encryption
        /// </summary>

        public string ClientPublicKey { get; set; }

        /// <summary>
        /// Client data based on which a Rsa signature will be created
        /// </summary>

        public string ClientDataToSign { get; set; }
        /// <summary>
        /// Client Rsa signature
        /// </summary>

        public string ClientSignature { get; set; }

        /// <summary>
        /// Null means the value was not set.
        /// </summary>
        public bool? IsServerValidationEnabled { get; set; }

        /// <summary>
        /// Extra properties needed for the server side
        /// </summary>
        public AuthProviderDetailsOktaServer ServerProperties { get; set; }
    }
}
