using System.Collections.Generic;

namespace PrileRex.Authentication
{
    /// <summary>
    /// Handed by the browser window (IAuthUIProvider) to the authenticator for each request it makes:
    /// the URL, the form fields posted to it as "name=value", and the named values the authenticator
    /// picks out. The authenticator sets Result to end the sign-in (Close/Succeeded) or to fail it (Cancel/Failed).
    /// </summary>
    public class WebAuthCallbackArgs
    {
        public WebAuthCallbackArgs(string url, IEnumerable<string> postData)
        {
            Url = url;
            PostData = new List<string>(postData ?? new string[0]);
        }

        public string Url { get; }

        public List<string> PostData { get; }

        public Dictionary<string, string> NamedValues { get; } = new Dictionary<string, string>();

        public WebAuthResult Result { get; set; } = WebAuthResult.Navigate;
    }
}
