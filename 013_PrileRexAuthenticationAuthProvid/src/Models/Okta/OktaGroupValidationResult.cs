/*
 * A validation outcome that also carries a list of Okta groups. Every value is set once in the
 * constructor and is read-only afterwards. The list reference is stored as given, so changes the
 * caller makes to that list stay visible through OktaGroups.
 */
using System.Collections.Generic;
using PrileRex.Authentication.AuthProviderDetails.Interfaces;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace PrileRex.Authentication.AuthProviderDetails.Models.Okta
{
    public class OktaGroupValidationResult : ITokenValidationResult
    {
        /// <summary>
        /// Takes description before errorType, the reverse of OktaTokenValidationResult, so
        /// positional callers must follow this order.
        /// </summary>
        public OktaGroupValidationResult(bool result,
            string description,
            ValidationErrorType errorType,
            TokenType tokenType, List<OktaGroup> oktaGroups)
        {
            ValidationResult = result;
            Description = description;
            ErrorType = errorType;
            TokenType = tokenType;
            OktaGroups = oktaGroups;
        }
        public bool ValidationResult {get;}

        public List<OktaGroup> OktaGroups {get;}
        public string Description {get;}

        public TokenType TokenType {get;}

        public ValidationErrorType ErrorType {get;}
    }
}
