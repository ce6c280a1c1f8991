/*
 * Claim set of an Okta access token: the standard ver, jti, iss, aud, iat, exp, cid, uid, scp and
 * sub claims, plus appId, clientSignature, login and appStatus. All fourteen values are fixed
 * through the constructor.
 */
using System.Collections.Generic;
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.AuthProviderDetails.Models.Okta
{
    public class OktaPayload
    {
        public OktaPayload(int ver, string jti, string iss, string aud, long iat, long exp, string cid, string uid, List<string> scp, string sub, string appId, string clientSignature, string login, string appStatus)
        {
            Ver=ver;
            Jti=jti;
            Iss=iss;
            Aud=aud;
            Iat=iat;
            Exp=exp;
            Cid=cid;
            Uid=uid;
            Scp=scp;
            Sub=sub;
            AppId=appId;
            ClientSignature=clientSignature;
            Login=login;
            AppStatus=appStatus;
        }
        [JsonPropertyName("ver")]
        public int Ver { get;}
        [JsonPropertyName("jti")]
        public string Jti {get; }
        [JsonPropertyName("iss")]
        public string Iss {get;}
        [JsonPropertyName("aud")]
        public string Aud {get;}
        /// <summary>
        /// iat and exp are NumericDate values in seconds since the Unix epoch, held as long. For
        /// example, iat 1000 and exp 4600 give a token lifetime of 3600 seconds.
        /// </summary>
        [JsonPropertyName("iat")]
        public long Iat {get;}
        [JsonPropertyName("exp")]
        public long Exp {get;}
        [JsonPropertyName("cid")]
        public string Cid {get;}
        [JsonPropertyName("uid")]
        public string Uid {get;}
        /// <summary>
        /// scp is a JSON array with one string for each granted scope.
        /// </summary>
        [JsonPropertyName("scp")]
        public List<string> Scp {get;}
        [JsonPropertyName("sub")]
        public string Sub {get;}
        [JsonPropertyName("appId")]
        public string AppId {get;}
        [JsonPropertyName("clientSignature")]
        public string ClientSignature {get;}
        [JsonPropertyName("login")]
        public string Login {get;}
        [JsonPropertyName("appStatus")]
        public string AppStatus {get;}
    }
}
