/*
 * Holds the two JWT header fields written as alg and kid: the signing algorithm name and the
 * identifier of the key used for verification. Both are fixed at construction.
 */
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.AuthProviderDetails.Models.Okta
{
    public class OktaJose
    {
        public OktaJose(string signatureEncryptionAlgorithm, string kid)
        {
            SignatureEncryptionAlgorithm=signatureEncryptionAlgorithm;
            Kid=kid;
        }
        [JsonPropertyName("alg")]
        public string SignatureEncryptionAlgorithm {get;}

        [JsonPropertyName("kid")]
        public string Kid {get;}
    }
}
