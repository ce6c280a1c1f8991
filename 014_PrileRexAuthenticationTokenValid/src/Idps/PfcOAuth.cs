/*
 * Implements IIdp over AuthProviderDetailsPing settings held from construction. Every member
 * throws NotImplementedException, so any validation, revocation or user lookup sent to this class
 * ends in an exception instead of a result. The ValidateTokenAsync overload that takes
 * IServerAuthProviderDetails and the RevokeToken method are not part of IIdp.
 */
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Threading.Tasks;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;
using PrileRex.Authentication.AuthProviderDetails.Interfaces;
using PrileRex.Authentication.AuthProviderDetails.OAuthClientSide;
using PrileRex.Authentication.TokenValidation.Interfaces;

namespace PrileRex.Authentication.TokenValidation.Idps
{
	internal class PfcOAuth : IIdp
	{
		private readonly AuthProviderDetailsPing _authProviderDetailsPfc;
		public PfcOAuth(AuthProviderDetailsPing authProviderDetailsPfc)
		{
			_authProviderDetailsPfc = authProviderDetailsPfc;
		}
		/// <summary>
		/// Both GetUserPrincipalName overloads throw whatever the argument is, including a null
		/// token.
		/// </summary>
		public string GetUserPrincipalName()
		{
			throw new NotImplementedException();
		}

		public string GetUserPrincipalName(string token)
		{
			throw new NotImplementedException();
		}

		public List<string> GetUserGroups()
		{
			throw new NotImplementedException();
		}

		/// <summary>
		/// This overload also takes server provider details, and the message thrown by the IIdp
		/// overload below names its signature as the one to call.
		/// </summary>
		public Task<ITokenValidationResult> ValidateTokenAsync(string token, bool isServer, HttpClient httpClient, IServerAuthProviderDetails serverAuthProviderDetails, bool refreshToken = false)
		{
			throw new NotImplementedException();
		}

		public ITokenValidationResult ValidateTokenClient(string token, HttpClient httpClient)
		{
			throw new NotImplementedException();
		}

		/// <summary>
		/// This is the IIdp overload. It builds a multi-line message that points callers to the
		/// overload taking IServerAuthProviderDetails, then throws it.
		/// </summary>
		public Task<ITokenValidationResult> ValidateTokenAsync(string token, bool isServer, HttpClient httpClient, bool refreshToken = false)
		{
			var premessage = new System.Text.StringBuilder();
			premessage.AppendLine("YOU MUST NOT USE THIS METHOD FOR OKTA PROVIDER.");
			premessage.AppendLine("IT MEANT TO BE USED ONLY BY AZURE in 7.1 version FOR RETRO-COMPATIBILITY REASONS.");
			premessage.AppendLine("USE 'public async Task<ITokenValidationResult> ValidateTokenAsync(string token, bool isServer, HttpClient httpClient, IServerAuthProviderDetails serverAuthProviderDetails)' INSTEAD");
			
			throw new NotImplementedException(premessage.ToString());
		}

		public Task<ITokenValidationResult> RevokeToken(string token, HttpClient httpClient, TokenType tokenType)
		{
			throw new NotImplementedException();
		}

		/// <summary>
		/// RevokeToken, RevokeTokenAsync and RevokeTokenSync all throw whatever token type is
		/// passed.
		/// </summary>
		public Task<ITokenValidationResult> RevokeTokenAsync(string token, HttpClient httpClient, TokenType tokenType)
		{
			throw new NotImplementedException();
		}

		public ITokenValidationResult RevokeTokenSync(string token, HttpClient httpClient, TokenType tokenType)
		{
			throw new NotImplementedException();
		}
	}
}
