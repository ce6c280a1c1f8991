/*
 * Holds the mutable server-side Okta settings: discovery and client details, group and scope
 * lists, RSA key material and signatures as strings, and the service app's key id, client id,
 * scopes and private key.
 */
using System;
using System.Collections.Generic;
using PrileRex.Authentication.AuthProviderDetails.Interfaces;

namespace PrileRex.Authentication.AuthProviderDetails.OAuthServerSide.Okta
{
    public class AuthProviderDetailsOktaServer : IServerAuthProviderDetails
    {
        public string DiscoveryUrl { get; set; }
        public string ClientId { get; set; }
        public string ClientSecretId { get; set; }
        public string OktaDomain { get; set; }
        public string IssuerUri { get; set; }
        public List<string> GroupAuthorisation { get; set; }
        public string Audience { get; set; }
        public List<string> Scopes { get; set; }

        //RSA Config
        public string ServerPrivateKey { get; set; }
        public string ServerPublicKey { get; set; }
        public string ServerDataToSign { get; set; }
        public string ServerSignature { get; set; }
        public string ServerDataEncrypted { get; set; }
        public string SSWStoken { get; set; }

        //Service APP Config
        public string ApiServiceName { get; set; }
        /// <summary>
        /// Left unset it holds DateTime.MinValue, the default for the struct.
        /// </summary>
        public DateTime RSAConfigExpiration { get; set; }
        public string ServiceAppPublicKeyKid { get; set; }
        public List<string> ServiceAppScopes { get; set; }
        public string ServiceAppClientId { get; set; }
        /// <summary>
        /// Holds the private RSA parameters as byte arrays, serialized in the PrivateKey layout.
        /// </summary>
        public PrivateKey ServiceAppPrivateKey { get; set; }


    }
}
