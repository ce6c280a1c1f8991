using System;
using System.Windows.Forms;

using ThinKiosk.SecureDesktop.AppFrame;
using ThinKiosk.SecureDesktop.Forms;

namespace ThinKiosk.SecureDesktop;

/// <summary>
/// The re-authentication program: started with CacheSize=&lt;id&gt;, it takes the profile and the
/// sign-in provider from its host over that pipe, themes itself and keeps the screen locked until
/// the user's password is accepted (exit code 0).
/// </summary>
internal static class Program
{
    [STAThread]
    private static int Main()
    {
        if (!CommandLineHelper.Validate() || !CommsHelper.Initialise(out var data, out var product))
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
            window.Command += (sender, e) =>
            {
                if (e.Command != WindowCommand.Authenticate)
                {
                    return;
                }
                var result = AuthenticationHelper.CompleteLdapAuthentication(CommsHelper.Comms, (string)e.Parameter);
                if (result == AuthenticationHelper.AuthenticationResult.Success)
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
        }
        CommsHelper.Dispose();
        return unlocked ? 0 : 3;
    }
}
