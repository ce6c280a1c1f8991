/*
 * A plain token validation outcome with no extra data: a success flag, an error category, a
 * description and a token type, all fixed at construction.
 */
using PrileRex.Authentication.AuthProviderDetails.Interfaces;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace PrileRex.Authentication.AuthProviderDetails.Models.Okta
{
    public class OktaTokenValidationResult : ITokenValidationResult
    {
        /// <summary>
        /// Takes errorType before description, the reverse of the other Okta result classes, so
        /// callers passing arguments by position must keep this order.
        /// </summary>
        public OktaTokenValidationResult(bool result,
            ValidationErrorType errorType,
            string description,
            TokenType tokenType)
        {
            ValidationResult = result;
            ErrorType = errorType;
            Description = description;
            TokenType = tokenType;
        }
        public bool ValidationResult { get; }

        public ValidationErrorType ErrorType { get; }

        public string Description { get; }

        public TokenType TokenType { get; }
    }
}
