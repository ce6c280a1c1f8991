using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Http;
using System.Text;
using System.Threading.Tasks;
using System.Xml.Serialization;

namespace PrileRex.Connector2
{
    /// <summary>
    /// What the broker connectors share: name, host callback, sign-in through the callback, one HTTP client
    /// and the XML (de)serialising of the broker models.
    /// </summary>
    public abstract class ConnectorBase : IConnector
    {
        protected readonly ConnectorCallback Callback;
        protected readonly string BaseUrl;
        protected readonly string TempPath;
        protected readonly bool Logging;
        private readonly bool _ignoreSSLErrors;
        protected HttpClient Http;
        protected CallbackLoginResponse Credentials;

        protected ConnectorBase(string name, ConnectorCallback callback, string baseUrl, string tempPath, bool logging, bool ignoreSSLErrors, object userData)
        {
            ConnectorName = name;
            Callback = callback;
            BaseUrl = baseUrl?.TrimEnd('/');
            TempPath = tempPath;
            Logging = logging;
            _ignoreSSLErrors = ignoreSSLErrors;
            UserData = userData;
            Http = NewClient(null);
        }

        public string ConnectorName { get; }

        public object UserData { get; set; }

        /// <summary>A new client; credentials go to the server's Negotiate/NTLM/Basic challenge.</summary>
        protected HttpClient NewClient(ICredentials credentials)
        {
            var handler = new HttpClientHandler { CookieContainer = new CookieContainer(), Credentials = credentials };
            if (_ignoreSSLErrors)
            {
                handler.ServerCertificateCustomValidationCallback = (m, c, ch, e) => true;
            }
            return new HttpClient(handler) { Timeout = TimeSpan.FromSeconds(60) };
        }

        /// <summary>Asks the host for credentials of one of the offered types.</summary>
        protected CallbackLoginResponse RequestLogin(CallbackDataLoginTypes available)
        {
            var data = new CallbackData { RequestType = CallbackRequestType.LoginRequest, LoginRequest = new CallbackLoginRequest { AvailableLoginTypes = available } };
            Callback?.Invoke(this, data);
            if (data.LoginResponse == null)
            {
                throw new AuthenticationException(AuthFailedReason.NotAuthorised, "No credentials given");
            }
            return data.LoginResponse;
        }

        /// <summary>The host's credentials as a network credential (domain\user or UPN).</summary>
        protected ICredentials NetworkCredentials(CallbackLoginResponse login)
        {
            if (login.SelectedLoginType == CallbackDataLoginTypes.CITRIX_SSO || string.IsNullOrEmpty(login.Username))
            {
                return CredentialCache.DefaultCredentials;
            }
            return new NetworkCredential(login.Username, login.Password, login.Domain);
        }

        protected void Notify(CallbackRequestType type, RDmiPublisher publisher)
        {
            Callback?.Invoke(this, new CallbackData { RequestType = type, RDmiPublisher = publisher });
        }

        protected static T FromXml<T>(string xml)
        {
            using (var reader = new StringReader(xml))
            {
                return (T)new XmlSerializer(typeof(T)).Deserialize(reader);
            }
        }

        protected static string ToXml<T>(T value)
        {
            using (var writer = new StringWriter())
            {
                new XmlSerializer(typeof(T)).Serialize(writer, value);
                return writer.ToString();
            }
        }

        /// <summary>Sends a request; 401/403 is a failed sign-in, any other failure status throws.</summary>
        protected async Task<string> SendAsync(HttpMethod method, string url, string body = null, string contentType = "application/xml")
        {
            var request = new HttpRequestMessage(method, url);
            if (body != null)
            {
                request.Content = new StringContent(body, Encoding.UTF8, contentType);
            }
            using (var response = await Http.SendAsync(request).ConfigureAwait(false))
            {
                if (response.StatusCode == HttpStatusCode.Unauthorized || response.StatusCode == HttpStatusCode.Forbidden)
                {
                    throw new AuthenticationException(response.StatusCode == HttpStatusCode.Forbidden ? AuthFailedReason.NotAuthorised : AuthFailedReason.BadCredentials,
                        (int)response.StatusCode + " " + response.ReasonPhrase);
                }
                response.EnsureSuccessStatusCode();
                return await response.Content.ReadAsStringAsync().ConfigureAwait(false);
            }
        }

        /// <summary>Fetches an icon; a failure gives no icon.</summary>
        protected async Task AddIconAsync(BrokerResource resource, string url, int size)
        {
            if (string.IsNullOrEmpty(url))
            {
                return;
            }
            try
            {
                var data = await Http.GetByteArrayAsync(new Uri(new Uri(BaseUrl + "/"), url)).ConfigureAwait(false);
                resource.Icons.Add(new ResourceIcon(resource.ResourceType == ResourceType.Desktop ? ResourceIconType.Desktop : ResourceIconType.Application, data, size, size));
            }
            catch (Exception)
            {
            }
        }

        public Task<List<IResource>> GetResourcesAsync() => GetResourcesAsync(true);

        public abstract Task<List<IResource>> GetResourcesAsync(bool includeActiveSessions);

        public abstract Task<LaunchData> LaunchResourceAsync(IResource resource);

        public virtual Task<LaunchData> ReconnectResourceAsync(IResource resource) => LaunchResourceAsync(resource);

        public virtual Task<ResourceRebootResult> PowerOffResourceAsync(IResource resource) => Task.FromResult(new ResourceRebootResult { ResultReason = "Power off is not supported" });

        public virtual bool PasswordExpiring(ref int days) => false;

        public virtual Task LogoutAsync()
        {
            Credentials = null;
            Http = NewClient(null);
            return Task.FromResult(0);
        }
    }

    /// <summary>A resource as a connector lists it; LaunchUrl and PowerOffUrl are the broker's links.</summary>
    public class BrokerResource : IResource
    {
        public BrokerResource(IConnector connector, string id, string name, ResourceType type)
        {
            Connector = connector;
            ResourceId = id;
            Name = name;
            ResourceType = type;
        }

        public IConnector Connector { get; }
        public string ResourceId { get; }
        public string Name { get; }
        public ResourceType ResourceType { get; }
        public ResourceIconCollection Icons { get; } = new ResourceIconCollection();
        public bool PowerOffAvailable => !string.IsNullOrEmpty(PowerOffUrl);
        public PowerControlStates PowerControlStates { get; set; } = PowerControlStates.Unknown;
        public bool ReconnectAvailable { get; set; }
        public string LaunchUrl { get; set; }
        public string PowerOffUrl { get; set; }
    }
}
