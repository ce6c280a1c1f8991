// Stand-in for the identity providers (sign-in services) of the kiosk's OAuth sign-in (012) and token
// validation (014): an Azure-style tenant with its graph API, and an Okta-style organisation with its
// authorization servers and users API. It is not the real service: one HttpListener on 127.0.0.1, an
// RSA key pair made at start, users held in memory (Users). Every answer is computed from the request:
//   /azure/{tenant}/v2.0/.well-known/openid-configuration, /azure/{tenant}/oauth2/v2.0/{authorize|token},
//   /azure/{tenant}/discovery/v2.0/keys, /graph/v1.0/users/{oid}[/getMemberGroups]
//   /okta[/oauth2/{server}]/.well-known/openid-configuration, /okta[/oauth2[/{server}]]/v1/{authorize|token|keys|revoke},
//   /okta/api/v1/users/{uid}[/groups]
// authorize signs in the user named by login_hint (else the first user), as a browser sign-in would end,
// and sends the code back (form_post or query); a login_hint it does not know gets the OAuth error answer;
// token exchanges a code (PKCE checked, else any client secret that is not empty: it holds no app registrations) or
// client credentials (any client secret that is not empty, or an Okta service app's assertion signed with the key
// registered for it) for a signed JWT; revoke records the token's jti. Any other path is not found.
// Start: IdentityProvider.exe [port] [login=group,group ...] [key:client-id=key.json ...].
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Text.RegularExpressions;
using System.Net.Sockets;
using System.Security.Cryptography;
using System.Text;
using System.Text.Json;
using System.Web;

namespace IdentityProvider
{
    public class StubUser
    {
        public string Id = "00u" + Guid.NewGuid().ToString("N").Substring(0, 17);
        public string Login;
        public bool Active = true;
        public Dictionary<string, string> Groups = new Dictionary<string, string>();   // id -> name
    }

    public class IdentityProviderServer : IDisposable
    {
        private readonly HttpListener _listener = new HttpListener();
        private readonly RSACryptoServiceProvider _key = new RSACryptoServiceProvider(2048);
        private readonly ConcurrentDictionary<string, Dictionary<string, string>> _codes = new ConcurrentDictionary<string, Dictionary<string, string>>();
        public readonly string Kid = Guid.NewGuid().ToString("N");
        public readonly List<StubUser> Users = new List<StubUser>();
        public readonly ConcurrentDictionary<string, bool> RevokedTokenIds = new ConcurrentDictionary<string, bool>();
        /// <summary>The public keys registered for service apps, by client id: their client assertions are checked with them.</summary>
        public readonly ConcurrentDictionary<string, RSAParameters> ClientKeys = new ConcurrentDictionary<string, RSAParameters>();

        /// <summary>The paths this provider serves (see the list at the top).</summary>
        private static readonly Regex OwnPaths = new Regex(@"^/(azure/[^/]+/(v2\.0/\.well-known/openid-configuration|oauth2/v2\.0/(authorize|token)|discovery/v2\.0/keys)" +
            @"|okta(/oauth2/[^/]+)?/\.well-known/(openid-configuration|oauth-authorization-server)|okta(/oauth2(/[^/]+)?)?/v1/(authorize|token|keys|revoke)" +
            @"|okta/api/v1/users/[^/]+(/groups)?|graph/v1\.0/users/[^/]+(/getMemberGroups)?)$");

        public IdentityProviderServer(int port = 0)
        {
            if (port == 0)
            {
                var probe = new TcpListener(IPAddress.Loopback, 0);
                probe.Start();
                port = ((IPEndPoint)probe.LocalEndpoint).Port;
                probe.Stop();
            }
            BaseUrl = "http://127.0.0.1:" + port;
            var user = new StubUser { Login = "kiosk.user@example.test" };
            user.Groups["00g" + Guid.NewGuid().ToString("N").Substring(0, 17)] = "Kiosk Users";
            Users.Add(user);
            _listener.Prefixes.Add(BaseUrl + "/");
            _listener.Start();
            _listener.BeginGetContext(OnRequest, null);
        }

        public string BaseUrl { get; }
        public string AzureDiscoveryUrl(string tenant) => $"{BaseUrl}/azure/{tenant}/v2.0/.well-known/openid-configuration";
        public string OktaDomain => BaseUrl + "/okta";
        public string OktaDiscoveryUrl => OktaDomain + "/oauth2/default/.well-known/openid-configuration";

        public static void Main(string[] args)
        {
            using (var server = new IdentityProviderServer(args.Length > 0 ? int.Parse(args[0]) : 0))
            {
                // Further arguments add users, or groups to a user: login=group,group (a group keeps one id, its name is the one given);
                // key:client-id=key.json registers a service app's public key (Modulus and Exponent, base64, in the JSON file).
                foreach (var arg in args.Skip(1))
                {
                    if (arg.StartsWith("key:") && arg.Contains("="))
                    {
                        var key = JsonDocument.Parse(System.IO.File.ReadAllText(arg.Substring(arg.IndexOf('=') + 1))).RootElement;
                        server.ClientKeys[arg.Substring(4, arg.IndexOf('=') - 4)] = new RSAParameters { Modulus = key.GetProperty("Modulus").GetBytesFromBase64(), Exponent = key.GetProperty("Exponent").GetBytesFromBase64() };
                        continue;
                    }
                    var user = server.Users.FirstOrDefault(u => u.Login == arg.Split('=')[0]);
                    if (user == null)
                        server.Users.Add(user = new StubUser { Login = arg.Split('=')[0] });
                    foreach (var group in arg.Contains("=") ? arg.Substring(arg.IndexOf('=') + 1).Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries) : new string[0])
                        user.Groups[server.Users.SelectMany(u => u.Groups).Where(g => g.Value == group).Select(g => g.Key).FirstOrDefault() ?? "00g" + Guid.NewGuid().ToString("N").Substring(0, 17)] = group;
                }
                Console.WriteLine("Identity provider stand-in on " + server.BaseUrl);
                Console.WriteLine("Azure discovery: " + server.AzureDiscoveryUrl("{tenant-guid}"));
                Console.WriteLine("Okta discovery:  " + server.OktaDiscoveryUrl + "  (OktaDomain " + server.OktaDomain + ")");
                Console.WriteLine("Graph: " + server.BaseUrl + "/graph (set PRILEREX_GRAPH_URL to it). Users: " + string.Join(", ", server.Users.Select(u => u.Login + " (" + string.Join(", ", u.Groups.Select(g => g.Value + " " + g.Key)) + ")")));
                Console.WriteLine("Service app keys: " + (server.ClientKeys.IsEmpty ? "none" : string.Join(", ", server.ClientKeys.Keys)));
                Console.WriteLine("Press Enter to stop (without a console it runs until it is ended).");
                if (Console.ReadLine() == null)
                    System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite);
            }
        }

        public void Dispose()
        {
            _listener.Close();
        }

        /// <summary>Signs the claims as an RS256 JWT with this provider's key.</summary>
        public string IssueToken(Dictionary<string, object> claims)
        {
            var unsigned = B64(JsonSerializer.SerializeToUtf8Bytes(new { alg = "RS256", kid = Kid, typ = "JWT" })) + "." + B64(JsonSerializer.SerializeToUtf8Bytes(claims));
            return unsigned + "." + B64(_key.SignData(Encoding.ASCII.GetBytes(unsigned), "SHA256"));
        }

        /// <summary>The claims of a token this provider signed, or null.</summary>
        public JsonElement? ReadToken(string token)
        {
            var parts = (token ?? "").Split('.');
            try
            {
                if (parts.Length == 3 && _key.VerifyData(Encoding.ASCII.GetBytes(parts[0] + "." + parts[1]), "SHA256", UnB64(parts[2])))
                    return JsonDocument.Parse(UnB64(parts[1])).RootElement;
            }
            catch (FormatException) { }
            return null;
        }

        private void OnRequest(IAsyncResult ar)
        {
            HttpListenerContext context;
            try { context = _listener.EndGetContext(ar); _listener.BeginGetContext(OnRequest, null); }
            catch (Exception) { return; }
            try { Handle(context.Request, context.Response); }
            catch (Exception e) { Send(context.Response, 500, new { error = "server_error", error_description = e.Message }); }
        }

        private void Handle(HttpListenerRequest request, HttpListenerResponse response)
        {
            var path = request.Url.AbsolutePath.TrimEnd('/');
            if (!OwnPaths.IsMatch(path))
            {
                Send(response, 404, new { error = "not_found" });
                return;
            }
            var segments = path.Trim('/').Split('/');
            var form = request.HttpMethod == "POST" ? HttpUtility.ParseQueryString(new System.IO.StreamReader(request.InputStream).ReadToEnd()) : request.QueryString;
            string flavor = segments[0], action = segments.Last();
            // The issuer is the path before the endpoint: /azure/{tenant}/v2.0, /okta/oauth2/{server}, or /okta for the organisation.
            string issuer = BaseUrl + (flavor == "azure" ? $"/azure/{segments[1]}/v2.0" : path.Split(new[] { "/v1/", "/.well-known/" }, StringSplitOptions.None)[0]);
            if (flavor == "okta" && issuer.EndsWith("/oauth2")) issuer = issuer.Substring(0, issuer.Length - 7);

            if (flavor == "graph" || segments.Contains("api"))
                Api(request, response, flavor, segments);
            else if (action == "openid-configuration" || action == "oauth-authorization-server")
                Send(response, 200, Discovery(flavor, issuer, segments));
            else if (action == "keys")
                Send(response, 200, new { keys = new[] { Jwk() } });
            else if (action == "authorize")
                Authorize(form, response, flavor, issuer, segments);
            else if (action == "token")
                Token(form, response, flavor, issuer, segments);
            else if (action == "revoke")
                Revoke(request, form, response);
            else
                Send(response, 404, new { error = "not_found" });
        }

        private object Discovery(string flavor, string issuer, string[] segments)
        {
            string endpoints = flavor == "azure" ? $"{BaseUrl}/azure/{segments[1]}/oauth2/v2.0" : issuer + "/v1";
            return new Dictionary<string, object>
            {
                ["issuer"] = issuer,
                ["authorization_endpoint"] = endpoints + "/authorize",
                ["token_endpoint"] = endpoints + "/token",
                ["jwks_uri"] = flavor == "azure" ? $"{BaseUrl}/azure/{segments[1]}/discovery/v2.0/keys" : issuer + "/v1/keys",
                ["revocation_endpoint"] = issuer + "/v1/revoke",
                ["end_session_endpoint"] = endpoints + "/logout",
                ["response_types_supported"] = new[] { "code" },
                ["response_modes_supported"] = new[] { "query", "form_post" },
                ["grant_types_supported"] = new[] { "authorization_code", "client_credentials" },
                ["scopes_supported"] = new[] { "openid", "profile", "email", "offline_access" },
                ["code_challenge_methods_supported"] = new[] { "S256" },
                ["token_endpoint_auth_methods_supported"] = new[] { "client_secret_post", "client_secret_basic", "private_key_jwt", "none" },
                ["claims_supported"] = new[] { "iss", "aud", "sub", "iat", "exp" },
                ["request_parameter_supported"] = false
            };
        }

        private object Jwk()
        {
            var p = _key.ExportParameters(false);
            return new { kty = "RSA", alg = "RS256", kid = Kid, use = "sig", e = B64(p.Exponent), n = B64(p.Modulus) };
        }

        private void Authorize(System.Collections.Specialized.NameValueCollection query, HttpListenerResponse response, string flavor, string issuer, string[] segments)
        {
            string redirectUri = query["redirect_uri"], clientId = query["client_id"];
            if (query["response_type"] != "code" || string.IsNullOrEmpty(redirectUri) || string.IsNullOrEmpty(clientId))
            {
                Send(response, 400, new { error = "invalid_request", error_description = "response_type=code, client_id and redirect_uri are required" });
                return;
            }
            string hint = query["login_hint"];
            var user = string.IsNullOrEmpty(hint) ? Users.First() : Users.FirstOrDefault(u => u.Login == hint);
            var answer = new Dictionary<string, string>();
            if (user == null)
            {
                // An unknown user is refused with the OAuth error answer (RFC 6749 4.1.2.1), sent back as a code would be.
                answer["error"] = "access_denied";
                answer["error_description"] = "The user " + hint + " is not known to this identity provider.";
            }
            else
            {
                var code = Guid.NewGuid().ToString("N");
                _codes[code] = new Dictionary<string, string>
                {
                    ["client_id"] = clientId, ["redirect_uri"] = redirectUri, ["scope"] = query["scope"] ?? "", ["user"] = user.Id,
                    ["code_challenge"] = query["code_challenge"], ["flavor"] = flavor, ["issuer"] = issuer, ["tenant"] = segments[1]
                };
                answer["code"] = code;
            }
            answer["state"] = query["state"] ?? "";
            if (query["response_mode"] == "form_post")
            {
                var html = $"<html><body onload=\"document.forms[0].submit()\"><form method=\"post\" action=\"{HttpUtility.HtmlAttributeEncode(redirectUri)}\">" +
                           string.Concat(answer.Select(a => $"<input type=\"hidden\" name=\"{a.Key}\" value=\"{HttpUtility.HtmlAttributeEncode(a.Value)}\"/>")) + "</form></body></html>";
                SendText(response, 200, "text/html", html);
            }
            else
            {
                response.Redirect(redirectUri + (redirectUri.Contains("?") ? "&" : "?") + string.Join("&", answer.Select(a => a.Key + "=" + Uri.EscapeDataString(a.Value))));
                response.Close();
            }
        }

        private void Token(System.Collections.Specialized.NameValueCollection form, HttpListenerResponse response, string flavor, string issuer, string[] segments)
        {
            var now = DateTimeOffset.UtcNow.ToUnixTimeSeconds();
            var claims = new Dictionary<string, object> { ["iss"] = issuer, ["iat"] = now, ["nbf"] = now, ["exp"] = now + 3600, ["jti"] = Guid.NewGuid().ToString("N") };
            string scope = form["scope"] ?? "";
            if (form["grant_type"] == "authorization_code")
            {
                if (!_codes.TryRemove(form["code"] ?? "", out var grant) || grant["client_id"] != form["client_id"] || grant["redirect_uri"] != form["redirect_uri"])
                {
                    Send(response, 400, new { error = "invalid_grant", error_description = "The code, client_id or redirect_uri is not the one of the sign-in." });
                    return;
                }
                bool proofOk = string.IsNullOrEmpty(grant["code_challenge"])
                    ? !string.IsNullOrEmpty(form["client_secret"])
                    : form["code_verifier"] != null && B64(SHA256.Create().ComputeHash(Encoding.ASCII.GetBytes(form["code_verifier"]))) == grant["code_challenge"];
                if (!proofOk)
                {
                    Send(response, 400, new { error = "invalid_grant", error_description = "PKCE verification failed, or no client secret." });
                    return;
                }
                var user = Users.First(u => u.Id == grant["user"]);
                scope = grant["scope"].Replace('+', ' ');
                var scopes = scope.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
                if (flavor == "azure")
                {
                    var resource = scopes.FirstOrDefault(s => s.Contains("/"));
                    claims["aud"] = resource != null ? resource.Substring(0, resource.LastIndexOf('/')) : grant["client_id"];
                    claims["tid"] = grant["tenant"]; claims["oid"] = user.Id; claims["sub"] = user.Id; claims["upn"] = user.Login;
                    claims["appid"] = grant["client_id"]; claims["appidacr"] = "0"; claims["acct"] = 0; claims["amr"] = new[] { "pwd", "mfa" };
                    claims["scp"] = string.Join(" ", scopes.Where(s => !new[] { "openid", "profile", "email", "offline_access" }.Contains(s)).Select(s => s.Substring(s.LastIndexOf('/') + 1)));
                }
                else
                {
                    claims["ver"] = 1; claims["aud"] = "api://" + segments[segments.Length - 3]; claims["cid"] = grant["client_id"];
                    claims["uid"] = user.Id; claims["sub"] = user.Login; claims["login"] = user.Login; claims["scp"] = scopes;
                }
            }
            else if (form["grant_type"] == "client_credentials")
            {
                // The client authenticates with a secret, or with an assertion it signed (private_key_jwt): signed with the key
                // registered for the client it names, for this token endpoint, not expired.
                string clientId = form["client_id"];
                if (form["client_assertion"] != null)
                {
                    var parts = form["client_assertion"].Split('.');
                    var assertion = JsonDocument.Parse(UnB64(parts[1])).RootElement;
                    clientId = assertion.GetProperty("sub").GetString();
                    bool signed;
                    using (var rsa = new RSACryptoServiceProvider())
                    {
                        signed = ClientKeys.TryGetValue(clientId, out var key);
                        if (signed) rsa.ImportParameters(key);
                        signed = signed && parts.Length == 3 && rsa.VerifyData(Encoding.ASCII.GetBytes(parts[0] + "." + parts[1]), "SHA256", UnB64(parts[2]));
                    }
                    if (!signed || assertion.GetProperty("aud").GetString() != issuer + "/oauth2/v1/token" && assertion.GetProperty("aud").GetString() != issuer + "/v1/token" || assertion.GetProperty("exp").GetInt64() < now)
                    {
                        Send(response, 401, new { error = "invalid_client", error_description = "The client assertion is not signed with the client's registered key, or its audience or expiry is wrong." });
                        return;
                    }
                }
                else if (string.IsNullOrEmpty(clientId) || string.IsNullOrEmpty(form["client_secret"]))
                {
                    Send(response, 401, new { error = "invalid_client" });
                    return;
                }
                claims["sub"] = clientId; claims["cid"] = clientId; claims["appid"] = clientId; claims["ver"] = 1;
                claims["aud"] = flavor == "azure" ? scope.Replace("/.default", "") : issuer;
                claims["scp"] = scope.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            }
            else
            {
                Send(response, 400, new { error = "unsupported_grant_type" });
                return;
            }
            var accessToken = IssueToken(claims);
            Send(response, 200, new Dictionary<string, object> { ["token_type"] = "Bearer", ["expires_in"] = 3600, ["access_token"] = accessToken, ["scope"] = scope, ["id_token"] = accessToken });
        }

        private void Revoke(HttpListenerRequest request, System.Collections.Specialized.NameValueCollection form, HttpListenerResponse response)
        {
            var claims = ReadToken(form["token"]);
            string client = form["client_id"];
            var basic = request.Headers["Authorization"];
            if (basic != null && basic.StartsWith("Basic "))
                client = Encoding.ASCII.GetString(Convert.FromBase64String(basic.Substring(6))).Split(':')[0];
            if (string.IsNullOrEmpty(client))
            {
                Send(response, 401, new { error = "invalid_client" });
                return;
            }
            // RFC 7009: a token that is unknown or already invalid is answered with 200 too.
            if (claims.HasValue && claims.Value.TryGetProperty("jti", out var jti))
                RevokedTokenIds[jti.GetString()] = true;
            SendText(response, 200, "application/json", "");
        }

        private void Api(HttpListenerRequest request, HttpListenerResponse response, string flavor, string[] segments)
        {
            var auth = request.Headers["Authorization"] ?? "";
            var claims = auth.StartsWith("Bearer ") ? ReadToken(auth.Substring(7)) : null;
            if (!claims.HasValue || RevokedTokenIds.ContainsKey(claims.Value.GetProperty("jti").GetString()) || claims.Value.GetProperty("exp").GetInt64() < DateTimeOffset.UtcNow.ToUnixTimeSeconds())
            {
                Send(response, 401, new { error = "invalid_token" });
                return;
            }
            int users = Array.IndexOf(segments, "users");
            var user = users >= 0 && users + 1 < segments.Length ? Users.FirstOrDefault(u => u.Id == segments[users + 1]) : null;
            if (user == null)
                Send(response, 404, new { errorCode = "E0000007", errorSummary = "Not found: user" });
            else if (segments.Last() == "groups")
                Send(response, 200, user.Groups.Select(g => new { id = g.Key, type = "OKTA_GROUP", profile = new { name = g.Value } }));
            else if (segments.Last() == "getMemberGroups")
                Send(response, 200, new { value = user.Groups.Keys });
            else if (flavor == "graph")
                Send(response, 200, new { id = user.Id, userPrincipalName = user.Login });
            else
                Send(response, 200, new { id = user.Id, status = user.Active ? "ACTIVE" : "SUSPENDED", type = new { id = "oty1" }, profile = new { login = user.Login, email = user.Login } });
        }

        private static void Send(HttpListenerResponse response, int status, object body)
        {
            SendText(response, status, "application/json", JsonSerializer.Serialize(body));
        }

        private static void SendText(HttpListenerResponse response, int status, string contentType, string text)
        {
            var bytes = Encoding.UTF8.GetBytes(text);
            response.StatusCode = status;
            response.ContentType = contentType;
            response.ContentLength64 = bytes.Length;
            response.OutputStream.Write(bytes, 0, bytes.Length);
            response.Close();
        }

        private static string B64(byte[] bytes) => Convert.ToBase64String(bytes).TrimEnd('=').Replace('+', '-').Replace('/', '_');

        private static byte[] UnB64(string text)
        {
            text = text.Replace('-', '+').Replace('_', '/');
            return Convert.FromBase64String(text + new string('=', (4 - text.Length % 4) % 4));
        }
    }
}
