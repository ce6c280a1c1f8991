/*
 * Immutable model of a second, smaller set of token claims, bound by System.Text.Json through the
 * constructor. The constructor's parameter names must match the property names, ignoring case,
 * while the JSON names come from the attributes.
 */
using System.Collections.Generic;
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.TokenValidation.Models.Azure {
    internal class AzSrvPayload {
        public AzSrvPayload(string? audience, string? apiName, string? applicationId, string? idType, string? userObjectId, List<string>? roles) {
            Audience = audience;
            ApiName = apiName;
            ApplicationId = applicationId;
            IdType = idType;
            UserObjectId = userObjectId;
            Roles = roles;
        }

        [JsonPropertyName("aud")]
        public string? Audience { get; }

        [JsonPropertyName("app_displayname")]
        public string? ApiName { get; }

        [JsonPropertyName("appid")]
        public string? ApplicationId { get; }

        [JsonPropertyName("idtyp")]
        public string? IdType { get; }

        [JsonPropertyName("oid")]
        public string? UserObjectId { get; }

        /// <summary>
        /// Expects a JSON array of strings; a missing claim leaves this null rather than empty.
        /// </summary>
        [JsonPropertyName("roles")]
        public List<string>? Roles { get; }
    }
}
