/*
 * A validation outcome that also returns the OktaUser it concerns, so callers get the user record
 * together with the result. All values are read-only after construction.
 */
using PrileRex.Authentication.AuthProviderDetails.Interfaces;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace PrileRex.Authentication.AuthProviderDetails.Models.Okta
{
    public class OktaUserValidationResult : ITokenValidationResult
    {
        /// <summary>
        /// Takes description before errorType. The oktaUser reference is stored as given, with no
        /// checks.
        /// </summary>
        public OktaUserValidationResult(bool result,
            string description,
            ValidationErrorType errorType,
            TokenType tokenType,
            OktaUser oktaUser)
        {
            ValidationResult = result;
            Description = description;
            ErrorType = errorType;
            TokenType = tokenType;
            OktaUser = oktaUser;
        }
        public bool ValidationResult { get; }

        public OktaUser OktaUser { get; }

        public string Description { get; }

        public TokenType TokenType { get; }

        public ValidationErrorType ErrorType { get; }
    }
}
