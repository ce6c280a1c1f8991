using System;
using System.Linq;
using System.Net.Http;
using System.Security.Cryptography;
using System.Text;
using System.Threading.Tasks;
using PrileRex.Authentication.AuthProviderDetails.Models.Okta;
using PrileRex.Authentication.Common;
using PrileRex.Core.Logging;

namespace PrileRex.Authentication.TokenValidation.Validators
{
	/// <summary>
	/// Verifies the RS256 signature with the provider's key: discovery document, then its jwks_uri,
	/// then the key whose kid the token's header names.
	/// </summary>
	internal class TokenSignatureValidator
	{
		private readonly string _token;
		private readonly string _jose;
		private readonly string _discoveryUrl;
		private readonly HttpClient _httpClient;

		public TokenSignatureValidator(string token, string jose, string discoveryUrl, HttpClient httpClient)
		{
			_token = token;
			_jose = jose;
			_discoveryUrl = discoveryUrl;
			_httpClient = httpClient;
		}

		public async Task<bool> IsSignatureVerified()
		{
			try
			{
				var kid = _jose.Deserialize<OktaJose>().Kid;
				var discovery = (await _httpClient.GetStringAsync(_discoveryUrl).ConfigureAwait(false)).Deserialize<OktaDiscoveryUrlInfo>();
				var jwks = (await _httpClient.GetStringAsync(discovery.JwksUri).ConfigureAwait(false)).Deserialize<OktaJwks>();
				var key = jwks.Keys?.FirstOrDefault(k => k.Kid == kid);
				if (key == null)
					return false;

				var parts = _token.Split('.');
				using (var rsa = new RSACryptoServiceProvider())
				{
					rsa.ImportParameters(new RSAParameters { Modulus = key.N.DecodeBase64Url(), Exponent = key.E.DecodeBase64Url() });
					return rsa.VerifyData(Encoding.ASCII.GetBytes(parts[0] + "." + parts[1]), "SHA256", parts[2].DecodeBase64Url());
				}
			}
			catch (Exception e)
			{
				Logger.CLogger.LogException("Unable to verify the token's signature", e, LoggingSeverity.Error);
				return false;
			}
		}
	}
}
