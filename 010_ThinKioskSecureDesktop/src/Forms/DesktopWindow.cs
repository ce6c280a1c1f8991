using System;
using System.Drawing;
using System.Windows.Forms;

using DevExpress.XtraEditors;

using ThinKiosk.SecureDesktop.AppFrame;

namespace ThinKiosk.SecureDesktop.Forms;

/// <summary>
/// The lock screen over the primary display: the profile wallpaper, and on the panel the user's
/// name, a password box and Sign in. Each request of the user is raised as a Command.
/// </summary>
internal sealed class DesktopWindow : XtraForm
{
    private readonly TextEdit tePassword = new TextEdit { Width = 300 };
    private readonly LabelControl lblMessage = new LabelControl { AutoSizeMode = LabelAutoSizeMode.None, Width = 300, Height = 40 };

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
        var lblUser = new LabelControl { Text = ProfileHelper.DisplayUserName, Location = new Point(85, 240) };
        tePassword.Location = new Point(85, 280);
        tePassword.Properties.PasswordChar = '●';
        var sbSignIn = new SimpleButton { Text = "Sign in", Location = new Point(85, 320), Width = 300 };
        lblMessage.Location = new Point(85, 360);
        sbSignIn.Click += (s, e) => RaiseCommand(WindowCommand.Authenticate, tePassword.Text);
        AcceptButton = sbSignIn;
        panel.Controls.AddRange(new Control[] { lblUser, tePassword, sbSignIn, lblMessage });
        Controls.Add(panel);
    }

    public event EventHandler<WindowCommandEventArgs> Command;

    /// <summary>Shows why the last request failed and clears the password.</summary>
    public void ShowMessage(string message)
    {
        lblMessage.Text = message;
        tePassword.Text = string.Empty;
    }

    private void RaiseCommand(WindowCommand command, object parameter) => Command?.Invoke(this, new WindowCommandEventArgs(this, command, parameter));
}
