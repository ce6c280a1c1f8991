/*
 * Reports, as an immutable result, the outcome of a group configuration call: success flag, error
 * type, description, provider type and the Okta group involved.
 */
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;
using PrileRex.Authentication.AuthProviderDetails.Interfaces;
using PrileRex.Authentication.AuthProviderDetails.Models.Okta;

namespace PrileRex.Authentication.AuthProviderDetails.OAuthServerSide.Okta
{
    public class OktaServiceAppGroupConfigurationResult : IServiceAppResult
    {
        public bool Result { get; }
        public ServiceAppErrorType ErrorType { get;}
        public string Description { get; }
        public AuthProviderType AuthProviderType { get; }
        public OktaGroup Group { get; }

        /// <summary>
        /// The group is stored as passed and may be null; the constructor performs no checks on any
        /// argument.
        /// </summary>
        public OktaServiceAppGroupConfigurationResult(bool result, ServiceAppErrorType errorType, string description, AuthProviderType authProviderType, OktaGroup oktaGroup)
        {
            Result = result;
            ErrorType = errorType;
            Description = description;
            AuthProviderType = authProviderType;
            Group = oktaGroup;
        }
    }
}
