/*
 * Claim set for a server token: the standard ver, jti, iss, aud, iat, exp, cid, scp and sub
 * claims, plus an encrypted message and a server signature sent as extra claims under their own
 * JSON names. All eleven values are set once in the constructor.
 */
using System.Collections.Generic;
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.AuthProviderDetails.Models.Okta
{
    public class OktaSrvPayload
    {
        /// <summary>
        /// The parameter order differs from the JSON layout only in that sub comes after scp, so
        /// positional callers must match this list.
        /// </summary>
        public OktaSrvPayload(int ver, string jti, string iss, string aud, int iat, int exp, string cid, List<string> scp, string sub, string encryptedMessage, string serverSignature)
        {
            Ver=ver;
            Jti=jti;
            Iss=iss;
            Aud=aud;
            Iat=iat;
            Exp=exp;
            Cid=cid;
            Scp=scp;
            Sub=sub;
            EncryptedMessage=encryptedMessage;
            ServerSignature=serverSignature;
        }
        [JsonPropertyName("ver")]
        public int Ver {get;}

        [JsonPropertyName("jti")]
        public string Jti { get; }

        [JsonPropertyName("iss")]
        public string Iss { get;}

        [JsonPropertyName("aud")]
        public string Aud { get;}

        /// <summary>
        /// iat and exp are int seconds here, limited to 2147483647, while OktaPayload holds the
        /// same claims as long.
        /// </summary>
        [JsonPropertyName("iat")]
        public int Iat { get;}

        [JsonPropertyName("exp")]
        public int Exp { get;}

        [JsonPropertyName("cid")]
        public string Cid { get; }

        [JsonPropertyName("scp")]
        public List<string> Scp { get; }

        [JsonPropertyName("sub")]
        public string Sub { get; }

        [JsonPropertyName("encryptedMessage")]
        public string EncryptedMessage { get; }

        [JsonPropertyName("serverSignature")]
        public string ServerSignature { get; }        
    }
}
