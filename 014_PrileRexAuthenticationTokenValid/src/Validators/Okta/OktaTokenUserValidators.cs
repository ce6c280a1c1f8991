using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Threading.Tasks;
using PrileRex.Authentication.AuthProviderDetails.Interfaces;
using PrileRex.Authentication.AuthProviderDetails.Models.Okta;
using PrileRex.Authentication.Common;
using PrileRex.Authentication.TokenValidation.ServerClients;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace PrileRex.Authentication.TokenValidation.Validators.Okta
{
	/// <summary>
	/// Reads the token's user from the identity provider's users API with the server's access token;
	/// only an ACTIVE user is valid.
	/// </summary>
	internal class OktaTokenUserValidator
	{
		private readonly string _uid;
		private readonly MgmtSrvOktaClientAuth _srvClient;
		private readonly HttpClient _httpClient;

		public OktaTokenUserValidator(string uid, MgmtSrvOktaClientAuth srvClient, HttpClient httpClient)
		{
			_uid = uid;
			_srvClient = srvClient;
			_httpClient = httpClient;
		}

		public async Task<ITokenValidationResult> IsValidUser()
		{
			var (ok, body) = await OktaApi.GetAsync(_httpClient, _srvClient, $"/api/v1/users/{_uid}");
			var user = ok ? body.Deserialize<OktaUser>() : null;
			if (user?.Status != "ACTIVE")
				return new OktaUserValidationResult(false, ok ? "The user is not active." : body, ValidationErrorType.InvalidUser, TokenType.AccessToken, user);

			return new OktaUserValidationResult(true, string.Empty, ValidationErrorType.NoError, TokenType.AccessToken, user);
		}
	}

	/// <summary>
	/// Reads the groups of the token's user; when the server names groups (GroupAuthorisation), the
	/// user must be in one of them, by name or id.
	/// </summary>
	internal class OktaTokenUserGroupsValidator
	{
		private readonly string _uid;
		private readonly MgmtSrvOktaClientAuth _srvClient;
		private readonly HttpClient _httpClient;

		public OktaTokenUserGroupsValidator(string uid, MgmtSrvOktaClientAuth srvClient, HttpClient httpClient)
		{
			_uid = uid;
			_srvClient = srvClient;
			_httpClient = httpClient;
		}

		public async Task<ITokenValidationResult> GetUserGroups()
		{
			var (ok, body) = await OktaApi.GetAsync(_httpClient, _srvClient, $"/api/v1/users/{_uid}/groups");
			if (!ok)
				return new OktaGroupValidationResult(false, body, ValidationErrorType.GroupsRetrievalFailure, TokenType.AccessToken, new List<OktaGroup>());

			var groups = body.Deserialize<List<OktaGroup>>();
			var allowed = _srvClient.ServerProperties.GroupAuthorisation;
			if (allowed != null && allowed.Count > 0 && !groups.Any(grp => allowed.Contains(grp.Id) || allowed.Contains(grp.Profile?.Name)))
				return new OktaGroupValidationResult(false, "The user is in none of the authorised groups.", ValidationErrorType.GroupsRetrievalFailure, TokenType.AccessToken, groups);

			return new OktaGroupValidationResult(true, string.Empty, ValidationErrorType.NoError, TokenType.AccessToken, groups);
		}
	}

	internal static class OktaApi
	{
		public static async Task<(bool, string)> GetAsync(HttpClient httpClient, MgmtSrvOktaClientAuth srvClient, string path)
		{
			var request = new HttpRequestMessage(HttpMethod.Get, srvClient.ServerProperties.OktaDomain.TrimEnd('/') + path);
			request.Headers.Authorization = new AuthenticationHeaderValue("Bearer", srvClient.ServerAccessToken);
			var response = await httpClient.SendAsync(request);
			return (response.IsSuccessStatusCode, await response.Content.ReadAsStringAsync());
		}
	}
}
