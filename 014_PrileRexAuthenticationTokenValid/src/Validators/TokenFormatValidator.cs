using System;
using PrileRex.Authentication.AuthProviderDetails.Models.Okta;
using PrileRex.Authentication.Common;
using PrileRex.Authentication.TokenValidation.Interfaces;

namespace PrileRex.Authentication.TokenValidation.Validators
{
	/// <summary>
	/// Checks the shape of a JWT: three dot-separated base64url parts, a JSON header and payload,
	/// and a header that names RS256 and a key id.
	/// </summary>
	internal class TokenFormatValidator : ITokenFormatValidator
	{
		protected readonly string[] _parts;

		public TokenFormatValidator(string token)
		{
			_parts = (token ?? string.Empty).Split('.');
		}

		public bool IsValidFormat()
		{
			return _parts.Length == 3 && Array.TrueForAll(_parts, part => part.Length > 0);
		}

		public bool IsBase64UrlToJson(out string joseString, out string payloadString)
		{
			payloadString = string.Empty;
			try
			{
				return _parts[0].FromBase64UrlToBase64(out joseString) & _parts[1].FromBase64UrlToBase64(out payloadString);
			}
			catch (FormatException)
			{
				joseString = string.Empty;
				return false;
			}
		}

		public bool AreTokenPartsValidJson(string joseString, string payloadString)
		{
			return joseString.IsValidJson() && payloadString.IsValidJson();
		}

		public bool IsValidJose(string joseString)
		{
			var jose = joseString.Deserialize<OktaJose>();
			return jose.SignatureEncryptionAlgorithm == "RS256" && !string.IsNullOrEmpty(jose.Kid);
		}
	}
}
