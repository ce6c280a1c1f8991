using System.Net.Http;

namespace PrileRex.Authentication.TokenValidation.Validators.Okta
{
	internal class OktaTokenFormatValidator : TokenFormatValidator
	{
		public OktaTokenFormatValidator(string token) : base(token) { }
	}

	internal class OktaTokenSignatureValidator : TokenSignatureValidator
	{
		public OktaTokenSignatureValidator(string token, string jose, string discoveryUrl, HttpClient httpClient) : base(token, jose, discoveryUrl, httpClient) { }
	}
}
