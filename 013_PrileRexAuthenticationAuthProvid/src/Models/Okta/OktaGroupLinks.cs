/*
 * Maps the links object of an Okta group from JSON: a list of logo entries, plus a users link and
 * an apps link, each bound by its JSON name.
 */
using System.Collections.Generic;
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.AuthProviderDetails.Models.Okta
{
    public class OktaGroupLinks
    {
        [JsonPropertyName("logo")]
        public List<OktaGroupLogo> Logo {get;set;}

        [JsonPropertyName("users")]
        public OktaGroupUsers Users { get; set; }

        [JsonPropertyName("apps")]
        public OktaGroupApps Apps {get;set;}
    }
}
