/*
 * Reports the outcome of setting up the server-side configuration as an immutable result: success
 * flag, error type, description and provider type, plus the RSA configuration expiry and the
 * service app's key id and client id.
 */
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;
using PrileRex.Authentication.AuthProviderDetails.Interfaces;
using System;

namespace PrileRex.Authentication.AuthProviderDetails.OAuthServerSide.Okta
{
    public class OktaServerConfigurationResult : IServiceAppResult
    {
        public bool Result { get; }
        public ServiceAppErrorType ErrorType { get; }
        public string Description { get; }
        public AuthProviderType AuthProviderType { get; }
        public DateTime RSAconfigExpiration { get; }
        public string ServiceAppPublicKeyKid { get; }
        public string ServiceAppClientId { get; }
        /// <summary>
        /// Every value is set here once and exposed only through get-only properties, so the result
        /// cannot change after creation.
        /// </summary>
        public OktaServerConfigurationResult(bool result, ServiceAppErrorType errorType, string description, AuthProviderType authProviderType, DateTime rsaConfigExpiration, string serviceAppPublicKeyKid, string serviceAppClientId)
        {
            Result = result;
            ErrorType = errorType;
            Description = description;
            AuthProviderType = authProviderType;
            RSAconfigExpiration = rsaConfigExpiration;
            ServiceAppPublicKeyKid = serviceAppPublicKeyKid;
            ServiceAppClientId = serviceAppClientId;
        }
    }
}
