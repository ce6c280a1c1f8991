/*
 * Holds the href string carried by a group's users link.
 */
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.AuthProviderDetails.Models.Okta
{
    public class OktaGroupUsers
    {
        [JsonPropertyName("href")]
        public string Href {get;set;}
    }
}
