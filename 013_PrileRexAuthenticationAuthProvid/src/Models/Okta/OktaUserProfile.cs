using System.Text.Json.Serialization;

namespace PrileRex.Authentication.AuthProviderDetails.Models.Okta
{
    public class OktaUserProfile
    {
        [JsonPropertyName("login")]
        public string Login { get; set; }

        [JsonPropertyName("email")]
        public string Email { get; set; }
    }

    public class OktaUserEmail
    {
        [JsonPropertyName("value")]
        public string Value { get; set; }

        [JsonPropertyName("status")]
        public string Status { get; set; }
    }

    public class OktaUserProvider
    {
        [JsonPropertyName("type")]
        public string Type { get; set; }

        [JsonPropertyName("name")]
        public string Name { get; set; }
    }
}
