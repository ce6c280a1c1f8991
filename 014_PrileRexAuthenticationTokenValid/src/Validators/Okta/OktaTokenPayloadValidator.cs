using System;
using PrileRex.Authentication.AuthProviderDetails.Interfaces;
using PrileRex.Authentication.AuthProviderDetails.Models.Okta;
using PrileRex.Authentication.AuthProviderDetails.OAuthClientSide;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace PrileRex.Authentication.TokenValidation.Validators.Okta
{
	/// <summary>
	/// Checks the claims of a signed token against the provider profile: issuer (IssuerUri, else the
	/// discovery URL's authorization server), audience when set, client, expiry and, when
	/// HoursValidity is set, age.
	/// </summary>
	internal class OktaTokenPayloadValidator
	{
		private readonly OktaPayload _payload;
		private readonly AuthProviderDetailsOkta _details;

		public OktaTokenPayloadValidator(OktaPayload payload, AuthProviderDetailsOkta details)
		{
			_payload = payload;
			_details = details;
		}

		public ITokenValidationResult IsValidPayload(bool refreshToken)
		{
			var issuer = string.IsNullOrEmpty(_details.IssuerUri) ? _details.DiscoveryUrl.Split(new[] { "/.well-known/" }, StringSplitOptions.None)[0] : _details.IssuerUri;
			if (_payload.Iss != issuer)
				return Invalid("The token was not issued by the expected authorization server.");

			if (!string.IsNullOrEmpty(_details.Audience) && _payload.Aud != _details.Audience)
				return Invalid("The token's audience is not the expected one.");

			if (_payload.Cid != _details.ClientId)
				return Invalid("The token was not issued to the expected client.");

			var now = DateTimeOffset.UtcNow;
			if (DateTimeOffset.FromUnixTimeSeconds(_payload.Exp) < now ||
				(_details.HoursValidity > 0 && DateTimeOffset.FromUnixTimeSeconds(_payload.Iat).AddHours(_details.HoursValidity) < now))
				return Invalid("The token has expired.");

			return new OktaTokenValidationResult(true, ValidationErrorType.NoError, string.Empty, TokenType.AccessToken);
		}

		private static ITokenValidationResult Invalid(string description)
		{
			return new OktaTokenValidationResult(false, ValidationErrorType.InvalidClientTokenClaim, description, TokenType.AccessToken);
		}
	}
}
