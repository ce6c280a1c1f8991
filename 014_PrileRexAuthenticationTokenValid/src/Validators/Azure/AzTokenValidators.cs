using System.Net.Http;

namespace PrileRex.Authentication.TokenValidation.Validators.Azure
{
	internal class AzTokenFormatValidator : TokenFormatValidator
	{
		public AzTokenFormatValidator(string token) : base(token) { }
	}

	internal class AzTokenSignatureValidator : TokenSignatureValidator
	{
		public AzTokenSignatureValidator(string token, string jose, string discoveryUrl, HttpClient httpClient) : base(token, jose, discoveryUrl, httpClient) { }
	}
}
