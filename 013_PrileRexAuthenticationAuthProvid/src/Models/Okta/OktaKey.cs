/*
 * One JSON Web Key from a key set: its key type, algorithm, key id and intended use. For RSA keys
 * it also holds the exponent e and the modulus n as base64url strings. Values come only through
 * the constructor.
 */
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.AuthProviderDetails.Models.Okta
{
    public class OktaKey
    {
        /// <summary>
        /// The parameters arrive in the order kty, alg, kid, use, e, n, and each one is assigned to
        /// the property of the same name.
        /// </summary>
        public OktaKey(string kty, string alg, string kid, string use, string e, string n)
        {
            Kty=kty;
            Alg=alg;
            Use=use;
            Kid=kid;
            N=n;
            E=e;
        }
        [JsonPropertyName("kty")]
        public string Kty {get;}

        [JsonPropertyName("alg")]
        public string Alg {get;}
        [JsonPropertyName("kid")]
        public string Kid {get;}
        [JsonPropertyName("use")]
        public string Use {get;}
        [JsonPropertyName("e")]
        public string E {get;}
        [JsonPropertyName("n")]
        public string N {get;}
    }
}
