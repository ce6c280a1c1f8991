using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Security.Cryptography;
using System.Text;
using System.Text.Json;
using System.Threading.Tasks;
using PrileRex.Authentication.AuthProviderDetails.Interfaces;
using PrileRex.Authentication.AuthProviderDetails.OAuthServerSide.Okta;
using PrileRex.Authentication.Common;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace PrileRex.Authentication.TokenValidation.ServerClients
{
	/// <summary>
	/// The server's service app: signs a client assertion with the service app's private key and
	/// trades it at the organisation's token endpoint for an access token (client credentials).
	/// </summary>
	internal class OktaServiceAppClient : IOktaServiceApp
	{
		public IServiceAppResult GenerateSignedJWT(IServerAuthProviderDetails serverAuthProviderDetails)
		{
			var details = (AuthProviderDetailsOktaServer)serverAuthProviderDetails;
			try
			{
				var now = DateTimeOffset.UtcNow.ToUnixTimeSeconds();
				var header = new OktaAppServiceJwtHeader { Kid = details.ServiceAppPublicKeyKid, Algorithm = "RS256", Type = "JWT" };
				var payload = new AppServiceJwtPaylaod { Audience = TokenEndpoint(details), Expiration = now + 300, TokenIdentifier = Guid.NewGuid().ToString(), IssuedAt = now, Issuer = details.ServiceAppClientId, Sub = details.ServiceAppClientId };
				var unsigned = Convert.ToBase64String(JsonSerializer.SerializeToUtf8Bytes(header)).FromBase64ToBase64Url() + "." +
							   Convert.ToBase64String(JsonSerializer.SerializeToUtf8Bytes(payload)).FromBase64ToBase64Url();
				var key = details.ServiceAppPrivateKey;
				var rsaKey = new RSAParameters { D = key.D, DP = key.DP, DQ = key.DQ, Exponent = key.Exponent, InverseQ = key.InverseQ, Modulus = key.Modulus, P = key.P, Q = key.Q };
				var signedJwt = unsigned + "." + RSAHelperClass.RSASignDataSHA256(Encoding.ASCII.GetBytes(unsigned), rsaKey);
				return new OktaServiceAppUsageResult(true, ServiceAppErrorType.NoError, string.Empty, AuthProviderType.Okta, signedJwt, null);
			}
			catch (Exception e)
			{
				return new OktaServiceAppUsageResult(false, ServiceAppErrorType.JwtAuthMethodError, e.Message, AuthProviderType.Okta, null, null);
			}
		}

		public async Task<IServiceAppResult> GetServiceAppAccessToken(IServerAuthProviderDetails serverAuthProviderDetails, HttpClient httpClient, string signedJwt)
		{
			var details = (AuthProviderDetailsOktaServer)serverAuthProviderDetails;
			var response = await httpClient.PostAsync(TokenEndpoint(details), new FormUrlEncodedContent(new Dictionary<string, string>
			{
				{ "grant_type", "client_credentials" },
				{ "scope", string.Join(" ", details.ServiceAppScopes ?? new List<string>()) },
				{ "client_assertion_type", "urn:ietf:params:oauth:client-assertion-type:jwt-bearer" },
				{ "client_assertion", signedJwt }
			}));
			var body = await response.Content.ReadAsStringAsync();
			var token = response.IsSuccessStatusCode ? body.Deserialize<OktaServiceAppAccessToken>() : null;
			if (string.IsNullOrEmpty(token?.AccessToken))
				return new OktaServiceAppUsageResult(false, ServiceAppErrorType.GetAccessTokenError, body, AuthProviderType.Okta, signedJwt, null);

			return new OktaServiceAppUsageResult(true, ServiceAppErrorType.NoError, string.Empty, AuthProviderType.Okta, signedJwt, token.AccessToken);
		}

		private static string TokenEndpoint(AuthProviderDetailsOktaServer details)
		{
			return details.OktaDomain.TrimEnd('/') + "/oauth2/v1/token";
		}
	}
}
