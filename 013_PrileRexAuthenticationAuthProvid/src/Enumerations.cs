/*
 * Groups the enums shared by provider details, token validation results and Okta service-app
 * results. Several enums give a second name to an existing value. C# treats such names as the same
 * value, so comparisons and switches match either one. ToString on such a value may print either
 * name, so code should not depend on that text.
 */
namespace PrileRex.Authentication.AuthProviderDetails
{
    public static class Enumerations
    {
        public enum AuhtProviderDetailsType
        {
            OAuth = 0,
            Saml = 1
        }

        public enum PingAuthorizationMethod
        {
            None = 0,
            ClientSecretBasic = 1,
            ClientSecretPost = 2
        }

        /// <summary>
        /// Values start at 2, so the default value 0 has no name in this enum. Each alias below
        /// takes its target's number; for example, Ping is 4 and AzureAD is 3.
        /// </summary>
        public enum AuthProviderType
        {
            LDAP = 2,
            Azure = 3,
            PingForCustomer = 4,
            PingForEnterprise = 5,
            LDAPv2 = 6,
            Okta = 7,
            GoogleIdP = 8,
            OneLogin = 9,
            Auth0 = 10,
            WindowsAccount = 11,
            MsOktaMgmt = 12,
            // Other names the callers use for the same providers.
            Ping = PingForCustomer,
            LdapV1 = LDAP,
            LdapV2 = LDAPv2,
            AzureAD = Azure

        }

        public enum TokenType
        {
            IdToken = 0,
            AccessToken = 1,
            RefreshToken = 2,
            ServerAccessToken = 3,
            OktaServiceAppAccessToken = 4,
            IDToken = IdToken,
            ServiceAppToken = OktaServiceAppAccessToken
        }

        /// <summary>
        /// ForceLogin is 0, so an unset AzurePrompt means a forced login, while an unset OktaPrompt
        /// is None.
        /// </summary>
        public enum AzurePrompt
        {
            ForceLogin = 0,
            SelectAccount = 1,
            AskConsent = 2,
            None = 3,
            Login = ForceLogin,
            Consent = AskConsent
        }

        public enum OktaPrompt
        {
            None = 0,
            Login = 1,
            Consent = 2,
            LoginConsent = 3,
            Login_Consent = LoginConsent
        }

        /// <summary>
        /// Members without a number count up from NoError, so InvalidSignature is 3 and
        /// CommunicationError is 14. Inserting a member inside that run shifts every value after
        /// it.
        /// </summary>
        public enum ValidationErrorType
        {
            NoError = 0,
            InvalidClientTokenFormat,
            InvalidServerTokenFormat,
            InvalidSignature,
            InvalidClientTokenClaim,
            InvalidServerTokenClaim,
            InvalidClientTokenUser,
            ServiceAppError,
            InvalidUser,
            GroupsRetrievalFailure,
            IdTokenRevokationFailure,
            AccessTokenRevokationFailure,
            RefreshTokenRevokationFailure,
            TokenUsed,
            CommunicationError,
            // Other names the validators use for the same errors.
            NoErrors = NoError,
            /// <summary>
            /// JsonParse and TokenParamsErr are both 1, and Signature and TokenSigErr are both 3. A
            /// member added after AccountIsNotInGroup without a number would take 9 + 1 = 10, the
            /// value of IdTokenRevokationFailure.
            /// </summary>
            JsonParse = InvalidClientTokenFormat,
            TokenParamsErr = InvalidClientTokenFormat,
            Signature = InvalidSignature,
            TokenSigErr = InvalidSignature,
            AccountIsNotValid = InvalidUser,
            AccountIsNotInGroup = GroupsRetrievalFailure
        }

        /// <summary>
        /// Each value equals the month count in its name, so (int)SixMonth is 6.
        /// </summary>
        public enum RSAserviceAppValidity
        {
            OneMonth = 1,
            ThreeMonth = 3,
            SixMonth = 6,
            NineMonth = 9,
            TwelveMonth = 12
        }

        public enum ServiceAppErrorType
        {
            NoError = 0,
            ApplyServerConfigurationError = 1,
            RemoveServerConfigurationError = 2,
            GetAccessTokenError = 3,
            ServiceAppCreationError = 4,
            ServiceAppGrantScopesError = 5,
            JwtAuthMethodError = 6,
            GetGroupIdByName = 7
        }
    }
}
