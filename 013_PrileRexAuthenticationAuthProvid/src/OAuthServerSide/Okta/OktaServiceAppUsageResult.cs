/*
 * Reports, as an immutable result, the outcome of using the service app: the shared result fields
 * plus a signed JWT string and a service app access token string.
 */
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;
using PrileRex.Authentication.AuthProviderDetails.Interfaces;

namespace PrileRex.Authentication.AuthProviderDetails.OAuthServerSide.Okta
{
    public class OktaServiceAppUsageResult : IServiceAppResult
    {
        public bool Result { get; }
        public ServiceAppErrorType ErrorType { get; }
        public string Description { get; }
        public AuthProviderType AuthProviderType { get; }
        public string SignedJWT { get; }
        public string ServiceAppAccessToken { get; }

        /// <summary>
        /// Both token strings are stored exactly as passed, so nothing stops a failed outcome from
        /// carrying null for them.
        /// </summary>
        public OktaServiceAppUsageResult(bool result, ServiceAppErrorType errorType, string description, AuthProviderType authProviderType, string signedJWT, string serviceAppAccessToken)
        {
            Result = result;
            ErrorType = errorType;
            Description = description;
            AuthProviderType = authProviderType;
            SignedJWT = signedJWT;
            ServiceAppAccessToken = serviceAppAccessToken;
        }
    }
}
