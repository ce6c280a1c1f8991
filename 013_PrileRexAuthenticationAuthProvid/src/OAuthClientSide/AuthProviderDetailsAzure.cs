using PrileRex.Authentication.AuthProviderDetails.OAuthServerSide.Azure;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;
using PrileRex.Authentication.AuthProviderDetails.Interfaces;

namespace PrileRex.Authentication.AuthProviderDetails.OAuthClientSide
{
    /// <summary>
    /// Class used to represent an Auth Provider of Microsoft Azure of type OAuth that Client Side
    /// </summary>
    public class AuthProviderDetailsAzure : AuthProviderOAuthBase, IClientAuthProviderDetails
    {
        /// <summary>
        /// The Authentication Provider Details Type of the original base class
        /// </summary>

        public AuhtProviderDetailsType auhtProviderDetailsType { get; set; }

        /// <summary>
        /// Optional Azure Prompt enum object. If set, indicates if login or consent prompt will be prompted. Leave null to not prompt
        /// </summary>

        public AzurePrompt Prompt { get; set; }

        /// <summary>
        /// The Discovery Url to retrieve the metadata. Leave null to use a default for the authority if Azure
        /// </summary>

        public string DiscoveryUrl { get; set; }

        /// <summary>
        /// The Azure Audience claim to be validated
        /// </summary>
        public string Audience { get; set; }

        /// <summary>
        /// IsMfa and HoursValidity are nullable so that an unset value can be told apart from false
        /// or 0; the compatibility check needs both to be set.
        /// </summary>
        public bool? IsMfa { get; set; }

        public int? HoursValidity { get; set; }

        /// <summary>
        /// True to enforce server side validation of the access token
        /// </summary>

        public bool? IsServerValidationEnabled { get; set; }

        /// <summary>
        /// Extra properties needed for the server side
        /// </summary>
        public AuthProviderDetailsAzureServer ServerProperties { get; set; }

        /// <summary>
        /// Determines whether the current configuration is Valid for the Identity Provider Library for OIDC
        /// <para>True if Valid</para>
        /// <para>False otherwise</para>
        /// </summary>
        public bool IsIdentityProviderLibraryCompatible()
        {
            if (string.IsNullOrEmpty(DiscoveryUrl) ||
                string.IsNullOrEmpty(Audience) ||
                !IsMfa.HasValue ||
                !HoursValidity.HasValue ||
                !IsServerValidationEnabled.HasValue
                )
            {
                return false;
            }

            return true;
        }

    }


}
