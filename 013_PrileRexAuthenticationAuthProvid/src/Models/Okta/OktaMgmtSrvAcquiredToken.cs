/*
 * A token endpoint response for a management-server access token. It holds the token, its type,
 * its lifetime in seconds from expires_in, and the granted scope string. All four are set in the
 * constructor, and the underscore property names mirror the JSON names.
 */
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.AuthProviderDetails.Models.Okta
{
    public class OktaMgmtSrvAcquiredToken
    {
        public OktaMgmtSrvAcquiredToken(string access_token, string token_type, int expires_in, string scope)
        {
            Access_Token=access_token;
            Token_Type=token_type;
            Expires_In=expires_in;
            Scope=scope;
        }
        [JsonPropertyName("access_token")]        
        public string Access_Token {get;}

        [JsonPropertyName("token_type")]
        public string Token_Type {get;}

        [JsonPropertyName("expires_in")]
        public int Expires_In {get;}

        [JsonPropertyName("scope")]
        public string Scope {get;}
    }
}
