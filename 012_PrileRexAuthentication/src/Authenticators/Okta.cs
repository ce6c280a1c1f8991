/*
 * Runs an Okta authorization-code sign-in through a browser-style UI, then exchanges the returned
 * code for tokens. The constructors fill the base class's OAuthFlowParameters dictionary, where
 * each entry pairs a value with a tag. Entries tagged "common" or "login" go into the
 * authorization URL, and entries tagged "common" or "token" go into the token POST body.
 * Authenticate opens the UI at that URL, and WebAuthDialogCallback inspects each navigation for
 * the redirect carrying the code and state. The EndAuth completion then writes the code back into
 * the dictionary before PostTokenEndpoint runs. The constructor taking a client secret sends that
 * secret to the token endpoint, and the other constructor uses a PKCE verifier and challenge
 * instead.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Text.Json;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;
using PrileRex.Authentication.Interfaces;
using PrileRex.Authentication.Models;
using PrileRex.Core.Logging;
using System.Security.Cryptography;
using System.Text;
using System.Text.Encodings.Web;

namespace PrileRex.Authentication.Authenticators
{
    internal sealed class Okta : OAuthBase
    {
        /// <summary>
        /// Case-insensitive matching lets response fields bind whatever their casing. A null naming
        /// policy leaves property names unchanged, and nulls are skipped only when writing.
        /// </summary>
        private JsonSerializerOptions _serializerOptions = new JsonSerializerOptions
        {
            PropertyNameCaseInsensitive = true,
            DefaultIgnoreCondition = System.Text.Json.Serialization.JsonIgnoreCondition.WhenWritingNull,
            PropertyNamingPolicy = null
        };
        private readonly string _oktaDomain = String.Empty;
        private string _uid = String.Empty;
        private string _jwi = String.Empty;
        private enum ExtractableClaims { Ver, TokenId, UserId };

        public Okta(string discoveryUrl, string redirectUri, string clientId, string scopes, string oktaDomain,
            OktaPrompt prompt, AuthProviderType authProvider, string clientSecret) :
            base(discoveryUrl, redirectUri, clientId, scopes, authProvider)
        {
            _oktaDomain = oktaDomain;
            // Tagged "token", so the secret is sent only in the token POST body and never in the
            // browser URL.
            AddOAuthFlowParameter("client_secret", new string[] { clientSecret, "token"});
            AddPromptParameter(prompt);
        }

        public Okta(string discoveryUrl, string redirectUri, string clientId, string scopes, string oktaDomain,
            OktaPrompt prompt, AuthProviderType authProvider) :
            base(discoveryUrl, redirectUri, clientId, scopes, authProvider)
        {
            string codeChallenge = String.Empty, codeVerifier = String.Empty;
            _oktaDomain = oktaDomain;
            AddPromptParameter(prompt);

            // For PKCE, 64 random bytes give an 88-character Base64 string ending in "==", which
            // is trimmed to 86 characters. Swapping + and / for - and _ makes it base64url, and
            // the length fits PKCE's 43 to 128 character range.
            var rngCsp = new RNGCryptoServiceProvider();
            var byteChallenge = new Byte[64];
            rngCsp.GetBytes(byteChallenge);

            codeVerifier = Convert.ToBase64String(byteChallenge).TrimEnd('=').Replace('+', '-').Replace('/', '_');

            using (var sha256 = SHA256.Create())
            {
                // The challenge is the base64url SHA-256 of the verifier's text. The 32 hash bytes
                // become 44 Base64 characters, or 43 after the single '=' is trimmed.
                var challengeBytes = sha256.ComputeHash(Encoding.UTF8.GetBytes(codeVerifier));
                codeChallenge = Convert.ToBase64String(challengeBytes).TrimEnd('=').Replace('+', '-').Replace('/', '_');
            }

            // Method and challenge are tagged "login", so they travel in the authorization URL.
            // The verifier is tagged "token", so only the token request carries it, and the server
            // can check it against the earlier challenge.
            AddOAuthFlowParameter("code_challenge_method", new string[] { "S256", "login"});
            AddOAuthFlowParameter("code_challenge", new string[] { codeChallenge, "login" });
            AddOAuthFlowParameter("code_verifier", new string[] { codeVerifier, "token"});
        }

        public override void Authenticate(string title, IAuthUIProvider uiProvider, Action<bool, IAuthInfo> completion)
        {
            Logger.CLogger.Log("OAuth Okta Initiated");

            // First throws InvalidOperationException if there is no "authorizationUri" entry. The
            // query holds every entry tagged "common" or "login", in dictionary order.
            string startingUrl = AppendUriFragments(
                OAuthFlowParameters.First(elm => elm.Key.Equals("authorizationUri")).Value[0],
                OAuthFlowParameters.Where(elm => elm.Value[1].Equals("common") || elm.Value[1].Equals("login")));

            // The UI calls the callback for each navigation. "AuthCode" names the value the
            // callback stores and EndAuth hands back.
            using (var process = uiProvider.BeginAuth(
                startingUrl, title,
                WebAuthDialogCallback,
                "AuthCode"))
            {
                try
                {
                    process.EndAuth((result, namedValues) =>
                    {
                        if (result)
                        {
                            // Overwrites the value slot of the existing "code" entry in place, so
                            // the token request built next reads it from the shared dictionary.
                            // First throws if that entry is missing.
                            OAuthFlowParameters.First(elm => elm.Key.Equals("code")).Value[0] = namedValues["AuthCode"];

                            using (HttpClient httpClient = new HttpClient())
                            {
                                // Blocks on both the POST and the body read. The body is read
                                // whatever the HTTP status, so a refusal shows up through the
                                // Error field.
                                string responseContents = PostTokenEndpoint(httpClient, new List<string>() { "common", "token" }).Content.ReadAsStringAsync().GetAwaiter().GetResult();

                                var authInfo = JsonSerializer.Deserialize<OktaAuthInfo>(responseContents, _serializerOptions);

                                // A non-empty Error means the token endpoint refused the exchange.
                                // The parsed info is still passed on so the caller gets the error
                                // text.
                                if (!string.IsNullOrEmpty(authInfo.Error))
                                {
                                    completion?.Invoke(false, authInfo);
                                    return;
                                }

                                completion?.Invoke(true, authInfo);
                            }
                        }
                        else
                        {
                            // The sign-in was cancelled or rejected, so the caller gets result
                            // false with an all-empty info object.
                            OktaAuthInfo info = new OktaAuthInfo(string.Empty, string.Empty, 0, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
                            completion?.Invoke(result, info);
                        }
                    });
                }
                catch (Exception e)
                {
                    // Exceptions that escape EndAuth end here and are reported as a failed sign-in
                    // with empty info.
                    Logger.CLogger.LogException("Failed to authenticate to Okta tenant", e, LoggingSeverity.Error);
                    OktaAuthInfo info = new OktaAuthInfo(string.Empty, string.Empty, 0, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty);
                    completion?.Invoke(false, info);
                }
            }
        }

        private void AddPromptParameter(OktaPrompt prompt)
        {
            // Each case adds a "prompt" entry tagged "login" for the authorization URL, and
            // Login_Consent sends the space-separated "login consent". Any other value adds no
            // prompt entry.
            switch (prompt)
            {
                case OktaPrompt.Login:
                    AddOAuthFlowParameter("prompt", new string[] { "login", "login"});
                    break;
                case OktaPrompt.Consent:
                    AddOAuthFlowParameter("prompt", new string[] { "consent", "login"});
                    break;
                case OktaPrompt.Login_Consent:
                    AddOAuthFlowParameter("prompt", new string[] { "login consent", "login"});
                    break;
                case OktaPrompt.None:
                    AddOAuthFlowParameter("prompt", new string[] { "none", "login" });
                    break;
                default:
                    break;
            }
        }

        private void WebAuthDialogCallback(WebAuthCallbackArgs args)
        {
            // Only a URL that exactly equals the redirect URI is inspected, and other navigations
            // leave args untouched. Code and state are read only from posted form fields, not from
            // the URL query.
            if (args.Url == OAuthFlowParameters.First(elm => elm.Key.Equals("redirect_uri")).Value[0])
            {
                bool found = false, stateMatch = false;

                foreach (var param in args.PostData)
                {
                    // The code is stored as received, without unescaping. If several fields start
                    // with "code=", the last one wins.
                    if (param.StartsWith("code=", StringComparison.OrdinalIgnoreCase))
                    {
                        args.NamedValues["AuthCode"] = param.Substring(5);
                        found = true;
                    }

                    // State is unescaped before it is compared with the base class's State, so
                    // "a%2Bb" matches "a+b". A redirect without a state field leaves stateMatch
                    // false.
                    if (param.StartsWith("state=", StringComparison.OrdinalIgnoreCase))
                        stateMatch = Uri.UnescapeDataString(param.Substring(6)) == State;
                }

                // Close is set only when a code arrived and the state matched, and any other post
                // to the redirect URI yields Cancel.
                args.Result = found && stateMatch ? WebAuthResult.Close : WebAuthResult.Cancel;
            }
        }

        private string AppendUriFragments(string uri, IEnumerable<KeyValuePair<string, string[]>> values)
        {
            StringBuilder builder = new StringBuilder(uri + "?");

            foreach (var param in values)
                builder.Append(param.Key + "=" + UrlEncoder.Default.Encode(param.Value[0]) + "&");

            return builder.ToString().Remove(builder.ToString().Length - 1, 1);
        }

        private string AppendUriFragments(IEnumerable<KeyValuePair<string, string[]>> values)
        {
            StringBuilder builder = new StringBuilder();

            foreach (var param in values)
                builder.Append(param.Key + "=" + param.Value[0] + "&");

            return builder.ToString().Remove(builder.ToString().Length - 1, 1);
        }

        private HttpResponseMessage PostTokenEndpoint(HttpClient httpClient, List<string> includedFragmentsType)
        {
            // Posts every entry whose tag appears in includedFragmentsType as a form field, with
            // FormUrlEncodedContent doing the encoding, then blocks for the response.
            return httpClient.PostAsync(OAuthFlowParameters.First(elm => elm.Key.Equals("tokenUri")).Value[0],
                new FormUrlEncodedContent(
                        OAuthFlowParameters.Where(elm => includedFragmentsType.Any(incFrag => incFrag.Equals(elm.Value[1])))
                                           .Select((dictionaryEntry, array) => new KeyValuePair<string, string>(dictionaryEntry.Key, dictionaryEntry.Value[0])))).GetAwaiter().GetResult();
        }
    }
}
