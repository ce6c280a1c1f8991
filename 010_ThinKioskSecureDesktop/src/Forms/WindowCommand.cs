namespace ThinKiosk.SecureDesktop.Forms;

/// <summary>What a desktop window asks of the program.</summary>
internal enum WindowCommand
{
    Authenticate,
    PowerAction,
    Close
}
