using System;
using System.Collections.Generic;
using System.Linq;
using PrileRex.Authentication.AuthProviderDetails.Interfaces;
using PrileRex.Authentication.TokenValidation.Models.Azure;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace PrileRex.Authentication.TokenValidation.Validators.Azure
{
	/// <summary>
	/// Checks the claims of a signed token against the provider profile: audience, tenant and
	/// issuer, client, age (issued within HoursValidity), MFA and the requested scopes.
	/// </summary>
	internal class AzTokenPayloadValidator
	{
		private static readonly string[] _openIdScopes = { "openid", "profile", "email", "offline_access" };
		private readonly AzPayload _payload;
		private readonly string _audience;
		private readonly string _clientId;
		private readonly int _hoursValidity;
		private readonly bool _isMfa;
		private readonly List<string> _scopes;
		private readonly string _tenantId;

		public AzTokenPayloadValidator(AzPayload payload, string audience, string clientId, int hoursValidity, bool isMfa, List<string> scopes, string tenantId)
		{
			_payload = payload;
			_audience = audience;
			_clientId = clientId;
			_hoursValidity = hoursValidity;
			_isMfa = isMfa;
			_scopes = scopes ?? new List<string>();
			_tenantId = tenantId;
		}

		public ITokenValidationResult IsValidPayload(bool refreshToken)
		{
			if (_payload.Audience != _audience)
				return Invalid("The token's audience is not the expected one.");

			if (!string.Equals(_payload.TenantId, _tenantId, StringComparison.OrdinalIgnoreCase) || _payload.Issuer == null || _payload.Issuer.IndexOf(_tenantId, StringComparison.OrdinalIgnoreCase) < 0)
				return Invalid("The token was not issued by the expected tenant.");

			if (!string.Equals(_payload.ApplicationId, _clientId, StringComparison.OrdinalIgnoreCase))
				return Invalid("The token was not issued to the expected client.");

			if (DateTimeOffset.FromUnixTimeSeconds(_payload.IssuedAt).AddHours(_hoursValidity) < DateTimeOffset.UtcNow)
				return Invalid("The token has expired.");

			if (_isMfa && (_payload.AuthenticationType == null || !_payload.AuthenticationType.Contains("mfa")))
				return Invalid("The user did not sign in with multi-factor authentication.");

			var granted = (_payload.Scopes ?? string.Empty).Split(' ');
			if (_scopes.Except(_openIdScopes).Any(scope => !granted.Contains(scope.Substring(scope.LastIndexOf('/') + 1))))
				return Invalid("The token does not hold the requested scopes.");

			return new AzTokenValidationResult(true, ValidationErrorType.NoError, string.Empty, TokenType.AccessToken);
		}

		private static ITokenValidationResult Invalid(string description)
		{
			return new AzTokenValidationResult(false, ValidationErrorType.InvalidClientTokenClaim, description, TokenType.AccessToken);
		}
	}
}
