using System;
using System.Drawing;
using System.Windows.Forms;

using DevExpress.XtraEditors;

using ThinKiosk.Configuration.Profile;
using ThinKiosk.SecureDesktop.AppFrame;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace ThinKiosk.SecureDesktop.Forms;

/// <summary>
/// The lock screen over the primary display: the profile wallpaper, and on the panel the user's
/// picture and name, a password box (LDAP) and Sign in; the power button opens the power options
/// the profile allows on the lock screen. Each request of the user is raised as a Command.
/// </summary>
internal sealed class DesktopWindow : XtraForm
{
    private readonly TextEdit tePassword = new TextEdit { Name = "tePassword", Width = 300 };
    private readonly LabelControl lblMessage = new LabelControl { Name = "lblMessage", AutoSizeMode = LabelAutoSizeMode.None, Width = 300, Height = 40 };
    private readonly Panel powerMenu = new Panel { BackColor = Color.Transparent, Visible = false };
    private readonly ButtonFocusHandler focusHandler;

    public DesktopWindow()
    {
        FormBorderStyle = FormBorderStyle.None;
        StartPosition = FormStartPosition.Manual;
        Bounds = Screen.PrimaryScreen.Bounds;
        TopMost = true;
        ShowInTaskbar = false;
        BackColor = ConfigurationHelper.SolidColour;
        BackgroundImage = ConfigurationHelper.WallPaperImage;
        BackgroundImageLayout = ImageLayout.Stretch;

        var panel = new Panel { Size = DefaultStyleRenderer.PanelSize, BackColor = Color.Transparent, BackgroundImage = DefaultStyleRenderer.DefaultPanelBackground };
        panel.Location = new Point((Width - panel.Width) / 2, (Height - panel.Height) / 2);
        var pbProfile = new PictureBox { Size = DefaultStyleRenderer.ProfileImageSize, BackColor = Color.Transparent, Image = DefaultStyleRenderer.ProfileImageBackground };
        pbProfile.Location = new Point((panel.Width - pbProfile.Width) / 2, 20);
        var lblUser = new LabelControl { Name = "lblUser", Text = ProfileHelper.DisplayUserName, Location = new Point(85, 240), ForeColor = DefaultStyleRenderer.GetFrameColorForTheme(DefaultStyleRenderer.Theme) };
        lblMessage.ForeColor = lblUser.ForeColor;
        tePassword.Location = new Point(85, 280);
        tePassword.Properties.PasswordChar = '●';
        tePassword.BackColor = Color.White;
        // Azure and Okta sign in on their web page; LDAP takes the password here.
        var isWebSignIn = ProfileHelper.Provider?.Type == AuthProviderType.Azure || ProfileHelper.Provider?.Type == AuthProviderType.Okta;
        tePassword.Visible = !isWebSignIn;
        var sbSignIn = CreateButton("Sign in", new Rectangle(85, 320, 300, 30));
        lblMessage.Location = new Point(85, 360);
        sbSignIn.Click += (s, e) => RaiseCommand(WindowCommand.Authenticate, isWebSignIn ? null : tePassword.Text);
        AcceptButton = sbSignIn;
        panel.Controls.AddRange(new Control[] { pbProfile, lblUser, tePassword, sbSignIn, lblMessage });
        Controls.Add(panel);
        new TextEditHint(tePassword, "Password");

        // The power button in the bottom right corner; its options open above it.
        var powerImage = DefaultStyleRenderer.ButtonsPanelBackground;
        var powerSize = powerImage?.Size ?? new Size(80, 80);
        var margin = DefaultStyleRenderer.PowerButtonPadding;
        var sbPower = CreateButton(string.Empty, new Rectangle(new Point(Width - powerSize.Width - margin, Height - powerSize.Height - margin), powerSize));
        sbPower.Name = "sbPower";
        sbPower.BackgroundImage = powerImage;
        sbPower.Image = DefaultStyleRenderer.Theme == DefaultStyleRenderer.StyleColor.Dark ? Properties.Resources.power_off_48x48_light : Properties.Resources.power_off_48x48_dark;
        sbPower.Visible = ConfigurationHelper.ShowPowerButton;
        sbPower.Click += (s, e) => powerMenu.Visible = !powerMenu.Visible;
        var options = new[]
        {
            (ConfigurationHelper.ShowLockedSignOut, "Sign out", PowerAction.Logoff),
            (ConfigurationHelper.ShowLockedRestart, "Restart", PowerAction.Restart),
            (ConfigurationHelper.ShowLockedShutdown, "Shut down", PowerAction.Shutdown),
        };
        var top = 0;
        foreach (var (allowed, text, action) in options)
        {
            if (allowed)
            {
                var button = CreateButton(text, new Rectangle(0, top, 160, 30));
                button.Click += (s, e) =>
                {
                    powerMenu.Visible = false;
                    RaiseCommand(WindowCommand.PowerAction, action);
                };
                powerMenu.Controls.Add(button);
                top += 34;
            }
        }
        powerMenu.Size = new Size(160, Math.Max(top - 4, 0));
        powerMenu.Location = new Point(sbPower.Right - powerMenu.Width, sbPower.Top - DefaultStyleRenderer.PowerMenuDistance - powerMenu.Height);
        Controls.AddRange(new Control[] { sbPower, powerMenu });

        var buttons = new Button[powerMenu.Controls.Count + 1];
        buttons[0] = sbPower;
        powerMenu.Controls.CopyTo(buttons, 1);
        focusHandler = new ButtonFocusHandler(OnButtonFocus, sbSignIn, buttons);
        Disposed += (s, e) => focusHandler.Dispose();
    }

    public event EventHandler<WindowCommandEventArgs> Command;

    /// <summary>Shows why the last request failed and clears the password.</summary>
    public void ShowMessage(string message)
    {
        lblMessage.Text = message;
        tePassword.Text = string.Empty;
    }

    private void RaiseCommand(WindowCommand command, object parameter) => Command?.Invoke(this, new WindowCommandEventArgs(this, command, parameter));

    private static Button CreateButton(string text, Rectangle bounds)
    {
        var button = new Button
        {
            Text = text,
            Bounds = bounds,
            FlatStyle = FlatStyle.Flat,
            BackColor = DefaultStyleRenderer.GetBackgroundColorForTheme(DefaultStyleRenderer.Theme),
            ForeColor = DefaultStyleRenderer.GetFrameColorForTheme(DefaultStyleRenderer.Theme),
            BackgroundImageLayout = ImageLayout.Stretch,
        };
        button.FlatAppearance.BorderColor = button.BackColor;
        return button;
    }

    /// <summary>A button under the mouse or with the focus is framed in the theme's frame colour.</summary>
    private static void OnButtonFocus(Button button, bool entered, bool isMouse)
    {
        button.FlatAppearance.BorderColor = entered
            ? DefaultStyleRenderer.GetFrameColorForTheme(DefaultStyleRenderer.Theme)
            : DefaultStyleRenderer.GetBackgroundColorForTheme(DefaultStyleRenderer.Theme);
    }
}
