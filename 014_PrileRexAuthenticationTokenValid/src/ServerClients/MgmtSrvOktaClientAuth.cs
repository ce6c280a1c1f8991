using System.Net.Http;
using System.Threading.Tasks;
using PrileRex.Authentication.AuthProviderDetails.Interfaces;
using PrileRex.Authentication.AuthProviderDetails.Models.Okta;
using PrileRex.Authentication.AuthProviderDetails.OAuthServerSide.Okta;
using PrileRex.Authentication.TokenValidation.Interfaces;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace PrileRex.Authentication.TokenValidation.ServerClients
{
	/// <summary>
	/// The management server's client of the identity provider's API: Init gets it an access token
	/// through the service app.
	/// </summary>
	internal class MgmtSrvOktaClientAuth : ISrvClient
	{
		private readonly IOktaServiceApp _serviceApp;
		private readonly HttpClient _httpClient;

		public MgmtSrvOktaClientAuth(AuthProviderDetailsOktaServer serverProperties, IOktaServiceApp serviceApp, HttpClient httpClient)
		{
			ServerProperties = serverProperties;
			_serviceApp = serviceApp;
			_httpClient = httpClient;
		}

		public AuthProviderDetailsOktaServer ServerProperties { get; }

		public bool IsClientReady { get; private set; }

		public string ServerAccessToken { get; private set; }

		public async Task<ITokenValidationResult> Init()
		{
			var signedJwt = (OktaServiceAppUsageResult)_serviceApp.GenerateSignedJWT(ServerProperties);
			if (!signedJwt.Result)
				return new OktaTokenValidationResult(false, ValidationErrorType.ServiceAppError, signedJwt.Description, TokenType.ServerAccessToken);

			var accessToken = (OktaServiceAppUsageResult)await _serviceApp.GetServiceAppAccessToken(ServerProperties, _httpClient, signedJwt.SignedJWT);
			if (!accessToken.Result)
				return new OktaTokenValidationResult(false, ValidationErrorType.ServiceAppError, accessToken.Description, TokenType.ServerAccessToken);

			ServerAccessToken = accessToken.ServiceAppAccessToken;
			IsClientReady = true;
			return new OktaTokenValidationResult(true, ValidationErrorType.NoError, string.Empty, TokenType.ServerAccessToken);
		}
	}
}
