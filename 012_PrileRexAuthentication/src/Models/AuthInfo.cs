using System;
using System.Collections.Generic;
using System.Text.Json.Serialization;
using PrileRex.Authentication.Interfaces;

namespace PrileRex.Authentication.Models
{
    /// <summary>
    /// The token endpoint's answer: the tokens, or the error body. The authenticators read it from
    /// JSON (case-insensitive) or build an empty one for a failed sign-in.
    /// </summary>
    public abstract class AuthInfo : IAuthInfo
    {
        protected AuthInfo(string error, string errorDescription, int expiresIn, string tokenType, string scope, string accessToken, string tokenId, string refreshToken, string state)
        {
            Error = error;
            ErrorDescription = errorDescription;
            ExpiresIn = expiresIn;
            TokenType = tokenType;
            Scope = scope;
            AccessToken = accessToken;
            TokenId = tokenId;
            RefreshToken = refreshToken;
            State = state;
        }

        [JsonPropertyName("error")]
        public string Error { get; set; }

        [JsonPropertyName("error_description")]
        public string ErrorDescription { get; set; }

        [JsonPropertyName("expires_in")]
        public int ExpiresIn { get; }

        [JsonPropertyName("token_type")]
        public string TokenType { get; }

        [JsonPropertyName("scope")]
        public string Scope { get; }

        [JsonPropertyName("access_token")]
        public string AccessToken { get; }

        [JsonPropertyName("id_token")]
        public string TokenId { get; }

        [JsonPropertyName("refresh_token")]
        public string RefreshToken { get; }

        [JsonPropertyName("state")]
        public string State { get; }
    }

    public class AzAuthInfo : AuthInfo
    {
        [JsonConstructor]
        public AzAuthInfo(string error, string errorDescription, List<int> errorCodes, string timestamp, Guid traceId, Guid correlationId, string errorUri,
                          int expiresIn, int extExpiresIn, string tokenType, string scope, string accessToken, string tokenId, string refreshToken, long expiresOn, string state)
            : base(error, errorDescription, expiresIn, tokenType, scope, accessToken, tokenId, refreshToken, state)
        {
            ErrorCodes = errorCodes;
            Timestamp = timestamp;
            TraceId = traceId;
            CorrelationId = correlationId;
            ErrorUri = errorUri;
            ExtExpiresIn = extExpiresIn;
            ExpiresOn = expiresOn;
        }

        [JsonPropertyName("error_codes")]
        public List<int> ErrorCodes { get; }

        [JsonPropertyName("timestamp")]
        public string Timestamp { get; }

        [JsonPropertyName("trace_id")]
        public Guid TraceId { get; }

        [JsonPropertyName("correlation_id")]
        public Guid CorrelationId { get; }

        [JsonPropertyName("error_uri")]
        public string ErrorUri { get; }

        [JsonPropertyName("ext_expires_in")]
        public int ExtExpiresIn { get; }

        [JsonPropertyName("expires_on")]
        public long ExpiresOn { get; }
    }

    public class OktaAuthInfo : AuthInfo
    {
        [JsonConstructor]
        public OktaAuthInfo(string error, string errorDescription, int expiresIn, string tokenType, string scope, string accessToken, string tokenId, string refreshToken, string state)
            : base(error, errorDescription, expiresIn, tokenType, scope, accessToken, tokenId, refreshToken, state)
        {
        }
    }

    public class PfcAuthInfo : AuthInfo
    {
        [JsonConstructor]
        public PfcAuthInfo(string error, string errorDescription, Guid id, int expiresIn, string tokenType, string scope, string accessToken, string tokenId, string refreshToken, int refreshTokenExpiresIn, string state)
            : base(error, errorDescription, expiresIn, tokenType, scope, accessToken, tokenId, refreshToken, state)
        {
            Id = id;
            RefreshTokenExpiresIn = refreshTokenExpiresIn;
        }

        [JsonPropertyName("id")]
        public Guid Id { get; }

        [JsonPropertyName("refresh_token_expires_in")]
        public int RefreshTokenExpiresIn { get; }
    }
}
