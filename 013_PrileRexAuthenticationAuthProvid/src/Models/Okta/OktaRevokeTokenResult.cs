/*
 * A token revocation outcome that records an issuer and a client id alongside the usual fields.
 * All values are fixed in the constructor and read-only afterwards.
 */
using PrileRex.Authentication.AuthProviderDetails.Interfaces;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace PrileRex.Authentication.AuthProviderDetails.Models.Okta
{
    public class OktaRevokeTokenResult : ITokenValidationResult
    {
        /// <summary>
        /// Like the group and user result classes, this takes description before errorType. The
        /// issuer and clientId come last.
        /// </summary>
        public OktaRevokeTokenResult(bool result,
            string description,
            ValidationErrorType errorType,
            TokenType tokenType,
            string issuer,
            string clientId)
        {
            ValidationResult = result;
            Description = description;
            ErrorType = errorType;
            TokenType = tokenType;
            Issuer = issuer;
            ClientId = clientId;
        }
        public bool ValidationResult { get; }

        public string Description { get; }

        public TokenType TokenType { get; }

        public ValidationErrorType ErrorType { get; }

        public string Issuer { get; }

        public string ClientId { get; }
    }
}
