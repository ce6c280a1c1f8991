/*
 * Validates an Azure OAuth access token in stages: token format, Base64Url decoding of the header
 * and payload, JSON parsing, required header properties, the signature, and finally the payload
 * claims against the configured audience, client id, validity hours, MFA flag, scopes and tenant.
 * The first stage that fails returns a failed result carrying its error type and message, and the
 * later stages are skipped. The async path can also check the user against the identity provider.
 * Validation stores the user principal name and groups in fields, and the getters return whatever
 * the last validation left there. Revocation is not supported.
 */
using System.Net.Http;

using static PrileRex.Authentication.AuthProviderDetails.Enumerations;
using PrileRex.Authentication.AuthProviderDetails.Interfaces;
using PrileRex.Authentication.AuthProviderDetails.OAuthClientSide;
using PrileRex.Authentication.Common;
using PrileRex.Authentication.TokenValidation.Interfaces;
using PrileRex.Authentication.TokenValidation.Models.Azure;
using PrileRex.Authentication.TokenValidation.Validators.Azure;

namespace PrileRex.Authentication.TokenValidation.Idps
{
    internal class AzOAuth : IIdp
    {
        private readonly AuthProviderDetailsAzure _authProviderDetailsAzure;
        /// <summary>
        /// Empty until a token gets past the signature check. It is then set from the payload even
        /// if the payload checks fail afterwards. In server mode it may be replaced by the name the
        /// user validator returns.
        /// </summary>
        private string _upn = string.Empty;
        /// <summary>
        /// Replaced only by a successful server-mode user check, so otherwise it stays empty or
        /// keeps the groups from an earlier call.
        /// </summary>
        private System.Collections.Generic.List<string> _userGroups = new System.Collections.Generic.List<string>();

        public AzOAuth(AuthProviderDetailsAzure authProviderDetailsAzure)
        {
            _authProviderDetailsAzure = authProviderDetailsAzure;
        }

        public ITokenValidationResult ValidateTokenClient(string token, HttpClient httpClient)
        {
            // Incomplete provider configuration throws instead of returning a failed result, which
            // keeps setup errors apart from rejected tokens.
            if (!_authProviderDetailsAzure.IsIdentityProviderLibraryCompatible())
                throw new System.NotSupportedException("Missing required properties");

            string jose;
            string payloadString;

            // The checks on this validator must run in this order, because each one assumes the
            // earlier ones passed. For example, the JSON check only receives decoded strings.
            var tokenFormatvalidator = new AzTokenFormatValidator(token);
            if (!tokenFormatvalidator.IsValidFormat())
                return new AzTokenValidationResult(false, ValidationErrorType.JsonParse, "The Token does not respect format specification. It should be composed by 3 dot separated parts.", TokenType.AccessToken);

            // The decoded header and payload strings written to the out parameters feed every
            // later step, including signature verification and deserialization.
            if (!tokenFormatvalidator.IsBase64UrlToJson(out jose, out payloadString))
                return new AzTokenValidationResult(false, ValidationErrorType.JsonParse, "Jose header or Payload token's part is not Base64Url corecctly encoded.", TokenType.AccessToken);

            if (!tokenFormatvalidator.AreTokenPartsValidJson(jose, payloadString))
                return new AzTokenValidationResult(false, ValidationErrorType.JsonParse, "Jose header or Payload token's part is not a valid json string.", TokenType.AccessToken);

            if (!tokenFormatvalidator.IsValidJose(jose))
                return new AzTokenValidationResult(false, ValidationErrorType.JsonParse, "Jose header part has not all properties setted to be recognized as a valid header for token validation.", TokenType.AccessToken);

            var azTokenSignatureValidator = new AzTokenSignatureValidator(token, jose, _authProviderDetailsAzure.DiscoveryUrl, httpClient);
            // Blocks the calling thread with .Result until the async signature check, which uses
            // the discovery URL and the given HttpClient, finishes.
            if (!azTokenSignatureValidator.IsSignatureVerified().Result)
                return new AzTokenValidationResult(false, ValidationErrorType.Signature, "Token's Signature is not valid.", TokenType.AccessToken);

            AzPayload azPayload = payloadString.Deserialize<AzPayload>();
            _upn = azPayload.UserPrincipalName;

            // HoursValidity.Value and IsMfa.Value throw InvalidOperationException when those
            // settings are null. Passing false means the token is never validated as a refresh
            // token, and unlike the async path there is no user check.
            return new AzTokenPayloadValidator(azPayload,
                                               _authProviderDetailsAzure.Audience,
                                               _authProviderDetailsAzure.ClientId,
                                               _authProviderDetailsAzure.HoursValidity.Value,
                                               _authProviderDetailsAzure.IsMfa.Value,
                                               _authProviderDetailsAzure.Scopes,
                                               _authProviderDetailsAzure.TenantId).IsValidPayload(false);
        }

        /// <summary>
        /// The refreshToken flag is forwarded to the payload validator, and isServer adds a user
        /// lookup after the payload passes.
        /// </summary>
        public async System.Threading.Tasks.Task<ITokenValidationResult> ValidateTokenAsync(string token, bool isServer, HttpClient httpClient, bool refreshToken = false)
        {
            if (!_authProviderDetailsAzure.IsIdentityProviderLibraryCompatible())
                throw new System.NotSupportedException("Missing required properties");

            string jose = string.Empty;
            string payloadString = string.Empty;

            var tokenFormatvalidator = new AzTokenFormatValidator(token);
            if (!tokenFormatvalidator.IsValidFormat())
                return new AzTokenValidationResult(false, ValidationErrorType.JsonParse, "The Token does not respect format specification. It should be composed by 3 dot separated parts.", TokenType.AccessToken);

            if (!tokenFormatvalidator.IsBase64UrlToJson(out jose, out payloadString))
                return new AzTokenValidationResult(false, ValidationErrorType.JsonParse, "Jose header or Payload token's part is not Base64Url corecctly encoded.", TokenType.AccessToken);

            if (!tokenFormatvalidator.AreTokenPartsValidJson(jose, payloadString))
                return new AzTokenValidationResult(false, ValidationErrorType.JsonParse, "Jose header or Payload token's part is not a valid json string.", TokenType.AccessToken);

            if (!tokenFormatvalidator.IsValidJose(jose))
                return new AzTokenValidationResult(false, ValidationErrorType.JsonParse, "Jose header part has not all properties setted to be recognized as a valid header for token validation.", TokenType.AccessToken);

            var azTokenSignatureValidator = new AzTokenSignatureValidator(token, jose, _authProviderDetailsAzure.DiscoveryUrl, httpClient);
            if (!(await azTokenSignatureValidator.IsSignatureVerified()))
                return new AzTokenValidationResult(false, ValidationErrorType.Signature, "Token's Signature is not valid.", TokenType.AccessToken);

            var azPayload = payloadString.Deserialize<AzPayload>();
            _upn = azPayload.UserPrincipalName;

            ITokenValidationResult tokenValidationResult =
            new AzTokenPayloadValidator(azPayload,
                                        _authProviderDetailsAzure.Audience,
                                        _authProviderDetailsAzure.ClientId,
                                        _authProviderDetailsAzure.HoursValidity.Value,
                                        _authProviderDetailsAzure.IsMfa.Value,
                                        _authProviderDetailsAzure.Scopes,
                                        _authProviderDetailsAzure.TenantId).IsValidPayload(refreshToken);

            // A failed payload returns here, so no user lookup request is made for a token with
            // bad claims.
            if (!tokenValidationResult.ValidationResult)
                return tokenValidationResult;

            // In server mode the user validator's result replaces the successful payload result,
            // so a rejected user makes the whole call fail.
            if (isServer)
            {
                var azTokenUserValidator = new AzTokenUserValidator(azPayload.UserObjectId, _authProviderDetailsAzure, httpClient);
                tokenValidationResult = await azTokenUserValidator.IsValidUser();

                // On failure the fields keep their values, so _upn still holds the payload's name.
                if (tokenValidationResult.ValidationResult)
                {
                    _upn = azTokenUserValidator.Upn;
                    _userGroups = azTokenUserValidator.UserGroups;
                }
            }

            return tokenValidationResult;
        }

        public string GetUserPrincipalName()
        {
            return _upn;
        }

        /// <summary>
        /// Reads the name with no format or signature checks. For "h.p.s" it decodes "p". A token
        /// without a dot throws IndexOutOfRangeException.
        /// </summary>
        public string GetUserPrincipalName(string token)
        {
            string[] array = token.Split('.');

            string payloadString;

            array[1].FromBase64UrlToBase64(out payloadString);

            AzPayload azPayload = payloadString.Deserialize<AzPayload>();
            return azPayload.UserPrincipalName;
        }

        public System.Collections.Generic.List<string> GetUserGroups()
        {
            return _userGroups;
        }

        /// <summary>
        /// All three revoke variants throw NotSupportedException for every input.
        /// </summary>
        public System.Threading.Tasks.Task<ITokenValidationResult> RevokeToken(string token, HttpClient httpClient, TokenType tokenType)
        {
            throw new System.NotSupportedException();
        }

        public System.Threading.Tasks.Task<ITokenValidationResult> RevokeTokenAsync(string token, HttpClient httpClient, TokenType tokenType)
        {
            throw new System.NotSupportedException();
        }

        public ITokenValidationResult RevokeTokenSync(string token, HttpClient httpClient, TokenType tokenType)
        {
            throw new System.NotSupportedException();
        }
    }
}
