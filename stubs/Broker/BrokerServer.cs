// Stand-in for the VDI brokers that 015's connectors sign in to (servers that command other machines; not
// rebuilt): one HttpListener on 127.0.0.1 serving, from its own small config (Broker.json: users with
// passwords and web sign-in accounts, desktops and apps on named VDI machines), the broker kinds a profile connector
// points at:
//   RD Web feed  GET /RDWeb/Feed/webfeed.aspx (the user's resource collection), /RDWeb/Feed/{id}.rdp,
//                behind the feed's own Basic authentication (401 with a challenge until the user's password comes);
//   StoreFront   POST /Citrix/{store}/auth/v1/token (Basic credentials, answers a token and, when the user's
//                password expires soon, its days), resources/v2, sessions/v1/available, launch/{id}.ica,
//                poweroff/{id} (CitrixAuth token);
//   Horizon      POST /broker/xml (XML API): do-submit-authentication (windows-password screen; the session is a
//                cookie), get-launch-items, do-logout;
//   RDmi         GET /api/feeddiscovery/webfeeddiscovery.aspx (the user's workspace, one a domain), its feed
//                /api/feeds/{tenant}/webfeed.aspx and /api/feeds/{tenant}/{id}.rdp, each with the access token
//                (Bearer) of the web sign-in the workspace trusts (PRILEREX_WVD_SIGNIN_URL), for the user's Upn.
// Icons: GET /icons/{id}.png, drawn one at a time (libgdiplus is not safe for two at once). Machines are not real: power off marks the machine off and ends its sessions; the
// next launch starts it (answered "retry, starting"), the one after gives the connection file.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Security;
using System.Security.Cryptography;
using System.Text;
using System.Xml.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace Broker
{
    public class BrokerUser
    {
        public string Name;
        public string Domain;
        public string Password;
        /// <summary>Days until the password expires, sent with the sign-in answer; none when not set.</summary>
        public int? PasswordExpiresInDays;
        /// <summary>The account this user signs in with on the web (the upn of the sign-in's token), which the RDmi discovery and feeds take.</summary>
        public string Upn;
    }

    public class BrokerResource
    {
        public string Id;
        public string Title;
        /// <summary>Desktop or Application.</summary>
        public string Type;
        /// <summary>The VDI machine that serves it.</summary>
        public string Machine;
        public List<string> Users = new List<string>();

        public bool IsDesktop => string.Equals(Type, "Desktop", StringComparison.OrdinalIgnoreCase);
    }

    public class BrokerConfig
    {
        public List<BrokerUser> Users = new List<BrokerUser>();
        public List<BrokerResource> Resources = new List<BrokerResource>();

        public static BrokerConfig Load(string file) => JsonConvert.DeserializeObject<BrokerConfig>(File.ReadAllText(file));
    }

    public class BrokerServer : IDisposable
    {
        private const string Tswf = "http://schemas.microsoft.com/ts/2007/05/tswf";
        private const string TswfDiscovery = "http://schemas.microsoft.com/ts/2014/03/tswfdiscovery";
        /// <summary>The WVD service: the audience of the tokens the RDmi feeds take.</summary>
        private const string WvdResource = "https://mrs-prod.ame.gbl/mrs";
        private static readonly object IconLock = new object();
        private readonly HttpListener _listener = new HttpListener();
        private readonly BrokerConfig _config;
        private readonly ConcurrentDictionary<string, BrokerUser> _tokens = new ConcurrentDictionary<string, BrokerUser>();
        // Horizon session cookie -> user
        private readonly ConcurrentDictionary<string, BrokerUser> _horizonSessions = new ConcurrentDictionary<string, BrokerUser>();
        private readonly ConcurrentDictionary<string, string> _machineState = new ConcurrentDictionary<string, string>();
        // user name -> resource ids with a session
        private readonly ConcurrentDictionary<string, HashSet<string>> _sessions = new ConcurrentDictionary<string, HashSet<string>>(StringComparer.OrdinalIgnoreCase);

        public BrokerServer(BrokerConfig config, int port = 0)
        {
            _config = config;
            if (port == 0)
            {
                var probe = new TcpListener(IPAddress.Loopback, 0);
                probe.Start();
                port = ((IPEndPoint)probe.LocalEndpoint).Port;
                probe.Stop();
            }
            BaseUrl = "http://127.0.0.1:" + port;
            _listener.Prefixes.Add(BaseUrl + "/");
            _listener.Start();
            _listener.BeginGetContext(OnRequest, null);
        }

        public string BaseUrl { get; }

        /// <summary>Lines of what was asked, for the console.</summary>
        public event Action<string> Logged;

        private void OnRequest(IAsyncResult ar)
        {
            HttpListenerContext ctx;
            try
            {
                ctx = _listener.EndGetContext(ar);
                _listener.BeginGetContext(OnRequest, null);
            }
            catch (Exception)
            {
                return; // stopped
            }
            try
            {
                Handle(ctx);
            }
            catch (Exception e)
            {
                Answer(ctx, 500, "text/plain", e.Message);
            }
        }

        private void Handle(HttpListenerContext ctx)
        {
            var path = ctx.Request.Url.AbsolutePath;
            var parts = path.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries);
            Logged?.Invoke(ctx.Request.HttpMethod + " " + path);

            if (parts.Length == 2 && parts[0] == "icons")
            {
                var resource = _config.Resources.FirstOrDefault(r => r.Id + ".png" == parts[1]);
                if (resource == null) { Answer(ctx, 404, "text/plain", "no such icon"); return; }
                Answer(ctx, 200, "image/png", Icon(resource));
                return;
            }
            if (parts.Length >= 3 && parts[0].Equals("RDWeb", StringComparison.OrdinalIgnoreCase))
            {
                var user = FromBasic(ctx.Request.Headers["Authorization"]);
                if (user == null)
                {
                    ctx.Response.AddHeader("WWW-Authenticate", "Basic realm=\"RDWeb\"");
                    Answer(ctx, 401, "text/plain", "sign in");
                    return;
                }
                var last = parts[parts.Length - 1];
                if (last.EndsWith(".rdp", StringComparison.OrdinalIgnoreCase))
                {
                    var resource = Visible(user).FirstOrDefault(r => r.Id + ".rdp" == last);
                    if (resource == null) { Answer(ctx, 404, "text/plain", "no such resource"); return; }
                    Session(user, resource);
                    Answer(ctx, 200, "application/x-rdp", Rdp(resource));
                    return;
                }
                Answer(ctx, 200, "application/x-msts-radc+xml", Feed(user, "/" + string.Join("/", parts.Take(parts.Length - 1))));
                return;
            }
            if (parts.Length >= 4 && parts[0] == "Citrix")
            {
                StoreFront(ctx, "/" + parts[0] + "/" + parts[1], string.Join("/", parts.Skip(2)));
                return;
            }
            if (parts.Length == 2 && parts[0] == "broker" && parts[1] == "xml")
            {
                Horizon(ctx);
                return;
            }
            if (parts.Length >= 3 && parts[0] == "api")
            {
                RDmi(ctx, parts);
                return;
            }
            Answer(ctx, 404, "text/plain", "not served here");
        }

        /// <summary>One Horizon XML API request: the first element under broker names the call.</summary>
        private void Horizon(HttpListenerContext ctx)
        {
            string body;
            using (var reader = new StreamReader(ctx.Request.InputStream, Encoding.UTF8))
            {
                body = reader.ReadToEnd();
            }
            var call = XDocument.Parse(body).Root?.Elements().FirstOrDefault();
            var cookie = ctx.Request.Cookies["JSESSIONID"]?.Value;
            BrokerUser signedIn = null;
            if (cookie != null)
            {
                _horizonSessions.TryGetValue(cookie, out signedIn);
            }
            switch (call?.Name.LocalName)
            {
                case "do-submit-authentication":
                    string Param(string name) => call.Descendants("param").FirstOrDefault(p => (string)p.Element("name") == name)?.Descendants("value").FirstOrDefault()?.Value;
                    var user = FindUser(Param("username"), Param("domain"), Param("password"));
                    if (user == null)
                    {
                        HorizonAnswer(ctx, "<submit-authentication><result>partial</result><error-code>AUTHENTICATION_FAILED</error-code>" +
                            "<error-message>Unknown user name or bad password.</error-message></submit-authentication>");
                        return;
                    }
                    var session = Guid.NewGuid().ToString("N");
                    _horizonSessions[session] = user;
                    ctx.Response.AppendCookie(new Cookie("JSESSIONID", session, "/broker"));
                    HorizonAnswer(ctx, "<submit-authentication><result>ok</result></submit-authentication>");
                    return;
                case "get-launch-items":
                    if (signedIn == null)
                    {
                        HorizonAnswer(ctx, "<launch-items><result>error</result><error-code>NOT_AUTHENTICATED</error-code></launch-items>");
                        return;
                    }
                    var sb = new StringBuilder("<launch-items><result>ok</result><desktops>");
                    foreach (var r in Visible(signedIn).Where(r => r.IsDesktop))
                    {
                        sb.Append("<desktop><id>").Append(SecurityElement.Escape(r.Id)).Append("</id><name>").Append(SecurityElement.Escape(r.Title))
                          .Append("</name><state>").Append(MachineState(r) == "On" ? "available" : "unavailable").Append("</state></desktop>");
                    }
                    sb.Append("</desktops><applications>");
                    foreach (var r in Visible(signedIn).Where(r => !r.IsDesktop))
                    {
                        sb.Append("<application><id>").Append(SecurityElement.Escape(r.Id)).Append("</id><name>").Append(SecurityElement.Escape(r.Title))
                          .Append("</name><icons><icon><path>/icons/").Append(r.Id).Append(".png</path><width>48</width><height>48</height></icon></icons></application>");
                    }
                    HorizonAnswer(ctx, sb.Append("</applications></launch-items>").ToString());
                    return;
                case "do-logout":
                    if (cookie != null)
                    {
                        _horizonSessions.TryRemove(cookie, out _);
                    }
                    HorizonAnswer(ctx, "<logout><result>ok</result></logout>");
                    return;
            }
            Answer(ctx, 400, "text/plain", "unknown call");
        }

        private static void HorizonAnswer(HttpListenerContext ctx, string inner) =>
            Answer(ctx, 200, "text/xml", "<?xml version=\"1.0\"?><broker version=\"10.0\">" + inner + "</broker>");

        /// <summary>
        /// RDmi: the discovery lists the workspace of the user's domain; its feed and .rdp files are the RD Web
        /// feed's, the .rdp files naming the workspace. Every request needs a user's access token.
        /// </summary>
        private void RDmi(HttpListenerContext ctx, string[] parts)
        {
            var auth = ctx.Request.Headers["Authorization"];
            var user = auth != null && auth.StartsWith("Bearer ", StringComparison.OrdinalIgnoreCase) ? TokenUser(auth.Substring(7).Trim()) : null;
            if (user == null)
            {
                ctx.Response.AddHeader("WWW-Authenticate", "Bearer");
                Answer(ctx, 401, "text/plain", "no valid token");
                return;
            }
            var tenant = Tenant(user.Domain);
            if (parts[1] == "feeddiscovery")
            {
                Answer(ctx, 200, "application/xml", "<TenantFeedURLs UserIdType='UPN' xmlns='" + TswfDiscovery + "'><TenantFeedURL TenantId='" + tenant +
                    "' TenantDefaultDomain='" + SecurityElement.Escape(user.Domain) + "' TenantDisplayName='" + SecurityElement.Escape(user.Domain) +
                    "' WorkspaceName='" + SecurityElement.Escape(user.Domain) + "' ConsentStatus='Consented' FeedURL='" + BaseUrl + "/api/feeds/" + tenant +
                    "/webfeed.aspx' /></TenantFeedURLs>");
                return;
            }
            if (parts.Length != 4 || parts[1] != "feeds" || parts[2] != tenant)
            {
                Answer(ctx, 404, "text/plain", "no such feed");
                return;
            }
            if (parts[3].EndsWith(".rdp", StringComparison.OrdinalIgnoreCase))
            {
                var resource = Visible(user).FirstOrDefault(r => r.Id + ".rdp" == parts[3]);
                if (resource == null) { Answer(ctx, 404, "text/plain", "no such resource"); return; }
                Session(user, resource);
                Answer(ctx, 200, "application/x-rdp", Rdp(resource) + "workspace id:s:" + tenant + "\r\n");
                return;
            }
            Answer(ctx, 200, "application/x-msts-radc+xml", Feed(user, "/api/feeds/" + tenant));
        }

        /// <summary>
        /// The user of an access token from the web sign-in the workspace trusts (PRILEREX_WVD_SIGNIN_URL, its OpenID
        /// discovery address): signed (RS256) with a key the sign-in publishes (jwks_uri), issued by it, for the WVD
        /// service and not expired, for a user's Upn; else null.
        /// </summary>
        private BrokerUser TokenUser(string token)
        {
            var signIn = Environment.GetEnvironmentVariable("PRILEREX_WVD_SIGNIN_URL");
            var parts = token.Split('.');
            if (string.IsNullOrEmpty(signIn) || parts.Length != 3)
                return null;
            try
            {
                using (var web = new WebClient())
                using (var rsa = new RSACryptoServiceProvider())
                {
                    var discovery = JObject.Parse(web.DownloadString(signIn));
                    var header = JObject.Parse(Encoding.UTF8.GetString(UnBase64Url(parts[0])));
                    var key = JObject.Parse(web.DownloadString((string)discovery["jwks_uri"]))["keys"].FirstOrDefault(k => (string)k["kid"] == (string)header["kid"]);
                    if (key == null || (string)header["alg"] != "RS256")
                        return null;
                    rsa.ImportParameters(new RSAParameters { Modulus = UnBase64Url((string)key["n"]), Exponent = UnBase64Url((string)key["e"]) });
                    var claims = JObject.Parse(Encoding.UTF8.GetString(UnBase64Url(parts[1])));
                    if (!rsa.VerifyData(Encoding.ASCII.GetBytes(parts[0] + "." + parts[1]), "SHA256", UnBase64Url(parts[2])) || (string)claims["iss"] != (string)discovery["issuer"] ||
                        (string)claims["aud"] != WvdResource || (long)claims["exp"] < DateTimeOffset.UtcNow.ToUnixTimeSeconds())
                        return null;
                    return _config.Users.FirstOrDefault(u => u.Upn != null && string.Equals(u.Upn, (string)claims["upn"], StringComparison.OrdinalIgnoreCase));
                }
            }
            catch (Exception)
            {
                return null; // the sign-in can't be reached, or the token or its key is malformed
            }
        }

        private static byte[] UnBase64Url(string text)
        {
            text = text.Replace('-', '+').Replace('_', '/');
            return Convert.FromBase64String(text.PadRight(text.Length + (4 - text.Length % 4) % 4, '='));
        }

        /// <summary>A domain's workspace id: the same Guid for the same domain.</summary>
        private static string Tenant(string domain)
        {
            using (var md5 = System.Security.Cryptography.MD5.Create())
            {
                return new Guid(md5.ComputeHash(Encoding.UTF8.GetBytes((domain ?? "").ToUpperInvariant()))).ToString();
            }
        }

        private void StoreFront(HttpListenerContext ctx, string store, string action)
        {
            var auth = ctx.Request.Headers["Authorization"];
            if (action == "auth/v1/token")
            {
                var user = FromBasic(auth);
                if (user == null) { Answer(ctx, 401, "text/plain", "bad credentials"); return; }
                var token = Guid.NewGuid().ToString("N");
                _tokens[token] = user;
                var days = user.PasswordExpiresInDays.HasValue ? "<password-expiry-days>" + user.PasswordExpiresInDays + "</password-expiry-days>" : "";
                Answer(ctx, 200, "application/xml", "<requesttokenresponse xmlns='http://citrix.com/delivery-services/1-0/auth/requesttokenresponse'><for-service>" +
                    SecurityElement.Escape(BaseUrl + store) + "</for-service><issued>" + DateTime.UtcNow.ToString("s") + "Z</issued><expiry>" +
                    DateTime.UtcNow.AddHours(8).ToString("s") + "Z</expiry><lifetime>0.08:00:00</lifetime><token>" + token + "</token>" + days + "</requesttokenresponse>");
                return;
            }
            BrokerUser signedIn = null;
            if (auth == null || !auth.StartsWith("CitrixAuth ") || !_tokens.TryGetValue(auth.Substring(11), out signedIn))
            {
                Answer(ctx, 401, "text/plain", "no token");
                return;
            }
            if (action == "resources/v2")
            {
                var sb = new StringBuilder("<resources xmlns='http://citrix.com/delivery-services/2-0/resources'>");
                foreach (var r in Visible(signedIn))
                {
                    sb.Append("<resource><id>").Append(SecurityElement.Escape(r.Id)).Append("</id><title>").Append(SecurityElement.Escape(r.Title))
                      .Append("</title><resourcetype>").Append(r.IsDesktop ? "Citrix.MPS.Desktop" : "Citrix.MPS.Application")
                      .Append("</resourcetype><icon><url>").Append(BaseUrl).Append("/icons/").Append(r.Id).Append(".png</url></icon>")
                      .Append("<launchica><url>launch/").Append(r.Id).Append(".ica</url></launchica>");
                    if (r.IsDesktop)
                    {
                        sb.Append("<machinepoweroff><url>poweroff/").Append(r.Id).Append("</url></machinepoweroff>");
                    }
                    sb.Append("</resource>");
                }
                Answer(ctx, 200, "application/xml", sb.Append("</resources>").ToString());
                return;
            }
            if (action == "sessions/v1/available")
            {
                var sb = new StringBuilder("<sessionState xmlns='http://citrix.com/delivery-services/1-0/sessionstate'><sessions>");
                foreach (var id in SessionsOf(signedIn))
                {
                    sb.Append("<session id='").Append(SecurityElement.Escape(signedIn.Name + "-" + id)).Append("'><initialappresourceid>")
                      .Append(SecurityElement.Escape(id)).Append("</initialappresourceid></session>");
                }
                Answer(ctx, 200, "application/xml", sb.Append("</sessions></sessionState>").ToString());
                return;
            }
            var target = action.Split('/');
            var resource = target.Length == 2 ? Visible(signedIn).FirstOrDefault(r => r.Id == target[1] || r.Id + ".ica" == target[1]) : null;
            if (resource == null) { Answer(ctx, 404, "text/plain", "no such resource"); return; }
            if (target[0] == "launch")
            {
                string result;
                if (MachineState(resource) == "Off")
                {
                    _machineState[resource.Machine] = "Starting";
                    result = "<result type='retry'><retry><after>1</after><reason>starting</reason></retry></result>";
                }
                else
                {
                    _machineState[resource.Machine] = "On";
                    Session(signedIn, resource);
                    result = "<result type='ok'><ica>" + SecurityElement.Escape(Ica(resource)) + "</ica></result>";
                }
                Answer(ctx, 200, "application/xml", "<launch xmlns='http://citrix.com/delivery-services/1-0/launch' status='success'>" + result + "</launch>");
                return;
            }
            if (target[0] == "poweroff" && resource.IsDesktop)
            {
                _machineState[resource.Machine] = "Off";
                foreach (var sessions in _sessions.Values)
                {
                    lock (sessions)
                    {
                        sessions.RemoveWhere(id => _config.Resources.Any(r => r.Id == id && r.Machine == resource.Machine));
                    }
                }
                Logged?.Invoke("  " + resource.Machine + " powered off");
                Answer(ctx, 200, "application/xml", "<machinepoweroff xmlns='http://citrix.com/delivery-services/1-0/machinepoweroff' status='success'/>");
                return;
            }
            Answer(ctx, 404, "text/plain", "not served here");
        }

        /// <summary>"Off", "Starting" or "On" (a machine starts on).</summary>
        public string MachineState(BrokerResource resource) => _machineState.TryGetValue(resource.Machine, out var state) ? state : "On";

        private IEnumerable<BrokerResource> Visible(BrokerUser user) =>
            _config.Resources.Where(r => r.Users.Any(u => string.Equals(u, user.Name, StringComparison.OrdinalIgnoreCase)));

        private void Session(BrokerUser user, BrokerResource resource)
        {
            var sessions = _sessions.GetOrAdd(user.Name, n => new HashSet<string>());
            lock (sessions)
            {
                sessions.Add(resource.Id);
            }
        }

        private List<string> SessionsOf(BrokerUser user)
        {
            if (!_sessions.TryGetValue(user.Name, out var sessions))
            {
                return new List<string>();
            }
            lock (sessions)
            {
                return sessions.ToList();
            }
        }

        /// <summary>The configured user a Basic header names (user, DOMAIN\user or user@domain) with the right password.</summary>
        private BrokerUser FromBasic(string header)
        {
            if (header == null || !header.StartsWith("Basic ", StringComparison.OrdinalIgnoreCase))
            {
                return null;
            }
            var pair = Encoding.UTF8.GetString(Convert.FromBase64String(header.Substring(6).Trim()));
            var colon = pair.IndexOf(':');
            if (colon < 0)
            {
                return null;
            }
            return FindUser(pair.Substring(0, colon), null, pair.Substring(colon + 1));
        }

        /// <summary>The configured user a name (user, DOMAIN\user or user@domain) and domain name, with the right password.</summary>
        private BrokerUser FindUser(string name, string domain, string password)
        {
            name = name ?? "";
            if (name.Contains("\\"))
            {
                domain = name.Substring(0, name.IndexOf('\\'));
                name = name.Substring(name.IndexOf('\\') + 1);
            }
            else if (name.Contains("@"))
            {
                domain = name.Substring(name.IndexOf('@') + 1).Split('.')[0];
                name = name.Substring(0, name.IndexOf('@'));
            }
            return _config.Users.FirstOrDefault(u => string.Equals(u.Name, name, StringComparison.OrdinalIgnoreCase) && u.Password == password &&
                (string.IsNullOrEmpty(domain) || string.Equals(u.Domain, domain, StringComparison.OrdinalIgnoreCase)));
        }

        private string Feed(BrokerUser user, string feedPath)
        {
            var sb = new StringBuilder("<ResourceCollection PubDate='" + DateTime.UtcNow.ToString("s") + "Z' SchemaVersion='2.1' xmlns='" + Tswf + "'>");
            sb.Append("<Publisher LastUpdated='").Append(DateTime.UtcNow.ToString("s")).Append("Z' Name='Broker' ID='broker' Description=''><Resources>");
            foreach (var r in Visible(user))
            {
                sb.Append("<Resource ID='").Append(SecurityElement.Escape(r.Id)).Append("' Alias='").Append(SecurityElement.Escape(r.Id))
                  .Append("' Title='").Append(SecurityElement.Escape(r.Title)).Append("' LastUpdated='").Append(DateTime.UtcNow.ToString("s"))
                  .Append("Z' Type='").Append(r.IsDesktop ? "Desktop" : "RemoteApp").Append("' ShowByDefault='True'>")
                  .Append("<Icons><Icon32 Dimensions='48x48' FileType='Png' FileURL='/icons/").Append(r.Id).Append(".png' /></Icons>")
                  .Append("<HostingTerminalServers><HostingTerminalServer><ResourceFile FileExtension='.rdp' URL='").Append(feedPath).Append("/")
                  .Append(r.Id).Append(".rdp' /><TerminalServerRef Ref='").Append(SecurityElement.Escape(r.Machine))
                  .Append("' /></HostingTerminalServer></HostingTerminalServers></Resource>");
            }
            sb.Append("</Resources><TerminalServers>");
            foreach (var machine in Visible(user).Select(r => r.Machine).Distinct())
            {
                sb.Append("<TerminalServer ID='").Append(SecurityElement.Escape(machine)).Append("' Name='").Append(SecurityElement.Escape(machine))
                  .Append("' LastUpdated='").Append(DateTime.UtcNow.ToString("s")).Append("Z' />");
            }
            return sb.Append("</TerminalServers></Publisher></ResourceCollection>").ToString();
        }

        private static string Rdp(BrokerResource r)
        {
            var lines = new List<string> { "full address:s:" + r.Machine, "prompt for credentials:i:0" };
            if (r.IsDesktop)
            {
                lines.Add("screen mode id:i:2");
            }
            else
            {
                lines.Add("remoteapplicationmode:i:1");
                lines.Add("remoteapplicationname:s:" + r.Title);
                lines.Add("remoteapplicationprogram:s:||" + r.Id);
            }
            return string.Join("\r\n", lines) + "\r\n";
        }

        private static string Ica(BrokerResource r) =>
            "[Encoding]\nInputEncoding=UTF8\n[WFClient]\nVersion=2\n[ApplicationServers]\n" + r.Title + "=\n[" + r.Title + "]\nAddress=" + r.Machine +
            "\nInitialProgram=#" + r.Title + "\nTransportDriver=TCP/IP\nDesktopViewer-ForceFullScreenStartup=" + (r.IsDesktop ? "On" : "Off") + "\n";

        /// <summary>A 48-pixel square in a colour of the resource's id, with its title's first letter.</summary>
        private static byte[] Icon(BrokerResource r)
        {
            lock (IconLock)
            using (var bitmap = new Bitmap(48, 48))
            using (var g = Graphics.FromImage(bitmap))
            using (var ms = new MemoryStream())
            {
                var hue = r.Id.Aggregate(7, (h, c) => h * 31 + c) & 0xFFFFFF;
                g.Clear(Color.FromArgb(255, 64 + (hue & 0x7F), 64 + ((hue >> 8) & 0x7F), 64 + ((hue >> 16) & 0x7F)));
                using (var font = new Font(FontFamily.GenericSansSerif, 22, FontStyle.Bold, GraphicsUnit.Pixel))
                {
                    g.DrawString(r.Title.Substring(0, 1).ToUpperInvariant(), font, Brushes.White, 12, 10);
                }
                bitmap.Save(ms, ImageFormat.Png);
                return ms.ToArray();
            }
        }

        private static void Answer(HttpListenerContext ctx, int status, string contentType, string body) => Answer(ctx, status, contentType, Encoding.UTF8.GetBytes(body));

        private static void Answer(HttpListenerContext ctx, int status, string contentType, byte[] body)
        {
            ctx.Response.StatusCode = status;
            ctx.Response.ContentType = contentType;
            ctx.Response.ContentLength64 = body.Length;
            ctx.Response.OutputStream.Write(body, 0, body.Length);
            ctx.Response.Close();
        }

        public void Dispose()
        {
            _listener.Close();
        }
    }
}
