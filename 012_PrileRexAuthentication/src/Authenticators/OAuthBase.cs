/*
 * Holds the parameter table shared by the OAuth authenticators and builds its common part. The
 * constructor creates one state value and seeds the table with entries tagged by the request they
 * belong to. It then adds the authorization and token endpoints, either empty for a subclass to
 * fill or read from a discovery document fetched synchronously. Subclasses add or overwrite
 * entries through AddOAuthFlowParameter and UpdateOAuthFlowParameter, and read them through
 * OAuthFlowParameters when building requests.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Net.Http;
using System.Text.Json;
using System.Text.Json.Serialization;
using System.Threading.Tasks;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;
using PrileRex.Authentication.Common;
using PrileRex.Authentication.Interfaces;
using PrileRex.Authentication.Models;
using PrileRex.Authentication.AuthProviderDetails.Models.Okta;

namespace PrileRex.Authentication.Authenticators
{
    internal abstract class OAuthBase : IAuthenticator
    {
        /// <summary>
        /// Each value is a two-element array: element 0 is the value that is sent, and element 1 is
        /// the tag "common", "login", "token" or "" that decides which request carries it.
        /// </summary>
        private Dictionary<string, string[]> _oauthFlowParameters;

        public abstract void Authenticate(string title, IAuthUIProvider uiProvider, Action<bool, IAuthInfo> completion);

        public AuthProviderType AuthProvider { get; }
        /// <summary>
        /// The state is generated once per instance, so every authentication run on the same
        /// instance sends and expects the same value.
        /// </summary>
        public string State { get; }

        /// <summary>
        /// The view is read-only only at the dictionary level; the arrays inside can still be
        /// changed in place.
        /// </summary>
        public ReadOnlyDictionary<string, string[]> OAuthFlowParameters { get; private set; }

        private JsonSerializerOptions _serializerOptions = new JsonSerializerOptions { PropertyNameCaseInsensitive = true, DefaultIgnoreCondition = JsonIgnoreCondition.WhenWritingNull, PropertyNamingPolicy = null };

        public OAuthBase(string discoveryUrl, string redirectUri, string clientId, string scopes, AuthProviderType authProvider)
        {
            AuthProvider = authProvider;
            State = OAuthHelperClass.GenerateOAuthStateParameter(256);

            _oauthFlowParameters = new Dictionary<string, string[]>
            {
                { "client_id", new string[] { clientId.ToString(), "common" } },
                { "scope", new string[] { scopes, "login" } },
                { "response_mode", new string[] { "form_post", "login" } },
                { "response_type", new string[] { "code", "login" } },
                { "state", new string[] { State, "login" } },
                { "redirect_uri", new string[] { redirectUri, "common" } },
                { "code", new string[] { "", "token" } },
                { "grant_type", new string[] {"authorization_code", "token" } }
            };

            // Without a discovery URL (Azure by tenant, Ping by its base URI) discovery is skipped.
            // Empty endpoint slots are created for the subclass to fill.
            if (string.IsNullOrEmpty(discoveryUrl))
            {
                _oauthFlowParameters.Add("authorizationUri", new string[] {"", "" });
                _oauthFlowParameters.Add("tokenUri", new string[] { "", "" });
            }
            else
            {
                // Task.Run moves the async fetch onto the thread pool, so blocking on Result does
                // not wait on the caller's synchronization context. Failures surface wrapped in an
                // AggregateException.
                IDiscoveryUrlInfo response = Task.Run(async () =>
                                                      {
                                                          return await GetDiscoveryUrlInfo(discoveryUrl, authProvider).ConfigureAwait(false);
                                                      }).Result;

                // Only the two endpoints are taken from the discovery document.
                _oauthFlowParameters.Add("authorizationUri", new string[] { response.AuthorizationEndpoint, "" });
                _oauthFlowParameters.Add("tokenUri", new string[] { response.TokenEndpoint, "" });
            }

            OAuthFlowParameters = new ReadOnlyDictionary<string, string[]>(_oauthFlowParameters);
        }

        /// <summary>
        /// Sends a GET and deserializes the body as the discovery type that matches the provider;
        /// any provider other than Azure or Okta throws.
        /// </summary>
        private async Task<IDiscoveryUrlInfo> GetDiscoveryUrlInfo(string url, AuthProviderType authProvider)
        {
            using (HttpClient httpClient = new HttpClient())
            {
                HttpRequestMessage request = new HttpRequestMessage(HttpMethod.Get, url);
                HttpResponseMessage response = await httpClient.SendAsync(request);

                switch (authProvider)
                {
                    case AuthProviderType.Azure:
                        return (await response.Content.ReadAsStringAsync()).Deserialize<AzDiscoveryUrlInfo>();
                    case AuthProviderType.Okta:
                        return (await response.Content.ReadAsStringAsync()).Deserialize<OktaDiscoveryUrlInfo>();
                    default:
                        throw new ArgumentOutOfRangeException($"authProvider: {authProvider.ToString()} cannot be used to call {{private IDiscoveryUrlInfo GetDiscoveryUrlInfo(string url, AuthProviderType authProvider)}}");
                }
            }
        }

        /// <summary>
        /// Dictionary.Add throws on a key that already exists, so each parameter can be added only
        /// once.
        /// </summary>
        public void AddOAuthFlowParameter(string key, string[] value)
        {
            _oauthFlowParameters.Add(key, value);
            OAuthFlowParameters = new ReadOnlyDictionary<string, string[]>(_oauthFlowParameters);
        }

        /// <summary>
        /// Throws if the key is absent. Otherwise it copies the first two elements of newValue into
        /// the existing array rather than replacing it, so newValue needs at least two elements.
        /// </summary>
        public void UpdateOAuthFlowParameter(string key, string[] newValue)
        {
            if (!_oauthFlowParameters.Keys.Contains(key))
                throw new ArgumentOutOfRangeException($"the following key do not exist: {key}");

            _oauthFlowParameters[key][0] = newValue[0];
            _oauthFlowParameters[key][1] = newValue[1]; 
            OAuthFlowParameters = new ReadOnlyDictionary<string, string[]>(_oauthFlowParameters);
        }
    }
}
