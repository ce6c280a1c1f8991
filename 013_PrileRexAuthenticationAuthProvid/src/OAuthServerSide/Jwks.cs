/*
 * Models RSA keys for JSON: Jwks and PublicKey follow the JSON Web Key Set layout, with the
 * exponent and modulus converted to and from unpadded base64url by a nested converter, while
 * PrivateKey keeps one byte array per RSA private parameter and uses the serializer's default
 * byte-array handling, which is standard padded base64.
 */
using System;
using System.Collections.Generic;
using System.Text.Json;
using System.Text.Json.Serialization;
using PrileRex.Authentication.Common;

namespace PrileRex.Authentication.AuthProviderDetails.OAuthServerSide
{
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
        /// byte[] is serialised here as unpadded base64url, as JWK
        /// fields normally use.
        /// </summary>
        [JsonPropertyName("e")]
        [JsonConverter(typeof(Base64UrlConverter))]
        public byte[] Exponent{ get; set; }
        [JsonPropertyName("use")]
        public string Use { get; set; }
        [JsonPropertyName("kid")]
        public string Kid { get; set; }
        [JsonPropertyName("alg")]
        public string Algorithm { get; set; }
        [JsonPropertyName("n")]
        [JsonConverter(typeof(Base64UrlConverter))]
        public byte[] Modulus { get; set; }

        /// <summary>
        /// Attached only to Exponent and Modulus through JsonConverter attributes; being private
        /// and nested, it is reachable only from PublicKey.
        /// </summary>
        private sealed class Base64UrlConverter : JsonConverter<byte[]>
        {
            public override byte[] Read(ref Utf8JsonReader reader, Type typeToConvert, JsonSerializerOptions options)
            {
                string s = reader.GetString();
                if (s == null) return null;
                s = s.Replace('-', '+').Replace('_', '/');
                // Pads with '=' to a multiple of four: a 6-character value gets (4 - 2) % 4 = 2
                // pad characters, an 8-character one gets (4 - 0) % 4 = 0; a length with remainder
                // 1 gets three and Convert.FromBase64String throws FormatException.
                return Convert.FromBase64String(s.PadRight(s.Length + (4 - s.Length % 4) % 4, '='));
            }

            public override void Write(Utf8JsonWriter writer, byte[] value, JsonSerializerOptions options)
            {
                writer.WriteStringValue(Convert.ToBase64String(value).TrimEnd('=').Replace('+', '-').Replace('/', '_'));
            }
        }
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
        /// <summary>
        /// The JSON key InversedQ differs from the property name InverseQ, so stored data must use
        /// InversedQ.
        /// </summary>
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
