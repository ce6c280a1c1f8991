// Stand-in for the page loading of the kiosk's secure-browser library (ThinKiosk.Web), which is not in
// the tree: the browser control requests the page it is sent to, keeping the cookies (the web session)
// for all its pages, follows redirects and submits a form that submits itself when loaded (an identity
// provider's form_post answer), as a browser engine would, and takes a page's window.open for a window
// the page opens. Each redirect and form post goes through the library's filter and download check
// first; then it raises BeforeRequest with the URL and the posted fields, and the handler may cancel it.
// Pages are not rendered and their other scripts do not run.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading.Tasks;

namespace ThinKiosk.Web.Controls
{
    /// <summary>A request the browser is about to make; Cancel stops it and the navigation.</summary>
    public class BrowserRequestEventArgs : CancelEventArgs
    {
        public string Url { get; set; }

        /// <summary>The posted form fields as "name=value", URL-encoded as posted; empty for a GET.</summary>
        public List<string> PostData { get; set; } = new List<string>();
    }

    public partial class WebLayoutPage
    {
        const int MaxRequests = 20;

        /// <summary>The browser's cookies, which all its pages share.</summary>
        static CookieContainer Session = new CookieContainer();

        public event EventHandler<BrowserRequestEventArgs> BeforeRequest;

        /// <summary>
        /// Requests the page (a POST of the fields when postData is given) on a worker thread, then
        /// each redirect and each form that the page submits itself. A page that drops all the cookies
        /// its site had set is a logoff. The events come on the control's thread once it has a window.
        /// </summary>
        public void Request(string url, IEnumerable<string> postData = null)
        {
            if (Uri.TryCreate(url, UriKind.Absolute, out var uri) && (uri.Scheme == Uri.UriSchemeHttp || uri.Scheme == Uri.UriSchemeHttps))
                Task.Run(() => Fetch(url, postData?.ToList()));
        }

        void Fetch(string url, List<string> postData)
        {
            try
            {
                var session = Session;
                using (var http = new HttpClient(new HttpClientHandler { AllowAutoRedirect = false, CookieContainer = session }))
                {
                    for (int i = 0; i < MaxRequests && url != null; i++)
                    {
                        var request = new BrowserRequestEventArgs { Url = url, PostData = postData ?? new List<string>() };
                        var redirected = i > 0;
                        var filtered = false;
                        OnControlThread(() =>
                        {
                            // Navigate checked and showed the first address.
                            if (redirected && (filtered = Filtered(request.Url))) return;
                            if (redirected) _address.Text = request.Url;
                            BeforeRequest?.Invoke(this, request);
                        });
                        if (filtered || request.Cancel || IsDisposed)
                            return;

                        var hadSession = session.GetCookies(new Uri(url)).Count > 0;
                        var response = postData == null
                            ? http.GetAsync(url).Result
                            : http.PostAsync(url, new StringContent(string.Join("&", postData), Encoding.UTF8, "application/x-www-form-urlencoded")).Result;
                        if (hadSession && session.GetCookies(new Uri(url)).Count == 0)
                        {
                            OnControlThread(() => AfterLogoff(Configuration.ManualLogoffRedirect));
                            if (Configuration.ManualLogoffRedirect)
                                return;
                        }
                        var location = response.Headers.Location;
                        if ((int)response.StatusCode >= 300 && (int)response.StatusCode < 400 && location != null)
                        {
                            url = location.IsAbsoluteUri ? location.OriginalString : new Uri(new Uri(url), location).ToString();
                            postData = null;
                        }
                        else
                        {
                            var html = response.Content.ReadAsStringAsync().Result;
                            var window = Regex.Match(html, @"window\.open\(\s*[""']([^""']+)[""']");
                            if (window.Success)
                                OnControlThread(() => PageOpensWindow(new Uri(new Uri(url), window.Groups[1].Value).ToString()));
                            url = SelfSubmittingForm(html, url, out postData);
                        }
                    }
                }
            }
            catch (Exception)
            {
                // The page could not be loaded, or the control is gone: the navigation ends.
            }
        }

        /// <summary>The address a page's self-submitting form posts to, and its fields; null when there is none.</summary>
        static string SelfSubmittingForm(string html, string pageUrl, out List<string> fields)
        {
            fields = null;
            var form = Regex.Match(html ?? "", @"<form\b([^>]*)>(.*?)</form>", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            if (!form.Success || html.IndexOf(".submit()", StringComparison.OrdinalIgnoreCase) < 0)
                return null;

            var action = Attribute(form.Groups[1].Value, "action");
            // Resolved against the page: under Mono a root-relative action ("/x") also parses as an absolute file URI.
            var target = string.IsNullOrEmpty(action) ? pageUrl : new Uri(new Uri(pageUrl), action).ToString();
            var values = Regex.Matches(form.Groups[2].Value, @"<input\b([^>]*)>", RegexOptions.IgnoreCase).Cast<Match>()
                              .Where(m => Attribute(m.Groups[1].Value, "name") != null)
                              .Select(m => Attribute(m.Groups[1].Value, "name") + "=" + Uri.EscapeDataString(Attribute(m.Groups[1].Value, "value") ?? "")).ToList();
            if (string.Equals(Attribute(form.Groups[1].Value, "method"), "post", StringComparison.OrdinalIgnoreCase))
            {
                fields = values;
                return target;
            }
            return target.Split('?')[0] + "?" + string.Join("&", values);
        }

        static string Attribute(string tag, string name)
        {
            var m = Regex.Match(tag, @"\b" + name + @"\s*=\s*(?:""([^""]*)""|'([^']*)')", RegexOptions.IgnoreCase);
            return m.Success ? WebUtility.HtmlDecode(m.Groups[1].Success ? m.Groups[1].Value : m.Groups[2].Value) : null;
        }

        void OnControlThread(Action action)
        {
            if (InvokeRequired)
                Invoke(action);
            else
                action();
        }
    }
}
