using System.Collections.Generic;
using System.Text.Json.Serialization;
using PrileRex.Authentication.Common;

namespace PrileRex.Authentication.AuthProviderDetails.OAuthServerSide
{
    /// <summary>
    /// JSON Web Key Set sent as the "jwks" member of the service-app registration.
    /// </summary>
    public class Jwks
    {
        [JsonPropertyName("keys")]
        public List<PublicKey> Keys { get; set; }
    }
    /// <summary>
    /// Class used to represent the public part of the rsa key
    /// </summary>
    public class PublicKey
    {
        [JsonPropertyName("kty")]
        public string KeyType { get; set; }
        /// <summary>
        /// byte[] is serialised by System.Text.Json as standard base64, not the base64url that JWK
        /// fields normally use.
        /// </summary>
        [JsonPropertyName("e")]
        public byte[] Exponent{ get; set; }
        [JsonPropertyName("use")]
        public string Use { get; set; }
        [JsonPropertyName("kid")]
        public string Kid { get; set; }
        [JsonPropertyName("alg")]
        public string Algorithm { get; set; }
        [JsonPropertyName("n")]
        public byte[] Modulus { get; set; }
    }

    /// <summary>
    /// Class used to represent the private part of the rsa key
    /// </summary>
    public class PrivateKey
    {
        [JsonPropertyName("D")]
        public byte[] D { get; set; }
        [JsonPropertyName("DP")]
        public byte[] DP{ get; set; }
        [JsonPropertyName("DQ")]
        public byte[] DQ{ get; set; }
        [JsonPropertyName("Exponent")]
        public byte[] Exponent{ get; set; }
        [JsonPropertyName("InversedQ")]
        public byte[] InverseQ{ get; set; }
        [JsonPropertyName("Modulus")]
        public byte[]  Modulus{ get; set; }
        [JsonPropertyName("P")]
        public byte[] P{ get; set; }
        [JsonPropertyName("Q")]
        public byte[] Q { get; set; }
    }

}
