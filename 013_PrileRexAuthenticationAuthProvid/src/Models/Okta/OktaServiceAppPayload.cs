/*
 * Claims of a service-app token. The properties are settable and there is a default constructor,
 * so the object can be filled field by field before serialization or bound directly during
 * deserialization.
 */
using System.Collections.Generic;
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.AuthProviderDetails.Models.Okta
{
    public class OktaServiceAppPayload
    {
        [JsonPropertyName("ver")]
        public int Ver {get;set;}
        [JsonPropertyName("jti")]
        public string Jti { get; set; }
        [JsonPropertyName("iss")]
        public string Iss {get;set;}
        [JsonPropertyName("aud")]
        public string Aud {get;set;}
        [JsonPropertyName("sub")]
        public string Sub { get; set; }
        /// <summary>
        /// iat and exp are int seconds here, so they cannot go beyond 2147483647.
        /// </summary>
        [JsonPropertyName("iat")]
        public int Iat { get; set; }
        [JsonPropertyName("exp")]
        public int Exp { get; set; }
        [JsonPropertyName("cid")]
        public string Cid {get;set;}
        [JsonPropertyName("scp")]
        public List<string> Scp {get;set;}
    }
}
