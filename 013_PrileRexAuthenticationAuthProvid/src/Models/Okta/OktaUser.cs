/*
 * Maps an Okta user record from JSON: its id, status, lifecycle timestamps, user type, profile,
 * credentials and _links object. Settable properties and the default constructor let
 * System.Text.Json fill it directly.
 */
using System;
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.AuthProviderDetails.Models.Okta
{
    public class OktaUser
    {
        [JsonPropertyName("id")]
        public string Id {get;set;}

        [JsonPropertyName("status")]
        public string Status { get; set; }

        /// <summary>
        /// The timestamps are Nullable&lt;DateTime&gt;, so a missing or null JSON value leaves them
        /// null rather than DateTime.MinValue.
        /// </summary>
        [JsonPropertyName("created")]
        public Nullable<DateTime> Created { get; set; }

        [JsonPropertyName("activated")]
        public Nullable<DateTime> Activated { get; set; }

        [JsonPropertyName("statusChanged")]
        public Nullable<DateTime> StatusChanged { get; set; }

        [JsonPropertyName("lastLogin")]
        public Nullable<DateTime> LastLogin { get; set; }

        [JsonPropertyName("lastUpdated")]
        public Nullable<DateTime> LastUpdated { get; set; }

        [JsonPropertyName("passwordChanged")]
        public Nullable<DateTime> PasswordChanged { get; set; }

        [JsonPropertyName("type")]
        public OktaUserType Type { get; set; }

        [JsonPropertyName("profile")]
        public OktaUserProfile Profile { get; set; }

        [JsonPropertyName("credentials")]
        public OktaUserCredentials Credentials { get; set; }

        /// <summary>
        /// The JSON name starts with an underscore; the attribute binds it to the OktaUserLinks
        /// property.
        /// </summary>
        [JsonPropertyName("_links")]
        public OktaUserLinks OktaUserLinks { get; set; }
    }
}
