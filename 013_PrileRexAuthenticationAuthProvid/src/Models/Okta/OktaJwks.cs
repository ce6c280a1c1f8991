/*
 * A JSON Web Key Set: the keys array of OktaKey entries, supplied once through the constructor and
 * exposed read-only.
 */
using System.Collections.Generic;
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.AuthProviderDetails.Models.Okta
{
    public class OktaJwks
    {
        [JsonPropertyName("keys")]
        public List<OktaKey> Keys {get;}

        public OktaJwks(List<OktaKey> keys)
        {
            Keys=keys;
        }
    }
}
