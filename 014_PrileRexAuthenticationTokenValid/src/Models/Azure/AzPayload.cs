/*
 * Immutable model of the claims in a JSON token payload, read with System.Text.Json. Each get-only
 * property carries, in its attribute, the short claim name it binds to, and the single public
 * constructor fills all of them. During deserialization the constructor's parameters are matched
 * to properties by name, ignoring case, so renaming a parameter without renaming its property
 * breaks the binding.
 */
using System.Collections.Generic;
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.TokenValidation.Models.Azure {
    internal class AzPayload {
        /// <summary>
        /// Claims absent from the JSON arrive as null, or as 0 for the two numeric ones.
        /// </summary>
        public AzPayload(string? issuer, string? audience, long issuedAt, int isTenantMember, List<string>? authenticationType, string? applicationId, string? clientAuthenticationType, string? scopes, string? userObjectId, string? tenantId, string? subject, string? userPrincipalName) {
            Issuer = issuer;
            Audience = audience;
            IssuedAt = issuedAt;
            IsTenantMember = isTenantMember;
            AuthenticationType = authenticationType;
            ApplicationId = applicationId;
            ClientAuthenticationType = clientAuthenticationType;
            Scopes = scopes;
            UserObjectId = userObjectId;
            TenantId = tenantId;
            Subject = subject;
            UserPrincipalName = userPrincipalName;
        }

        [JsonPropertyName("iss")]
        public string? Issuer { get; }

        [JsonPropertyName("aud")]
        public string? Audience { get; }

        /// <summary>
        /// Under the JWT standard this is seconds since the Unix epoch; it is kept as the raw long,
        /// not converted.
        /// </summary>
        [JsonPropertyName("iat")]
        public long IssuedAt { get; }

        /// <summary>
        /// A JSON value here that is not an integer makes deserialization throw.
        /// </summary>
        [JsonPropertyName("acct")]
        public int IsTenantMember { get; }

        [JsonPropertyName("amr")]
        public List<string>? AuthenticationType { get; }

        [JsonPropertyName("appid")]
        public string? ApplicationId { get; }

        [JsonPropertyName("appidacr")]
        public string? ClientAuthenticationType { get; }

        [JsonPropertyName("scp")]
        public string? Scopes { get; }

        [JsonPropertyName("oid")]
        public string? UserObjectId { get; }

        [JsonPropertyName("tid")]
        public string? TenantId { get; }

        [JsonPropertyName("sub")]
        public string? Subject { get; }

        [JsonPropertyName("upn")]
        public string? UserPrincipalName { get; }
    }
}
