using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Security.Cryptography;
using System.Text;
using IdentityProvider;
using PrileRex.Authentication.AuthProviderDetails;
using PrileRex.Authentication.AuthProviderDetails.Models.Okta;
using PrileRex.Authentication.AuthProviderDetails.OAuthClientSide;
using PrileRex.Authentication.AuthProviderDetails.OAuthServerSide;
using PrileRex.Authentication.AuthProviderDetails.OAuthServerSide.Azure;
using PrileRex.Authentication.AuthProviderDetails.OAuthServerSide.Okta;
using PrileRex.Authentication.TokenValidation;
using Xunit;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace ThinKiosk.Tests.Authentication
{
    public class AuthenticationTests : IDisposable
    {
        private readonly IdentityProviderServer _idp = new IdentityProviderServer();
        private readonly HttpClient _http = new HttpClient();

        public void Dispose()
        {
            _idp.Dispose();
            _http.Dispose();
        }

        [Fact]
        public void AzureSignInGivesTokenThatValidates()
        {
            var profile = Auth.Azure(_idp);
            var (ok, info) = Auth.SignIn(profile);
            Assert.True(ok, info?.Error + info?.ErrorDescription);

            var idp = new FactoryProvider(profile).GetFactory().BuildIdP();
            var result = idp.ValidateTokenClient(info.AccessToken, _http);
            Assert.True(result.ValidationResult, result.Description);
            Assert.Equal("kiosk.user@example.test", idp.GetUserPrincipalName());
        }

        [Fact]
        public void AzureSignInRefusesForeignState()
        {
            var (ok, info) = Auth.SignIn(Auth.Azure(_idp), new TestBrowser { ForgedState = "forged" });
            Assert.False(ok);
            Assert.Equal("Inconsistent State parameter", info.Error);
        }

        [Fact]
        public void AzureValidationRefusesOtherKeyWrongAudienceAndExpiredToken()
        {
            var profile = Auth.Azure(_idp);
            var token = Auth.SignIn(profile).info.AccessToken;
            var idp = new FactoryProvider(profile).GetFactory().BuildIdP();

            Assert.Equal(ValidationErrorType.InvalidSignature, idp.ValidateTokenClient(ResignWithOtherKey(token), _http).ErrorType);

            profile.Details.Azure.Audience = "api://other";
            Assert.Equal(ValidationErrorType.InvalidClientTokenClaim, idp.ValidateTokenClient(token, _http).ErrorType);

            profile.Details.Azure.Audience = "api://kiosk";
            profile.Details.Azure.HoursValidity = 0;
            Assert.Contains("expired", idp.ValidateTokenClient(token, _http).Description);

            profile.Details.Azure.Audience = null;
            Assert.Throws<NotSupportedException>(() => idp.ValidateTokenClient(token, _http));
        }

        [Fact]
        public void AzureServerValidationReadsUserAndGroups()
        {
            Environment.SetEnvironmentVariable("PRILEREX_GRAPH_URL", _idp.BaseUrl + "/graph");
            var profile = Auth.Azure(_idp);
            profile.Details.Azure.ServerProperties = new AuthProviderDetailsAzureServer { ClientId = "server-app", ClientSecretId = "secret", GroupAuthorisation = new List<string>(_idp.Users[0].Groups.Keys) };
            var token = Auth.SignIn(profile).info.AccessToken;
            var idp = new FactoryProvider(profile).GetFactory().BuildIdP();

            var result = idp.ValidateTokenAsync(token, true, _http).Result;
            Assert.True(result.ValidationResult, result.Description);
            Assert.Equal(_idp.Users[0].Groups.Keys, idp.GetUserGroups());

            profile.Details.Azure.ServerProperties.GroupAuthorisation = new List<string> { "another-group" };
            Assert.False(idp.ValidateTokenAsync(token, true, _http).Result.ValidationResult);
        }

        [Fact]
        public void OktaSignInValidatesRevokesAndRefusesReplay()
        {
            var profile = Auth.Okta(_idp);
            var (ok, info) = Auth.SignIn(profile);
            Assert.True(ok, info?.Error + info?.ErrorDescription);

            var idp = new FactoryProvider(profile).GetFactory().BuildIdP();
            var result = idp.ValidateTokenClient(info.AccessToken, _http);
            Assert.True(result.ValidationResult, result.Description);
            Assert.Equal("kiosk.user@example.test", idp.GetUserPrincipalName());
            Assert.Equal("kiosk.user@example.test", idp.GetUserPrincipalName(info.AccessToken));
            Assert.True(_idp.RevokedTokenIds.ContainsKey(_idp.ReadToken(info.AccessToken).Value.GetProperty("jti").GetString()));

            Assert.Equal(ValidationErrorType.TokenUsed, idp.ValidateTokenClient(info.AccessToken, _http).ErrorType);
        }

        [Fact]
        public void OktaSignInWithClientSecretAndRevokeTokenAsync()
        {
            var profile = Auth.Okta(_idp);
            profile.Details.Okta.ClientSecret = "kiosk-secret";
            var (ok, info) = Auth.SignIn(profile);
            Assert.True(ok, info?.Error + info?.ErrorDescription);

            var revoke = new FactoryProvider(profile).GetFactory().BuildIdP().RevokeTokenAsync(info.AccessToken, _http, TokenType.AccessToken).Result;
            Assert.True(revoke.ValidationResult, revoke.Description);
            Assert.Equal("0oakiosk", ((OktaRevokeTokenResult)revoke).ClientId);
            Assert.Single(_idp.RevokedTokenIds);
        }

        [Fact]
        public void OktaSignInRefusesForeignState()
        {
            Assert.False(Auth.SignIn(Auth.Okta(_idp), new TestBrowser { ForgedState = "forged" }).ok);
        }

        [Fact]
        public void OktaValidationRefusesExpiredTokenAndOtherKey()
        {
            var profile = Auth.Okta(_idp);
            var idp = new FactoryProvider(profile).GetFactory().BuildIdP();
            var now = DateTimeOffset.UtcNow.ToUnixTimeSeconds();
            var expired = _idp.IssueToken(new Dictionary<string, object>
            {
                ["ver"] = 1, ["jti"] = Guid.NewGuid().ToString(), ["iss"] = _idp.OktaDomain + "/oauth2/default", ["aud"] = "api://default",
                ["iat"] = now - 7200, ["exp"] = now - 3600, ["cid"] = "0oakiosk", ["uid"] = _idp.Users[0].Id, ["scp"] = new[] { "openid" }
            });
            Assert.Equal(ValidationErrorType.InvalidClientTokenClaim, idp.ValidateTokenClient(expired, _http).ErrorType);
            Assert.Equal(ValidationErrorType.InvalidSignature, idp.ValidateTokenClient(ResignWithOtherKey(Auth.SignIn(profile).info.AccessToken), _http).ErrorType);
        }

        [Fact]
        public void OktaServerValidationReadsUserAndGroupsAndChecksGroup()
        {
            var profile = Auth.Okta(_idp);
            profile.Details.Okta.ServerProperties = ServiceApp(new List<string> { "Kiosk Users" });
            var token = Auth.SignIn(profile).info.AccessToken;
            var idp = new FactoryProvider(profile).GetFactory().BuildIdP();

            var result = idp.ValidateTokenAsync(token, true, _http).Result;
            Assert.True(result.ValidationResult, result.Description);
            Assert.Equal(_idp.Users[0].Groups.Keys, idp.GetUserGroups());
            Assert.Equal(1, _idp.RevokedTokenIds.Count);   // the server's own access token
            Assert.Null(_http.DefaultRequestHeaders.Authorization);   // its client secret went with that revocation only

            profile.Details.Okta.ServerProperties.GroupAuthorisation = new List<string> { "Admins" };
            Assert.Equal(ValidationErrorType.AccountIsNotInGroup, idp.ValidateTokenAsync(Auth.SignIn(profile).info.AccessToken, true, _http).Result.ErrorType);
        }

        [Fact]
        public void PingSignInOpensRegionalAuthorizeUrl()
        {
            var browser = new TestBrowser();
            var profile = new UserAuthProvider
            {
                Type = AuthProviderType.Ping,
                Details = new AuthProviderDetails
                {
                    Ping = new AuthProviderDetailsPing { ClientId = Auth.ClientId, TenantId = Auth.TenantId, BaseUri = "https://auth.pingone.eu", RedirectUri = "http://localhost/signin", ClientSecret = "s", Scopes = new List<string> { "openid" } }
                }
            };
            var (ok, _) = Auth.SignIn(profile, browser);
            Assert.False(ok);
            Assert.StartsWith($"https://auth.pingone.eu/{Auth.TenantId}/as/authorize?client_id={Auth.ClientId}", browser.StartUrl);
        }

        private static string ResignWithOtherKey(string token)
        {
            var parts = token.Split('.');
            using (var rsa = new RSACryptoServiceProvider(2048))
                return parts[0] + "." + parts[1] + "." + Convert.ToBase64String(rsa.SignData(Encoding.ASCII.GetBytes(parts[0] + "." + parts[1]), "SHA256")).TrimEnd('=').Replace('+', '-').Replace('/', '_');
        }

        private AuthProviderDetailsOktaServer ServiceApp(List<string> groups)
        {
            using (var rsa = new RSACryptoServiceProvider(2048))
            {
                var p = rsa.ExportParameters(true);
                _idp.ClientKeys["0oaservice"] = rsa.ExportParameters(false); // the service app's key, registered with the provider
                return new AuthProviderDetailsOktaServer
                {
                    OktaDomain = _idp.OktaDomain, ClientId = "server-app", ClientSecretId = "secret", GroupAuthorisation = groups,
                    ServiceAppClientId = "0oaservice", ServiceAppPublicKeyKid = "service-key", ServiceAppScopes = new List<string> { "okta.users.read", "okta.groups.read" },
                    ServiceAppPrivateKey = new PrivateKey { D = p.D, DP = p.DP, DQ = p.DQ, Exponent = p.Exponent, InverseQ = p.InverseQ, Modulus = p.Modulus, P = p.P, Q = p.Q }
                };
            }
        }
    }
}
