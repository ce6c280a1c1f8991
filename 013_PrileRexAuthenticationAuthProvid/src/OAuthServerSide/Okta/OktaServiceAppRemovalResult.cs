/*
 * Reports, as an immutable result, the outcome of removing a service app; the constructor sets the
 * success flag, error type, description and provider type.
 */
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;
using PrileRex.Authentication.AuthProviderDetails.Interfaces;

namespace PrileRex.Authentication.AuthProviderDetails.OAuthServerSide.Okta
{
    public class OktaServiceAppRemovalResult : IServiceAppResult
    {
        public bool Result { get; }
        public ServiceAppErrorType ErrorType { get; }
        public string Description { get; }
        public AuthProviderType AuthProviderType { get; }

        public string SignedJWT { get; }
        public string ServiceAppAccessToken { get; }


        /// <summary>
        /// Arguments are stored exactly as passed, with no checks.
        /// </summary>
        public OktaServiceAppRemovalResult(bool result, ServiceAppErrorType errorType, string description, AuthProviderType authProviderType)
        {
            Result = result;
            ErrorType = errorType;
            Description = description;
            AuthProviderType = authProviderType;
        }


    }
}
