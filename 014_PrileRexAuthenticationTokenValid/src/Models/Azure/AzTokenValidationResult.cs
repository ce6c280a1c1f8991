/*
 * Immutable outcome of a token check, exposed through ITokenValidationResult.
 */
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;
using PrileRex.Authentication.AuthProviderDetails.Interfaces;

namespace PrileRex.Authentication.TokenValidation.Models.Azure {
    public class AzTokenValidationResult : ITokenValidationResult {
        
        /// <summary>
        /// Internal, so only this assembly can create results; code elsewhere can only read the
        /// four values, which are fixed at construction.
        /// </summary>
        internal AzTokenValidationResult(bool result, ValidationErrorType errorType, string description, TokenType tokenType) {
            ValidationResult = result;
            ErrorType = errorType;
            Description = description;
            TokenType = tokenType;
        }

        #region Properties

        public bool ValidationResult { get; }

        public ValidationErrorType ErrorType { get; }

        public string Description { get; }

        public TokenType TokenType { get; }

        #endregion
    }
}
