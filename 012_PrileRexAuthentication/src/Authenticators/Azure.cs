/*
 * Runs the OAuth authorization-code flow with PKCE against Microsoft's identity platform for one
 * tenant. The constructor fills in tenant endpoints when no discovery URL is given. It then adds
 * the prompt and a fresh verifier/challenge pair to the parameter table inherited from OAuthBase,
 * where each entry is tagged for the login request, the token request, both ("common"), or
 * neither. Authenticate opens a login window on the authorization URL, WebAuthDialogCallback pulls
 * the code and state out of the form posted to the redirect URI, and the code is then written into
 * the table and exchanged at the token endpoint. Every outcome reaches the caller through the
 * completion callback.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Security.Cryptography;
using System.Text;
using System.Text.Json;
using System.Text.Json.Serialization;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;
using PrileRex.Authentication.Common;
using PrileRex.Authentication.Interfaces;
using PrileRex.Authentication.Models;
using PrileRex.Core.Logging;

namespace PrileRex.Authentication.Authenticators
{
    internal sealed class Azure : OAuthBase
    {
        /// <summary>
        /// Case-insensitive matching lets the token-response JSON map onto AzAuthInfo whatever
        /// casing its names use; null properties are skipped when writing.
        /// </summary>
        private JsonSerializerOptions _serializerOptions = new JsonSerializerOptions { PropertyNameCaseInsensitive = true, DefaultIgnoreCondition = JsonIgnoreCondition.WhenWritingNull, PropertyNamingPolicy = null };

        private const string queryGraph = "https://graph.microsoft.com/v1.0/me?$select=givenName,surname,displayName,preferredLanguage,businessPhones,jobTitle,mail,mobilePhone,officeLocation,postalCode,userPrincipalName,id";

        /// <summary>
        /// The client and tenant GUIDs arrive already parsed; clientId goes to the base as a
        /// string, and tenentId only shapes the endpoint URLs below.
        /// </summary>
        public Azure(string discoveryUrl, string redirectUri, string scopes, Guid clientId, Guid tenentId, AzurePrompt prompt) : base(discoveryUrl, redirectUri, clientId.ToString(), scopes, AuthProviderDetails.Enumerations.AuthProviderType.Azure)
        {
            string codeChallenge = string.Empty;
            string codeVerifier = string.Empty; 

            // In this case the base has created empty authorizationUri and tokenUri slots, so
            // UpdateOAuthFlowParameter has keys to overwrite; with a discovery URL the discovered
            // endpoints are kept. The empty second element keeps both endpoints out of every
            // request's parameters.
            if (string.IsNullOrEmpty(discoveryUrl))
            {
                UpdateOAuthFlowParameter("authorizationUri", new string[] {string.Format("https://login.microsoftonline.com/{0}/oauth2/v2.0/authorize", tenentId.ToString()), "" });
                UpdateOAuthFlowParameter("tokenUri", new string[] { string.Format("https://login.microsoftonline.com/{0}/oauth2/v2.0/token", tenentId.ToString()), "" });
            }

            // This must run before Authenticate builds the URL; an AzurePrompt value outside the
            // four handled cases adds no prompt parameter.
            AddPromptParameter(prompt);

            // 64 random bytes encode to 88 Base64 characters; trimming the two '=' and swapping
            // '+' and '/' for '-' and '_' leaves an 86-character URL-safe verifier.
            RNGCryptoServiceProvider provider = new RNGCryptoServiceProvider();
            byte[] randomBytes = new byte[64];
            provider.GetBytes(randomBytes);
            codeVerifier = Convert.ToBase64String(randomBytes).TrimEnd('=').Replace('+', '-').Replace('/', '_');
            using (SHA256 hash = SHA256.Create())
            {
                // The challenge is the SHA-256 of the verifier's UTF-8 bytes in the same URL-safe
                // form: 32 bytes give 44 characters, and 43 remain after the single '=' is
                // trimmed.
                codeChallenge = Convert.ToBase64String(hash.ComputeHash(Encoding.UTF8.GetBytes(codeVerifier)))
                                                                 .TrimEnd('=')
                                                                 .Replace('+', '-')
                                                                 .Replace('/', '_');
            }
            
            // The method and the challenge go only in the login request, and the verifier only in
            // the token request, so the server can tie the two requests together.
            AddOAuthFlowParameter("code_challenge_method", new string[] { "S256", "login" });
            AddOAuthFlowParameter("code_challenge", new string[] { codeChallenge, "login" });
            AddOAuthFlowParameter("code_verifier", new string[] { codeVerifier, "token" });
        }

        public override void Authenticate(string title, IAuthUIProvider uiProvider, Action<bool, IAuthInfo> completion)
        {
            // Only entries tagged "common" or "login" become query parameters, such as client_id,
            // redirect_uri, scope, state, prompt and code_challenge; the endpoint slots and
            // token-only entries are left out.
            string uriRequest = AppendUriFragments(OAuthFlowParameters.First(elm => elm.Key.Equals("authorizationUri")).Value[0], OAuthFlowParameters.Where(elm => (elm.Value[1].Equals("common")) || (elm.Value[1].Equals("login"))));

            // The window reports through WebAuthDialogCallback, which fills the two named values
            // listed here.
            using (IAuthUIProcess loginWindow = uiProvider.BeginAuth(uriRequest,
                                                                     title,
                                                                     WebAuthDialogCallback,
                                                                     new string[] { "AuthCode", "State" }))
            {
                try
                {
                    // Any exception escaping EndAuth is logged, and the catch below turns it into
                    // a failed completion.
                    loginWindow.EndAuth((result, namedValues) =>
                    {
                        if (result)
                        {
                            // A state that differs from the one generated in the base constructor
                            // stops the flow before the code is used; only the %2C escape is
                            // undone before comparing.
                            if (namedValues["State"].Replace("%2C", ",") != State)
                            {
                                AzAuthInfo authInfo = new AzAuthInfo("Inconsistent State parameter", $"Sent state: {State}\nReceived state: {namedValues["State"]}", new List<int>(), string.Empty, default(Guid), default(Guid), string.Empty, 0, 0, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, 0L, State);
                                completion?.Invoke(false, authInfo);
                                return;
                            }

                            (OAuthFlowParameters.First(elm => elm.Key.Equals("code")).Value[0]) = namedValues["AuthCode"];

                            // The code was just written into element 0 of the existing "code"
                            // array. The read-only wrapper blocks adding keys but not changing
                            // array contents, so the token body built here picks the code up.
                            using (HttpClient webRequest = new HttpClient())
                            {
                                // The token request is a form-encoded POST of the entries tagged
                                // "common" or "token": client_id, redirect_uri, code, grant_type
                                // and code_verifier. It blocks until the response body has been
                                // read.
                                AzAuthInfo authInfo = JsonSerializer.Deserialize<AzAuthInfo>(webRequest.PostAsync(OAuthFlowParameters.First(elm => elm.Key.Equals("tokenUri")).Value[0],
                                                                                                                         new StringContent(AppendUriFragments(OAuthFlowParameters.Where(elm => (elm.Value[1].Equals("common")) || (elm.Value[1].Equals("token")))), Encoding.UTF8, "application/x-www-form-urlencoded"))
                                                                                                            .GetAwaiter().GetResult().Content.ReadAsStringAsync().GetAwaiter().GetResult(), _serializerOptions);

                                // An error field in the token response marks the exchange as
                                // failed even though the HTTP call returned.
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
                            // The window reported no result, so an empty AzAuthInfo goes back with
                            // false.
                            AzAuthInfo authInfo = new AzAuthInfo(string.Empty, string.Empty, new List<int>(), string.Empty, default(Guid), default(Guid), string.Empty, 0, 0, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, 0L, string.Empty);
                            completion?.Invoke(false, authInfo);
                        }
                    });
                }
                catch (Exception e)
                {
                    PrileRex.Core.Logging.Logger.CLogger.LogException($"Failed to authenticate to Azure tenant", e, LoggingSeverity.Error);
                    AzAuthInfo authInfo = new AzAuthInfo(string.Empty, string.Empty, new List<int>(), string.Empty, default(Guid), default(Guid), string.Empty, 0, 0, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, 0L, string.Empty);
                    completion?.Invoke(false, authInfo);
                }
            }
        }

        /// <summary>
        /// Acts only when the window reaches exactly the redirect URI; any other navigation leaves
        /// args unchanged. Because response_mode is form_post, the code and state arrive as posted
        /// form fields; for example, "code=abc" gives AuthCode "abc". The result is Succeeded only
        /// when a code field was found, whether or not a state field was present.
        /// </summary>
        private void WebAuthDialogCallback(WebAuthCallbackArgs args)
        {
            if (args.Url == OAuthFlowParameters.First(elm => elm.Key.Equals("redirect_uri")).Value[0])
            {
                bool codeMatch = false;
                foreach (string elm in args.PostData)
                {
                    if (elm.StartsWith("code=", StringComparison.OrdinalIgnoreCase))
                    {
                        args.NamedValues["AuthCode"] = elm.Substring(5);
                        codeMatch = true;
                    }

                    if (elm.StartsWith("state=", StringComparison.OrdinalIgnoreCase))
                    {
                        args.NamedValues["State"] = elm.Substring(6);
                    }
                }

                args.Result = codeMatch == true ? WebAuthResult.Succeeded : WebAuthResult.Failed;
            }
        }

        /// <summary>
        /// Joins each entry as key=value followed by '&amp;' and then drops the final character.
        /// With client_id=1 and scope=a the result is "uri?client_id=1&amp;scope=a"; with no
        /// entries only the '?' is dropped. Values are appended exactly as stored, without
        /// escaping.
        /// </summary>
        private string AppendUriFragments(string uri, IEnumerable<KeyValuePair<string, string[]>> values)
        {
            StringBuilder sb = new StringBuilder(uri + "?");
            foreach (var elm in values)
            {
                sb.Append(elm.Key + "=" + elm.Value[0] + "&");
            }

            return sb.ToString().Remove(sb.ToString().Length - 1, 1);
        }

        /// <summary>
        /// Does the same joining without a leading URI, producing the form body for the token
        /// request.
        /// </summary>
        private string AppendUriFragments(IEnumerable<KeyValuePair<string, string[]>> values)
        {
            StringBuilder sb = new StringBuilder();
            foreach (var elm in values)
            {
                sb.Append(elm.Key + "=" + elm.Value[0] + "&");
            }
            return sb.ToString().Remove(sb.ToString().Length - 1, 1);
        }

        /// <summary>
        /// Each prompt value is tagged "login", which keeps prompt out of the token request.
        /// </summary>
        private void AddPromptParameter(AzurePrompt prompt)
        {
            switch (prompt)
            {
                case AzurePrompt.Login:
                    AddOAuthFlowParameter("prompt", new string[] { "login", "login" });
                    break;
                case AzurePrompt.SelectAccount:
                    AddOAuthFlowParameter("prompt", new string[] { "select_account", "login" });
                    break;
                case AzurePrompt.Consent:
                    AddOAuthFlowParameter("prompt", new string[] { "consent", "login" });
                    break;
                case AzurePrompt.None:
                    AddOAuthFlowParameter("prompt", new string[] { "none", "login" });
                    break;
                default:
                    break;
            }
        }
    }
}
