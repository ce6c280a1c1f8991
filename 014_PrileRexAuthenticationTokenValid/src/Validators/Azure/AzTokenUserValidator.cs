using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text;
using System.Threading.Tasks;
using PrileRex.Authentication.AuthProviderDetails.Interfaces;
using PrileRex.Authentication.AuthProviderDetails.Models.Okta;
using PrileRex.Authentication.AuthProviderDetails.OAuthClientSide;
using PrileRex.Authentication.AuthProviderDetails.OAuthServerSide.Okta;
using PrileRex.Authentication.Common;
using PrileRex.Authentication.TokenValidation.Models.Azure;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace PrileRex.Authentication.TokenValidation.Validators.Azure
{
	/// <summary>
	/// Reads the token's user and the ids of its groups from the directory's graph API, with an app
	/// token of the server's client (client credentials at the tenant's token endpoint). When the
	/// server names groups (GroupAuthorisation), the user must be in one of them. The graph's address
	/// is the setting PRILEREX_GRAPH_URL (environment), by default the public graph.
	/// </summary>
	internal class AzTokenUserValidator
	{
		private readonly string _userObjectId;
		private readonly AuthProviderDetailsAzure _details;
		private readonly HttpClient _httpClient;
		private readonly string _graphUrl = Environment.GetEnvironmentVariable("PRILEREX_GRAPH_URL") ?? "https://graph.microsoft.com";

		public AzTokenUserValidator(string userObjectId, AuthProviderDetailsAzure details, HttpClient httpClient)
		{
			_userObjectId = userObjectId;
			_details = details;
			_httpClient = httpClient;
		}

		public string Upn { get; private set; }

		public List<string> UserGroups { get; private set; } = new List<string>();

		public async Task<ITokenValidationResult> IsValidUser()
		{
			try
			{
				var server = _details.ServerProperties;
				var discovery = (await _httpClient.GetStringAsync(_details.DiscoveryUrl)).Deserialize<OktaDiscoveryUrlInfo>();
				var tokenResponse = await _httpClient.PostAsync(discovery.TokenEndpoint, new FormUrlEncodedContent(new Dictionary<string, string>
				{
					{ "grant_type", "client_credentials" },
					{ "client_id", server.ClientId },
					{ "client_secret", server.ClientSecretId },
					{ "scope", _graphUrl + "/.default" }
				}));
				var appToken = (await tokenResponse.Content.ReadAsStringAsync()).Deserialize<OktaServiceAppAccessToken>().AccessToken;

				var user = await SendAsync(HttpMethod.Get, $"/v1.0/users/{_userObjectId}?$select=id,userPrincipalName", null, appToken);
				if (user == null)
					return new AzTokenValidationResult(false, ValidationErrorType.InvalidUser, "The user was not found in the directory.", TokenType.AccessToken);
				Upn = user.Deserialize<AzUpN>().UserPrincipalName;

				var groups = await SendAsync(HttpMethod.Post, $"/v1.0/users/{_userObjectId}/getMemberGroups", "{\"securityEnabledOnly\":false}", appToken);
				if (groups == null)
					return new AzTokenValidationResult(false, ValidationErrorType.GroupsRetrievalFailure, "The user's groups could not be read.", TokenType.AccessToken);
				UserGroups = groups.Deserialize<AzUserGroups>().UserGroups ?? new List<string>();

				if (server.GroupAuthorisation != null && server.GroupAuthorisation.Count > 0 && !UserGroups.Intersect(server.GroupAuthorisation).Any())
					return new AzTokenValidationResult(false, ValidationErrorType.GroupsRetrievalFailure, "The user is in none of the authorised groups.", TokenType.AccessToken);

				return new AzTokenValidationResult(true, ValidationErrorType.NoError, string.Empty, TokenType.AccessToken);
			}
			catch (Exception e)
			{
				return new AzTokenValidationResult(false, ValidationErrorType.InvalidUser, e.Message, TokenType.AccessToken);
			}
		}

		private async Task<string> SendAsync(HttpMethod method, string path, string json, string appToken)
		{
			var request = new HttpRequestMessage(method, _graphUrl + path);
			request.Headers.Authorization = new AuthenticationHeaderValue("Bearer", appToken);
			if (json != null)
				request.Content = new StringContent(json, Encoding.UTF8, "application/json");
			var response = await _httpClient.SendAsync(request);
			return response.IsSuccessStatusCode ? await response.Content.ReadAsStringAsync() : null;
		}
	}
}
