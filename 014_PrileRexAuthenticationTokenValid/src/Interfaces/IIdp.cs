/*
 * Contract that each provider validator implements: validating tokens synchronously or
 * asynchronously, reading the user principal name and groups, and revoking tokens of a given
 * TokenType. The HttpClient is supplied by the caller on each call.
 */
using System.Collections.Generic;
using System.Net.Http;
using System.Threading.Tasks;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;
using PrileRex.Authentication.AuthProviderDetails.Interfaces;

namespace PrileRex.Authentication.TokenValidation.Interfaces
{
	public interface IIdp
	{
		ITokenValidationResult ValidateTokenClient(string token, HttpClient httpClient);
		Task<ITokenValidationResult> ValidateTokenAsync(string token, bool isServer, HttpClient httpClient
			, bool refreshToken = false);
		string GetUserPrincipalName();
		/// <summary>
		/// One overload reads the principal name from the given token, the other takes no argument.
		/// </summary>
		string GetUserPrincipalName(string token);
		List<string> GetUserGroups();
		Task<ITokenValidationResult> RevokeTokenAsync(string token, HttpClient httpClient, TokenType tokenType);
		ITokenValidationResult RevokeTokenSync(string token, HttpClient httpClient, TokenType tokenType);
	}
}
