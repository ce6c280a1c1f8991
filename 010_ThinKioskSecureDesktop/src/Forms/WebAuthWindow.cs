using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

using DevExpress.XtraEditors;

using PrileRex.Authentication;
using PrileRex.Authentication.Interfaces;

using ThinKiosk.Web;
using ThinKiosk.Web.Controls;

namespace ThinKiosk.SecureDesktop.Forms;

/// <summary>
/// The web sign-in over the lock screen: the browser control on the light web panel, and Cancel.
/// As the authenticator's browser window it opens the sign-in address and hands each request the
/// browser makes to the authenticator's callback, until the callback ends the sign-in.
/// </summary>
internal sealed class WebAuthWindow : XtraForm, IAuthUIProvider, IAuthUIProcess
{
    private readonly IWin32Window owner;
    private readonly WebLayoutPage browser = new WebLayoutPage(new BrowserConfiguration { ReadOnlyAddressBar = true });
    private string startUrl;
    private Action<WebAuthCallbackArgs> callback;
    private string[] valueNames = new string[0];
    private readonly Dictionary<string, string> values = new Dictionary<string, string>();

    public WebAuthWindow(IWin32Window owner)
    {
        this.owner = owner;
        FormBorderStyle = FormBorderStyle.None;
        StartPosition = FormStartPosition.CenterScreen;
        ShowInTaskbar = false;
        TopMost = true;
        Size = DefaultStyleRenderer.PanelSize;
        BackColor = DefaultStyleRenderer.GetBackgroundColorForTheme(DefaultStyleRenderer.StyleColor.Light);
        BackgroundImage = DefaultStyleRenderer.WebPanelBackground;

        var border = DefaultStyleRenderer.PanelRoundingSize + DefaultStyleRenderer.WebAuthBorderSize;
        browser.Bounds = new Rectangle(border, border, Width - 2 * border, Height - 3 * border - 30);
        var sbCancel = new SimpleButton { Text = "Cancel", Size = new Size(100, 30), Location = new Point(Width - border - 100, Height - border - 30) };
        sbCancel.Click += (s, e) => DialogResult = DialogResult.Cancel;
        CancelButton = sbCancel;
        Controls.AddRange(new Control[] { browser, sbCancel });

        browser.BeforeRequest += OnBrowserRequest;
        Shown += (s, e) => browser.Navigate(startUrl);
    }

    public IAuthUIProcess BeginAuth(string url, string title, Action<WebAuthCallbackArgs> callback, params string[] valueNames)
    {
        startUrl = url;
        Text = title;
        this.callback = callback;
        this.valueNames = valueNames ?? new string[0];
        return this;
    }

    /// <summary>Shows the sign-in until the authenticator ends it or the user cancels.</summary>
    public void EndAuth(Action<bool, Dictionary<string, string>> completion)
    {
        var result = ShowDialog(owner) == DialogResult.OK;
        completion(result, values);
    }

    private void OnBrowserRequest(object sender, BrowserRequestEventArgs e)
    {
        var args = new WebAuthCallbackArgs(e.Url, e.PostData);
        callback?.Invoke(args);
        if (args.Result == WebAuthResult.Close || args.Result == WebAuthResult.Cancel)
        {
            e.Cancel = true;
            foreach (var name in valueNames)
            {
                if (args.NamedValues.TryGetValue(name, out var value))
                {
                    values[name] = value;
                }
            }
            DialogResult = args.Result == WebAuthResult.Close ? DialogResult.OK : DialogResult.Cancel;
        }
    }
}
