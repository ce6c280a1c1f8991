/*
 * Holds the string array under a JSON object's value field; unlike the other models, its property
 * can be set after construction.
 */
using System.Collections.Generic;
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.TokenValidation.Models.Azure
{
    internal class AzUserGroups
    {
        public AzUserGroups(List<string>? userGroups)
        {
            UserGroups = userGroups;
        }

        [JsonPropertyName("value")]
        public List<string>? UserGroups { get; set; }
    }
}
