/*
 * Binds a JSON object's id and userPrincipalName fields through the constructor; id maps to
 * UserObjectId, so the parameter must keep the property's name.
 */
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.TokenValidation.Models.Azure {
    internal class AzUpN {
        public AzUpN(string? userObjectId, string? userPrincipalName) {
            UserObjectId = userObjectId;
            UserPrincipalName = userPrincipalName;
        }

        [JsonPropertyName("id")]
        public string? UserObjectId { get; }

        [JsonPropertyName("userPrincipalName")]
        public string? UserPrincipalName { get; }
    }
}
