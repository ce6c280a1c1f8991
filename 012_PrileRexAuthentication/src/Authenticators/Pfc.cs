/*
 * Runs a PingOne authorization-code sign-in through a browser-style UI and trades the returned
 * code for tokens. The constructor fills the shared OAuthFlowParameters dictionary, whose entries
 * pair a value with a tag. Entries tagged "common" and "login" build the authorization URL, and
 * entries tagged "common" and "token" build the token POST body. With no discovery URL, the
 * endpoints are derived from the base URI's PingOne region and the environment id. Authenticate
 * opens the UI, and WebAuthDialogCallback pulls the code and state from the form_post redirect.
 * The completion stores the code, posts to the token endpoint, and only then compares the returned
 * state with the one sent.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Security.Cryptography;
using System.Text;
using System.Text.Json;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;
using PrileRex.Authentication.Interfaces;
using PrileRex.Authentication.Models;
using PrileRex.Core.Logging;

namespace PrileRex.Authentication.Authenticators
{
    internal sealed class Pfc : OAuthBase
    {
        /// <summary>
        /// With ClientSecretBasic the credentials go in a Basic Authorization header. Any other
        /// value sends client_secret as a form field.
        /// </summary>
        private readonly PingAuthorizationMethod _tokenAuthMethod;
        private JsonSerializerOptions _serializerOptions = new JsonSerializerOptions
        {
            PropertyNameCaseInsensitive = true,
            DefaultIgnoreCondition = System.Text.Json.Serialization.JsonIgnoreCondition.WhenWritingNull,
            PropertyNamingPolicy = null
        };

        public Pfc(string discoveryUrl, Guid clientId, string clientSecret, Guid environmentId, string baseUri, string redirectUri,
            string scopes, PingAuthorizationMethod tokenAuthMethod) :
            base(discoveryUrl, redirectUri, clientId.ToString(), scopes, AuthProviderType.Ping)
        {
            _tokenAuthMethod = tokenAuthMethod;

            if (string.IsNullOrEmpty(discoveryUrl))
            {
                UpdateOAuthFlowParameter("authorizationUri", new string[] {$"https://{GetPingOneLocation(baseUri)}/{environmentId}/as/authorize", "uriLogin" });
                UpdateOAuthFlowParameter("tokenUri", new string[] { $"https://{GetPingOneLocation(baseUri)}/{environmentId}/as/token", "uriToken" });
            }

            AddOAuthFlowParameter("prompt", new string[] { "login", "login" });
            // The Basic value is Base64 of "clientId:clientSecret", with clientId as a
            // 36-character hyphenated Guid. It is tagged "token", and PostTokenEndpoint moves it
            // out of the body into the header.
            if (_tokenAuthMethod == PingAuthorizationMethod.ClientSecretBasic)
                AddOAuthFlowParameter("Authorization", new string[] { Convert.ToBase64String(Encoding.UTF8.GetBytes($"{clientId}:{clientSecret}")), "token" });
            else
                AddOAuthFlowParameter("client_secret", new string[] { clientSecret, "token" });
            // Tagged "common", so the nonce goes in both the authorization URL and the token POST.
            // It is created once per instance, so repeated Authenticate calls reuse it.
            AddOAuthFlowParameter("nonce", new string[] { CreateNonce(), "common" });
            // Re-tagged "common" so that scope is sent with both requests.
            UpdateOAuthFlowParameter("scope", new string[] { scopes, "common" });
            // With form_post the server returns code and state as posted fields, which is why the
            // callback reads PostData.
            UpdateOAuthFlowParameter("response_mode", new string[] { "form_post", "common" });
        }

        public override void Authenticate(string title, IAuthUIProvider uiProvider, Action<bool, IAuthInfo> completion)
        {
            // Values here are appended without encoding, so a space-separated scope goes in
            // exactly as stored.
            string startingUrl = AppendUriFragments(
                                OAuthFlowParameters.First(elm => elm.Key.Equals("authorizationUri")).Value[0],
                                OAuthFlowParameters.Where(elm => elm.Value[1].Equals("common") || elm.Value[1].Equals("login")));

            // Asks the UI to collect both "AuthCode" and "State", which the completion reads back
            // from namedValues.
            using (var process = uiProvider.BeginAuth(
                startingUrl, title,
                WebAuthDialogCallback,
                "AuthCode", "State"))
            {
                try
                {
                    process.EndAuth((result, namedValues) =>
                    {
                        if (result)
                        {
                            // Writes the code into the existing "code" entry, so the token request
                            // reads it from the shared dictionary. First throws if that entry is
                            // missing.
                            OAuthFlowParameters.First(elm => elm.Key.Equals("code")).Value[0] = namedValues["AuthCode"];

                            using (HttpClient httpClient = new HttpClient())
                            {
                                // Sends every "common" or "token" entry except "Authorization",
                                // which travels as a header instead. The body is read whatever the
                                // HTTP status.
                                string responseString = PostTokenEndpoint(httpClient, new List<string> { "common", "token" }, new List<string>() { "Authorization" }).Content.ReadAsStringAsync().GetAwaiter().GetResult();
                                var authInfo = JsonSerializer.Deserialize<PfcAuthInfo>(responseString, _serializerOptions);

                                if (!string.IsNullOrEmpty(authInfo.Error))
                                {
                                    completion?.Invoke(false, authInfo);
                                    return;
                                }
                                // State is checked only after the code has been exchanged. On a
                                // mismatch, the tokens already received are still passed back, but
                                // with result false.
                                if (namedValues["State"] != OAuthFlowParameters.First(elm => elm.Key.Equals("state")).Value[0])
                                {
                                    Logger.CLogger.Log("The State Authentication Code received from PingOne doesn't match the sent one in the Request. Aborting the Authentication attempt", LoggingSeverity.Warning, nameof(Authenticate));
                                    completion?.Invoke(false, authInfo);
                                    return;
                                }

                                completion?.Invoke(true, authInfo);
                            }
                        }
                        else
                        {
                            //Empty Object
                            PfcAuthInfo info = new PfcAuthInfo(string.Empty, string.Empty, default, 0, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, 0, string.Empty);
                            completion?.Invoke(false, info);
                        }
                    });
                    return;
                }
                catch (Exception e)
                {
                    // Exceptions that escape EndAuth end here and are reported as a failed sign-in
                    // with an empty info object.
                    Logger.CLogger.LogException("Failed to authenticate to PingOne Environment", e, LoggingSeverity.Error);
                    PfcAuthInfo info = new PfcAuthInfo(string.Empty, string.Empty, default, 0, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, 0, string.Empty);
                    completion?.Invoke(false, info);
                    return;
                }
            }
        }

        private static string CreateNonce()
        {
            // 32 random bytes give 44 Base64 characters, or 43 after the '=' padding is trimmed.
            // Swapping + and / for - and _ then makes the value base64url.
            var bytes = new byte[32];
            using (var rng = RandomNumberGenerator.Create())
                rng.GetBytes(bytes);
            return Convert.ToBase64String(bytes).TrimEnd('=').Replace('+', '-').Replace('/', '_');
        }

        private string GetPingOneLocation(string baseUri)
        {
            // Plain case-sensitive substring checks run in the order eu, asia, com, and the first
            // hit wins. A URI that mentions two regions therefore resolves to the earlier one in
            // this order.
            if (baseUri.IndexOf("auth.pingone.eu") != -1)
                return "auth.pingone.eu";
            else if (baseUri.IndexOf("auth.pingone.asia") != -1)
                return "auth.pingone.asia";
            else if (baseUri.IndexOf("auth.pingone.com") != -1)
                return "auth.pingone.com";

            // Logs the problem, then throws ArgumentOutOfRangeException, which propagates out of
            // the constructor.
            Logger.CLogger.Log("The BaseUri parameter for PingOne CodeGrant Flow, must contains one of the following values [auth.pingone.com, auth.pingone.eu, auth.pingone.asia]", LoggingSeverity.Error);
            throw new ArgumentOutOfRangeException("BaseUri", baseUri, "The BaseUri parameter for PingOne CodeGrant Flow, must contains one of the following values [auth.pingone.com, auth.pingone.eu, auth.pingone.asia]");
        }

        private void WebAuthDialogCallback(WebAuthCallbackArgs args)
        {
            bool valid = false;
            // With response_mode form_post the code and state come as posted fields, read here with the URL's query.
            string response = string.Join("&", new[] { args.Url }.Concat(args.PostData));

            // Contains is used rather than equality, so a redirect URL with extra query text still
            // matches. The redirect URI is searched for in the URL alone, while code and state are
            // searched for in the URL and posted fields joined by '&'.
            if (args.Url.Contains(OAuthFlowParameters.First(elm => elm.Key.Equals("redirect_uri")).Value[0]))
            {
                if (response.Contains("code="))
                {
                    string code = response.Substring(response.IndexOf("code=")+5);
                    int ampIndex = code.IndexOf('&');
                    args.NamedValues["AuthCode"] = ampIndex >= 0 ? code.Substring(0, ampIndex) : code;
                    valid = true;

                    if (response.Contains("state="))
                    {
                        string state = response.Substring(response.IndexOf("state=") + 6);
                        args.NamedValues["State"] = Uri.UnescapeDataString(state.IndexOf('&') >= 0 ? state.Substring(0, state.IndexOf('&')) : state);
                    }

                    // When no code was found, Result keeps its earlier value. When a code was
                    // found, valid is true at this point, so Close is set.
                    args.Result = valid ? WebAuthResult.Close : WebAuthResult.Cancel;
                }
            }
        }

        private string AppendUriFragments(string uri, IEnumerable<KeyValuePair<string, string[]>> values)
        {
            // Values are appended unencoded. Remove drops the last '&', or the '?' if nothing was
            // appended.
            StringBuilder builder = new StringBuilder(uri + "?");

            foreach (var param in values)
                builder.Append(param.Key + "=" + param.Value[0] + "&");

            return builder.ToString().Remove(builder.ToString().Length - 1, 1);
        }

        private HttpResponseMessage PostTokenEndpoint(HttpClient httpClient, List<string> includedFragmentsType, List<string> excludedFragmentsNames)
        {
            // When ClientSecretBasic added an "Authorization" entry, it becomes the Basic header
            // on this HttpClient, and the caller excludes it from the form body.
            if (OAuthFlowParameters.ContainsKey("Authorization"))
                httpClient.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("Basic", OAuthFlowParameters["Authorization"][0]);

            // Keeps entries whose tag is included, drops excluded names, posts the rest as form
            // fields, and blocks for the response.
            return httpClient.PostAsync(OAuthFlowParameters.First(elm => elm.Key.Equals("tokenUri")).Value[0],
                new FormUrlEncodedContent(
                        OAuthFlowParameters.Where(elm => includedFragmentsType.Any(incFrag => incFrag.Equals(elm.Value[1])))
                                           .Where(elm => !(excludedFragmentsNames.Any(exFrag => elm.Key == exFrag)))
                                           .Select((dictionaryEntry, array) => new KeyValuePair<string, string>(dictionaryEntry.Key, dictionaryEntry.Value[0])))).GetAwaiter().GetResult();
        }
    }
}
