/*
 * Validates access tokens against a configured identity provider and revokes them once they have
 * been used. Server and client validation share one chain of checks: token shape, Base64Url
 * decoding, JSON parsing, header fields, signature and then payload claims; each failure returns a
 * result with an error type instead of throwing. The server path can also confirm the user and
 * read their groups through a management client, while the client path checks the token identifier
 * against a local store. Both paths record the login in instance state, which the parameterless
 * getters read, so those getters only make sense after a validation call.
 */
using System.Collections.Generic;
using System.IO;
using System.Net.Http;
using System.Net.Http.Headers;
using PrileRex.Core.Logging;
using System;
using System.Text;
using System.Threading.Tasks;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;
using PrileRex.Authentication.AuthProviderDetails.Interfaces;
using PrileRex.Authentication.AuthProviderDetails.Models.Okta;
using PrileRex.Authentication.AuthProviderDetails.OAuthClientSide;
using PrileRex.Authentication.Common;
using PrileRex.Authentication.TokenValidation.Crypto;
using PrileRex.Authentication.TokenValidation.Interfaces;
using PrileRex.Authentication.TokenValidation.ServerClients;
using PrileRex.Authentication.TokenValidation.Validators;
using PrileRex.Authentication.TokenValidation.Validators.Okta;

namespace PrileRex.Authentication.TokenValidation.Idps
{
    /// <summary>
    /// One instance holds per-user state (`_login`, `_userGroups`), so results from a previous
    /// validation stay visible until a later call overwrites or extends them.
    /// </summary>
    internal class OktaOAuth : IIdp
    {
        /// <summary>
        /// Supplies the discovery URL used for signature keys, the expected payload values, the
        /// server management properties and the token identifier limit.
        /// </summary>
        private readonly AuthProviderDetailsOkta _authProviderDetailsOkta;
        
        /// <summary>
        /// Key and IV passed together to `AESEncryption` for the token identifier store built in
        /// `ValidateTokenClient`; both arrays are used only there.
        /// </summary>
        private readonly byte[] _aesKey = new byte[]
        {
            0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00,
            0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00,
            0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00,
            0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00
        };
        private readonly byte[] _aesIv = new byte[]
        {
            0x00, 0x00, 0x00, 0x00,
            0x00, 0x00, 0x00, 0x00,
            0x00, 0x00, 0x00, 0x00,
            0x00, 0x00, 0x00, 0x00
        };
        
		/// <summary>
		/// Empty until a validation gets past the signature check; set from the payload and, on the
		/// server path, replaced by the management profile login.
		/// </summary>
		private string _login = string.Empty;
		/// <summary>
		/// Group ids are appended on each successful server-side group lookup; nothing in this
		/// class clears the list, so repeated validations on one instance add to it.
		/// </summary>
		private List<string> _userGroups = new List<string>();

		public OktaOAuth(AuthProviderDetailsOkta authProviderDetailsOkta)
		{
			_authProviderDetailsOkta = authProviderDetailsOkta;
		}
		
		/// <summary>
		/// Returns whatever the last validation stored, or an empty string if none reached the
		/// payload step.
		/// </summary>
		public string GetUserPrincipalName()
		{
            return _login;
		}
		
		/// <summary>
		/// Reads the login straight from the token's middle segment without checking shape or
		/// signature; a string with no '.' has only one segment, so indexing [1] throws
		/// `IndexOutOfRangeException`.
		/// </summary>
		public string GetUserPrincipalName(string token)
		{
            // Segment 1 is the payload in header.payload.signature order; the extension hands the
            // converted text back through `payloadString`.
            token.Split('.')[1].FromBase64UrlToBase64(out var payloadString);
            var operationResult = payloadString.Deserialize<OktaPayload>();
            return operationResult.Login;
        }
		
		/// <summary>
		/// Returns the live list, not a copy, so callers that modify it change this instance's
		/// state.
		/// </summary>
		public List<string> GetUserGroups()
		{
            return _userGroups;
        }

		/// <summary>
		/// Each check needs the decoded output of the one before it, so the order is fixed: format,
		/// decoding, JSON, header, signature, payload, then optional server checks. `refreshToken`
		/// is only forwarded to the payload validator.
		/// </summary>
		public async Task<ITokenValidationResult> ValidateTokenAsync(string token, bool isServer, HttpClient httpClient, bool refreshToken = false)
		{
			var headerString = string.Empty;
			var payloadString = string.Empty;

			Logger.CLogger.Log("Oauth Okta Server Side Validation", LoggingSeverity.Debug, nameof(ValidateTokenAsync));
            
			// The same validator instance is reused for all format steps; `IsBase64UrlToJson`
			// fills the header and payload strings that the later steps read.
			var oktaTokenFormatValidator = new OktaTokenFormatValidator(token);
			if (!oktaTokenFormatValidator.IsValidFormat())
			{
				Logger.CLogger.Log("Oauth Okta Server Side Validation: The Token does not respect format specification. It should be composed by 3 dot separated parts.", LoggingSeverity.Error, nameof(ValidateTokenAsync));
				return new OktaTokenValidationResult(false, ValidationErrorType.TokenParamsErr, "The Token does not respect format specification. It should be composed by 3 dot separated parts.", TokenType.AccessToken);
			}

			// On failure the out strings are not used, because the method returns at once.
			if (!oktaTokenFormatValidator.IsBase64UrlToJson(out headerString, out payloadString))
			{
				Logger.CLogger.Log("Oauth Okta Server Side Validation: Jose header or Payload token's part is not Base64Url corecctly encoded.", LoggingSeverity.Error, nameof(ValidateTokenAsync));
				return new OktaTokenValidationResult(false, ValidationErrorType.TokenParamsErr, "Jose header or Payload token's part is not Base64Url corecctly encoded.", TokenType.AccessToken);
			}

			if (!oktaTokenFormatValidator.AreTokenPartsValidJson(headerString, payloadString))
			{
				Logger.CLogger.Log("Oauth Okta Server Side Validation: Jose header or Payload token's part is not a valid json string.", LoggingSeverity.Error, nameof(ValidateTokenAsync));
				return new OktaTokenValidationResult(false, ValidationErrorType.TokenParamsErr, "Jose header or Payload token's part is not a valid json string.", TokenType.AccessToken);
			}

			// Runs before the signature step because `OktaTokenSignatureValidator` takes the
			// header string to choose how to verify.
			if (!oktaTokenFormatValidator.IsValidJose(headerString))
			{
				Logger.CLogger.Log("Oauth Okta Server Side Validation: Jose header part has not all properties setted to be recognized as a valid header for token validation.", LoggingSeverity.Error, nameof(ValidateTokenAsync));
				return new OktaTokenValidationResult(false, ValidationErrorType.TokenParamsErr, "Jose header part has not all properties setted to be recognized as a valid header for token validation.", TokenType.AccessToken);
			}
			
			// Resolves signing keys through the configured discovery URL with the caller's
			// `HttpClient`, so this step performs network I/O.
			var tokenSignatureValidator = new OktaTokenSignatureValidator(token, headerString, _authProviderDetailsOkta.DiscoveryUrl, httpClient);
			if (!await tokenSignatureValidator.IsSignatureVerified())
			{
				Logger.CLogger.Log("Oauth Okta Server Side Validation: Token's Signature is not valid.", LoggingSeverity.Error, nameof(ValidateTokenAsync));
				return new OktaTokenValidationResult(false, ValidationErrorType.TokenSigErr, "Token's Signature is not valid.", TokenType.AccessToken);
			}
			
			// Deserialized only after the signature passes, so `_login` never holds a value from
			// an unverified token.
			var payload = payloadString.Deserialize<OktaPayload>();
			_login = payload.Login;
			// Returns the result object that becomes the method's return value on the non-server
			// path.
			var oktaTokenValidationResult = new OktaTokenPayloadValidator(payload, _authProviderDetailsOkta).IsValidPayload(refreshToken);

			if (!oktaTokenValidationResult.ValidationResult)
			{
				Logger.CLogger.Log("Oauth Okta Server Side Validation: Token payload validation " + oktaTokenValidationResult.Description, LoggingSeverity.Error, nameof(ValidateTokenAsync));
				return oktaTokenValidationResult;
			}
			
			// The server path replaces the payload result with the management client's `Init`
			// result as the return value.
			if (isServer)
			{
				// Creates a management client from the server properties; its access token is
				// revoked at the end of this block.
				var srvClient = new MgmtSrvOktaClientAuth(_authProviderDetailsOkta.ServerProperties, new OktaServiceAppClient(), httpClient);
				var srvInitResult = await srvClient.Init();

				// When the client is not ready, the user and group checks are skipped and the
				// `Init` result is returned as is.
				if (srvClient.IsClientReady)
				{
					// Looks up the token's `Uid` through the management client; a failed lookup
					// becomes `AccountIsNotValid`.
					var userValidationResult = (OktaUserValidationResult)await new OktaTokenUserValidator(payload.Uid, srvClient, httpClient).IsValidUser();
					if (!userValidationResult.ValidationResult)
					{
						Logger.CLogger.Log("Oauth Okta Server Side Validation: User validation" + userValidationResult.Description, LoggingSeverity.Error, nameof(ValidateTokenAsync));
						return new OktaTokenValidationResult(false, ValidationErrorType.AccountIsNotValid, userValidationResult.Description, TokenType.AccessToken);
					}

					// The profile login from the management lookup takes precedence over the
					// payload login set earlier.
					_login = userValidationResult.OktaUser.Profile.Login;
					
					// A failed group fetch becomes `AccountIsNotInGroup`, and the list is left
					// untouched.
					var groupValidationResult = (OktaGroupValidationResult)await new OktaTokenUserGroupsValidator(payload.Uid, srvClient, httpClient).GetUserGroups();
					if (!groupValidationResult.ValidationResult)
					{
						Logger.CLogger.Log("Oauth Okta Server Side Validation: Groups retrieval" + groupValidationResult.Description, LoggingSeverity.Error, nameof(ValidateTokenAsync));
						return new OktaTokenValidationResult(false, ValidationErrorType.AccountIsNotInGroup, groupValidationResult.Description, TokenType.AccessToken);
					}
					
					// Only group ids are stored. For example, groups with ids "g1" and "g2" add
					// two entries to whatever the list already held.
					groupValidationResult.OktaGroups.ForEach(grp => _userGroups.Add(grp.Id));
					
					// Revokes the management client's own token with the server token type, which
					// sends Basic client credentials. The revocation result is ignored.
					await RevokeTokenAsync(srvClient.ServerAccessToken, httpClient, TokenType.ServerAccessToken);
				}

				// Reached whether or not the client was ready, so callers receive `Init`'s
				// outcome, not the user or group outcome.
				return srvInitResult;
			}

			// On the non-server path, the caller's access token is revoked only after the payload
			// passed. The revocation outcome does not change the result.
			if (oktaTokenValidationResult.ValidationResult)
			{
				await RevokeTokenAsync(token, httpClient, TokenType.AccessToken);
			}
			
			return oktaTokenValidationResult;
		}

		/// <summary>
		/// Synchronous version of the validation chain for the client side. It blocks on the async
		/// signature and identifier checks with `.Result` and adds a token identifier check in
		/// place of the server lookups.
		/// </summary>
		public ITokenValidationResult ValidateTokenClient(string token, HttpClient httpClient)
		{
			string headerString = string.Empty;
			string payloadString = string.Empty;

			Logger.CLogger.Log("Oauth Okta Client Side Validation", LoggingSeverity.Debug, nameof(ValidateTokenClient));

			var oktaTokenFormatValidator = new OktaTokenFormatValidator(token);
			if (!oktaTokenFormatValidator.IsValidFormat())
			{
				Logger.CLogger.Log("Oauth Okta Client Side Validation: The Token does not respect format specification. It should be composed by 3 dot separated parts.", LoggingSeverity.Error, nameof(ValidateTokenClient));
				return new OktaTokenValidationResult(false, ValidationErrorType.TokenParamsErr, "The Token does not respect format specification. It should be composed by 3 dot separated parts.", TokenType.AccessToken);
			}

			if (!oktaTokenFormatValidator.IsBase64UrlToJson(out headerString, out payloadString))
			{
				Logger.CLogger.Log("Oauth Okta Client Side Validation: Jose header or Payload token's part is not Base64Url corecctly encoded.", LoggingSeverity.Error, nameof(ValidateTokenClient));
				return new OktaTokenValidationResult(false, ValidationErrorType.TokenParamsErr, "Jose header or Payload token's part is not Base64Url corecctly encoded.", TokenType.AccessToken);
			}

			if (!oktaTokenFormatValidator.AreTokenPartsValidJson(headerString, payloadString))
			{
				Logger.CLogger.Log("Jose header or Payload token's part is not a valid json string.", LoggingSeverity.Error, nameof(ValidateTokenClient));
				return new OktaTokenValidationResult(false, ValidationErrorType.TokenParamsErr, "Jose header or Payload token's part is not a valid json string.", TokenType.AccessToken);
			}

			if (!oktaTokenFormatValidator.IsValidJose(headerString))
			{
				Logger.CLogger.Log("Jose header part has not all properties setted to be recognized as a valid header for token validation.", LoggingSeverity.Error, nameof(ValidateTokenClient));
				return new OktaTokenValidationResult(false, ValidationErrorType.TokenParamsErr, "Jose header part has not all properties setted to be recognized as a valid header for token validation.", TokenType.AccessToken);
			}
			
			var tokenSignatureValidator = new OktaTokenSignatureValidator(token, headerString, _authProviderDetailsOkta.DiscoveryUrl, httpClient);
			// Blocks the calling thread until the key fetch and verification finish.
			if (!tokenSignatureValidator.IsSignatureVerified().Result)
			{
				Logger.CLogger.Log("Token's Signature is not valid.", LoggingSeverity.Error, nameof(ValidateTokenClient));
				return new OktaTokenValidationResult(false, ValidationErrorType.TokenSigErr, "Token's Signature is not valid.", TokenType.AccessToken);
			}
			
			var payload = payloadString.Deserialize<OktaPayload>();
			_login = payload.Login;
			// The refresh flag is always false here, and the result is kept aside while the
			// identifier check runs.
			var oktaTokenValidationResult = new OktaTokenPayloadValidator(payload, _authProviderDetailsOkta).IsValidPayload(false);
		
			// Identifier records are kept in an encrypted store under the user's roaming
			// application data folder, bounded by `JtiLimit` and encrypted with the fields above.
			var tokenIdentifierValidator = new TokenIdentifierValidator(AuthProviderType.MsOktaMgmt, Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "PrileRex\\OAuth\\OktaTokenIdentifiers\\"), _authProviderDetailsOkta.JtiLimit, new AESEncryption(_aesKey, _aesIv));
			// This runs even when the payload check failed, and a false result is returned as
			// `TokenUsed` before the payload result is looked at.
			var tokenIdentifierValidationResult = tokenIdentifierValidator.IsValidTokenIdentifier(payload.Jti).Result;

			if (!tokenIdentifierValidationResult)
			{
				Logger.CLogger.Log("The Token Identifier is not valid.", LoggingSeverity.Error, nameof(ValidateTokenClient));
				return new OktaTokenValidationResult(false, ValidationErrorType.TokenUsed, "The Token Identifier is not valid.", TokenType.AccessToken);
			}

			// The token is revoked synchronously only when the payload passed; the identifier
			// check has already succeeded by this point.
			if (oktaTokenValidationResult.ValidationResult)
			{
				RevokeTokenSync(token, httpClient, TokenType.AccessToken);
			}
			
			return oktaTokenValidationResult;
		}

		/// <summary>
		/// Repeats the format checks before reading the payload, because the issuer and client id
		/// for the revoke call come from it. Format failures return an `OktaTokenValidationResult`,
		/// while network failures return an `OktaRevokeTokenResult`.
		/// </summary>
		public async Task<ITokenValidationResult> RevokeTokenAsync(string token, HttpClient httpClient, TokenType tokenType)
		{
			StringBuilder sb = new StringBuilder();
			var headerString = string.Empty;
			var payloadString = string.Empty;
			
			var oktaTokenFormatValidator = new OktaTokenFormatValidator(token);
			if (!oktaTokenFormatValidator.IsValidFormat())
			{
				return new OktaTokenValidationResult(false, ValidationErrorType.TokenParamsErr, "RevokeToken: The Token does not respect format specification. It should be composed by 3 dot separated parts.", tokenType);
			}

			if (!oktaTokenFormatValidator.IsBase64UrlToJson(out headerString, out payloadString))
			{
				return new OktaTokenValidationResult(false, ValidationErrorType.TokenParamsErr, "RevokeToken: Jose header or Payload token's part is not Base64Url corecctly encoded.", tokenType);
			}

			if (!oktaTokenFormatValidator.AreTokenPartsValidJson(headerString, payloadString))
			{
				return new OktaTokenValidationResult(false, ValidationErrorType.TokenParamsErr, "RevokeToken: Jose header or Payload token's part is not a valid json string.", tokenType);
			}

			if (!oktaTokenFormatValidator.IsValidJose(headerString))
			{
				return new OktaTokenValidationResult(false, ValidationErrorType.TokenParamsErr, "RevokeToken: Jose header part has not all properties setted to be recognized as a valid header for token validation.", tokenType);
			}

			string clientId = String.Empty;
			string issuer = String.Empty;
			Logger.CLogger.Log("OAuth Okta Token Revocation Async", LoggingSeverity.Debug, nameof(RevokeTokenAsync));
			// The payload model, the authentication style and the error text differ by token type;
			// all supported cases post to the issuer's revoke endpoint.
			switch (tokenType)
			{
				// ID and refresh tokens throw instead of returning a failure result, so callers
				// must not pass these types.
				case TokenType.IDToken:
				case TokenType.RefreshToken:
					throw new NotSupportedException();
				case TokenType.AccessToken:
					try
					{
						// Parsing happens inside the try block, so a deserialization error is
						// reported as `CommunicationError` like a network failure.
						OktaPayload payload = payloadString.Deserialize<OktaPayload>();
						clientId = payload.Cid;
						issuer = payload.Iss;
						// This header is added to the shared client's defaults, not to this one
						// request, so it also goes with later requests made through the same
						// `HttpClient`.
						httpClient.DefaultRequestHeaders.Add("Accept", "application/json");
						// The client id goes in the form body because this case sends no
						// Authorization header.
						var content = new StringContent($"token={token}&token_type_hint=access_token&client_id={clientId}");
						content.Headers.ContentType = MediaTypeHeaderValue.Parse("application/x-www-form-urlencoded");
						// With issuer "I", the request goes to "I/v1/revoke".
						var result = await httpClient.PostAsync($"{issuer}/v1/revoke", content);
						if (!result.IsSuccessStatusCode)
						{
							sb.AppendLine($"Unable to revoke Okta Client Token");
							sb.AppendLine($"Issuer: {issuer}");
							sb.AppendLine($"ClientId: {clientId}");
							Logger.CLogger.Log("OAuth Okta Token Revocation Async: " + sb.ToString(), LoggingSeverity.Error, nameof(RevokeTokenAsync));
							return new OktaRevokeTokenResult(false, sb.ToString(), ValidationErrorType.CommunicationError, tokenType, issuer, clientId);
						}
					}
					catch (Exception e)
					{
						sb.AppendLine($"Unable to revoke Okta Token");
						sb.AppendLine($"Message: {e.Message}");
						sb.AppendLine($"InnerException: {e.InnerException?.ToString()}");
						Logger.CLogger.Log("OAuth Okta Token Revocation Async: " + sb.ToString(), LoggingSeverity.Error, nameof(RevokeTokenAsync));
						return new OktaRevokeTokenResult(false, sb.ToString(), ValidationErrorType.CommunicationError, tokenType, issuer, clientId);
					}

					break;
				// Management server tokens are revoked with the configured client credentials
				// instead of a client id in the body.
				case TokenType.ServerAccessToken:
					try
					{
						// Uses the server payload model; only `Cid` and `Iss` are read from it.
						OktaSrvPayload payload = payloadString.Deserialize<OktaSrvPayload>();
						clientId = payload.Cid;
						issuer = payload.Iss;
						httpClient.DefaultRequestHeaders.Add("Accept", "application/json");
						// Uses an explicit `HttpRequestMessage` so the Authorization header is set
						// on this request alone.
						var request = new HttpRequestMessage(HttpMethod.Post, $"{issuer}/v1/revoke");
						// Standard Basic scheme: "ClientId:ClientSecretId" is ASCII-encoded and
						// then Base64-encoded, so id "abc" with secret "xyz" gives "YWJjOnh5eg==".
						request.Headers.Authorization = new AuthenticationHeaderValue("Basic", Convert.ToBase64String(Encoding.ASCII.GetBytes($"{_authProviderDetailsOkta.ServerProperties.ClientId}:{_authProviderDetailsOkta.ServerProperties.ClientSecretId}")));
						var content = new StringContent($"token={token}&token_type_hint=access_token");
						content.Headers.ContentType = MediaTypeHeaderValue.Parse("application/x-www-form-urlencoded");
						request.Content = content;
						var result = await httpClient.SendAsync(request);
						if (!result.IsSuccessStatusCode)
						{
							sb.AppendLine($"Unable to revoke Okta MgmtServer Token");
							sb.AppendLine($"Issuer: {issuer}");
							sb.AppendLine($"ClientId: {clientId}");
							Logger.CLogger.Log("OAuth Okta Token Revocation Async: " + sb.ToString(), LoggingSeverity.Error, nameof(RevokeTokenAsync));
							return new OktaRevokeTokenResult(false, sb.ToString(), ValidationErrorType.CommunicationError, tokenType, issuer, clientId);
						}
					}
					catch (Exception e)
					{
						sb.AppendLine($"Unable to revoke Okta MgmtServer Token");
						sb.AppendLine($"Message: {e.Message}");
						sb.AppendLine($"InnerException: {e.InnerException?.ToString()}");
						Logger.CLogger.Log("OAuth Okta Token Revocation Async: " + sb.ToString(), LoggingSeverity.Error, nameof(RevokeTokenAsync));
						return new OktaRevokeTokenResult(false, sb.ToString(), ValidationErrorType.CommunicationError, tokenType, issuer, clientId);
					}

					break;
				// Same form body as the access token case, but parsed with the service app payload
				// model.
				case TokenType.ServiceAppToken:
					try
					{
						// A payload that fails to parse leaves `issuer` and `clientId` empty in
						// the failure result.
						OktaServiceAppPayload payload = payloadString.Deserialize<OktaServiceAppPayload>();
						clientId = payload.Cid;
						issuer = payload.Iss;
						httpClient.DefaultRequestHeaders.Add("Accept", "application/json");
						var content = new StringContent($"token={token}&token_type_hint=access_token&client_id={clientId}");
						content.Headers.ContentType = MediaTypeHeaderValue.Parse("application/x-www-form-urlencoded");
						var result = await httpClient.PostAsync($"{issuer}/v1/revoke", content);
						if (!result.IsSuccessStatusCode)
						{
							sb.AppendLine($"Unable to revoke Okta Service App Token");
							sb.AppendLine($"Issuer: {issuer}");
							sb.AppendLine($"ClientId: {clientId}");
							Logger.CLogger.Log("OAuth Okta Token Revocation Async: " + sb.ToString(), LoggingSeverity.Error, nameof(RevokeTokenAsync));
							return new OktaRevokeTokenResult(false, sb.ToString(), ValidationErrorType.CommunicationError, tokenType, issuer, clientId);
						}
					}
					catch (Exception e)
					{
						sb.AppendLine($"Unable to revoke Okta Service App Token");
						sb.AppendLine($"Message: {e.Message}");
						Logger.CLogger.Log("OAuth Okta Token Revocation Async: " + sb.ToString(), LoggingSeverity.Error, nameof(RevokeTokenAsync));
						sb.AppendLine($"InnerException: {e.InnerException?.ToString()}");
						return new OktaRevokeTokenResult(false, sb.ToString(), ValidationErrorType.CommunicationError, tokenType, issuer, clientId);
					}
					break;
			}
			
			// Also reached by any token type with no case in the switch, which returns success
			// without sending a request and with empty issuer and client id.
			return new OktaRevokeTokenResult(true, string.Empty, ValidationErrorType.NoErrors, tokenType, issuer, clientId);
		}
		
		/// <summary>
		/// Blocking version of revocation, used by `ValidateTokenClient`. Only access tokens send a
		/// request.
		/// </summary>
		public ITokenValidationResult RevokeTokenSync(string token, HttpClient httpClient, TokenType tokenType)
		{
			StringBuilder sb = new StringBuilder();
			var headerString = string.Empty;
			var payloadString = string.Empty;
			
			var oktaTokenFormatValidator = new OktaTokenFormatValidator(token);
			if (!oktaTokenFormatValidator.IsValidFormat())
			{
				return new OktaTokenValidationResult(false, ValidationErrorType.TokenParamsErr, "RevokeToken: The Token does not respect format specification. It should be composed by 3 dot separated parts.", tokenType);
			}

			if (!oktaTokenFormatValidator.IsBase64UrlToJson(out headerString, out payloadString))
			{
				return new OktaTokenValidationResult(false, ValidationErrorType.TokenParamsErr, "RevokeToken: Jose header or Payload token's part is not Base64Url corecctly encoded.", tokenType);
			}

			if (!oktaTokenFormatValidator.AreTokenPartsValidJson(headerString, payloadString))
			{
				return new OktaTokenValidationResult(false, ValidationErrorType.TokenParamsErr, "RevokeToken: Jose header or Payload token's part is not a valid json string.", tokenType);
			}

			if (!oktaTokenFormatValidator.IsValidJose(headerString))
			{
				return new OktaTokenValidationResult(false, ValidationErrorType.TokenParamsErr, "RevokeToken: Jose header part has not all properties setted to be recognized as a valid header for token validation.", tokenType);
			}

			Logger.CLogger.Log("OAuth Okta Token Revocation Sync", LoggingSeverity.Debug, nameof(RevokeTokenSync));
			// Parsed outside any try block, so a deserialization failure here throws to the caller
			// instead of becoming a result.
			OktaPayload payload = payloadString.Deserialize<OktaPayload>();

			// Server and service app token types match no case, skip the request and fall through
			// to the success result.
			switch (tokenType)
			{
				case TokenType.IDToken:
				case TokenType.RefreshToken:
					throw new NotSupportedException();
				case TokenType.AccessToken:
					try
					{
						httpClient.DefaultRequestHeaders.Add("Accept", "application/json");
						var content = new StringContent($"token={token}&token_type_hint=access_token&client_id={payload.Cid}");
						content.Headers.ContentType = MediaTypeHeaderValue.Parse("application/x-www-form-urlencoded");
						// Blocks on the POST to "{Iss}/v1/revoke". Errors are logged at Debug
						// severity here, unlike the async method.
						var result = httpClient.PostAsync($"{payload.Iss}/v1/revoke", content).GetAwaiter().GetResult();
						if (!result.IsSuccessStatusCode)
						{
							sb.AppendLine($"Unable to revoke Okta Token");
							sb.AppendLine($"Issuer: {payload.Iss}");
							sb.AppendLine($"ClientId: {payload.Cid}");
							Logger.CLogger.Log("OAuth Okta Token Revocation Sync: " + sb.ToString(), LoggingSeverity.Debug, nameof(RevokeTokenSync));
							return new OktaRevokeTokenResult(false, sb.ToString(), ValidationErrorType.CommunicationError, tokenType, payload.Iss, payload.Cid);
						}
					}
					catch (Exception e)
					{
						sb.AppendLine($"Unable to revoke Okta Token");
						sb.AppendLine($"Message: {e.Message}");
						sb.AppendLine($"InnerException: {e.InnerException?.ToString()}");
						Logger.CLogger.Log("OAuth Okta Token Revocation Sync: " + sb.ToString(), LoggingSeverity.Debug, nameof(RevokeTokenSync));
						return new OktaRevokeTokenResult(false, sb.ToString(), ValidationErrorType.CommunicationError, tokenType, payload.Iss, payload.Cid);
					}

					break;
			}
			
			// The success result always reports `AccessToken` as its type, whatever `tokenType`
			// was passed in.
			return new OktaRevokeTokenResult(true, string.Empty, ValidationErrorType.NoErrors, TokenType.AccessToken, payload.Iss, payload.Cid);
		}
	}
}
