/*
 * Read-only outcome shared by the token result classes: pass or fail, an error category, a
 * description and a token type.
 */
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace PrileRex.Authentication.AuthProviderDetails.Interfaces
{
    public interface ITokenValidationResult
    {
        bool ValidationResult { get; }
        ValidationErrorType ErrorType { get; }
        string Description { get; }
        TokenType TokenType { get; }
    }
}
