using System;
using System.Windows.Forms;

using PrileRex.Authentication.Factories;

using Shared.Comms;

using ThinKiosk.Configuration.Profile;
using ThinKiosk.SecureDesktop.AppFrame;
using ThinKiosk.SecureDesktop.Forms;
using ThinKiosk.SecureDesktop.Internal;

using static ThinKiosk.SecureDesktop.AppFrame.AuthenticationHelper;

namespace ThinKiosk.SecureDesktop;

/// <summary>
/// The re-authentication program: started with CacheSize=&lt;id&gt;, it takes the profile and the
/// sign-in provider from its host over that pipe, themes itself and keeps the screen locked until
/// the user's password or web sign-in is accepted (exit code 0) or the host closes it (exit code 3).
/// </summary>
internal static class Program
{
    [STAThread]
    private static int Main() => CommandLineHelper.Validate() ? Run() : 1;

    /// <summary>The program once CommandLineHelper holds the pipe id.</summary>
    internal static int Run()
    {
        if (!CommsHelper.Initialise(out var data, out var product))
        {
            return 1;
        }
        if (!ProfileHelper.LoadProfile(data[0]))
        {
            CommsHelper.Dispose();
            return 2;
        }
        ProfileHelper.LoadProvider(new[] { data[1], null, data[2], data[3] });
        ProfileHelper.AuthProviderId = ProfileHelper.Provider?.AuthProviderId ?? string.Empty;
        ConfigurationHelper.LoadConfiguration(ProfileHelper.Profile, product);
        ThemeHelper.SetTheme();
        DefaultStyleRenderer.UpdatePanelImages();

        Application.EnableVisualStyles();
        var unlocked = false;
        using (var window = new DesktopWindow())
        {
            // The host may end the lock screen without a sign-in.
            CommsHelper.MessageCallback = (command, response) =>
            {
                if (command.Command != IPCCommand.Close)
                {
                    return false;
                }
                window.BeginInvoke(new Action(window.Close));
                return true;
            };
            window.Command += (sender, e) =>
            {
                if (e.Command == WindowCommand.PowerAction)
                {
                    var request = new IPCData { Command = IPCCommand.DOPOWERACTION, i1 = (int)(PowerAction)e.Parameter };
                    if (!CommsHelper.SendCommandWithResult(ref request))
                    {
                        e.Source.ShowMessage("The power option could not be carried out.");
                    }
                    return;
                }
                if (e.Command != WindowCommand.Authenticate)
                {
                    return;
                }
                var result = e.Parameter is string password
                    ? CompleteLdapAuthentication(CommsHelper.Comms, password)
                    : SignInOnTheWeb(e.Source);
                if (result == AuthenticationResult.Success)
                {
                    unlocked = true;
                    e.Source.Close();
                }
                else
                {
                    e.Source.ShowMessage(result.ToString());
                }
            };
            Application.Run(window);
            CommsHelper.MessageCallback = null;
        }
        CommsHelper.Dispose();
        return unlocked ? 0 : 3;
    }

    /// <summary>Azure or Okta: the provider's sign-in page in the web sign-in window, then the token checked.</summary>
    private static AuthenticationResult SignInOnTheWeb(DesktopWindow window)
    {
        var result = AuthenticationResult.Failed;
        try
        {
            AuthenticatorProvider.GetProvider(ProfileHelper.Provider).Authenticate("Sign in", new WebAuthWindow(window),
                (ok, info) => result = CompleteOAuthProcess(CommsHelper.Comms, ok, info));
        }
        catch (Exception ex)
        {
            LogHelper.Write("Web sign-in failed: " + ex.Message, "SignInOnTheWeb");
        }
        return result;
    }
}
