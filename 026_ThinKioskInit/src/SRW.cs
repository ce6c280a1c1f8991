/*
 * Asks the user to confirm logging out before launch and returns false only when the user answers
 * No. The caption and message come from the loaded profile.
 */
namespace ThinKiosk.Init
{
    using System.Windows.Forms;
    using DevExpress.XtraEditors;
    using ThinKiosk.Common;
    using ThinKiosk.Configuration;
    using ThinKiosk.Init.UI.Dialogs;

    internal class SRW
    {
        /// <summary>
        /// Caption precedence, from lowest to highest, is: the expanded product-name macro, then
        /// the custom title (only if it is enabled, non-empty and Enterprise Plus licensed), then a
        /// non-empty LaunchTitle, which wins over both.
        /// </summary>
        public static bool ShowStartupMessage()
        {
            string caption = Macros.ExpandMacros("%PRODUCT_NAME%");
            if (Globals.TKProfile.Appearance.CustomTitle.Enabled && (Globals.TKProfile.Appearance.CustomTitle.Data.Length > 0) && Globals.IsEnterprisePlusLicensed)
            {
                caption = Utils.ExpandVariables(Globals.TKProfile.Appearance.CustomTitle.Data);
            }
            if (!string.IsNullOrEmpty(Globals.TKProfile.ThinKiosk.SecureRemoteWorker.LaunchTitle))
            {
                caption = Globals.TKProfile.ThinKiosk.SecureRemoteWorker.LaunchTitle;
            }
            string msg = caption + " needs to log you out before it can continue. Please ensure you have saved all your work before continuing.\n\nAre you sure you want to logout and launch " + caption + " ?";
            // Any configured LaunchMessage lines replace the default text entirely. They are
            // joined with newlines and get no trailing newline, so ["A", "B"] gives "A\nB".
            if (Globals.TKProfile.ThinKiosk.SecureRemoteWorker.LaunchMessage.Count > 0)
            {
                msg = "";
                foreach (string message in Globals.TKProfile.ThinKiosk.SecureRemoteWorker.LaunchMessage)
                {
                    if (msg.Length > 0)
                    {
                        msg += "\n";
                    }
                    msg += message;
                }
            }
            // With an active splash screen the box is owned by it. Either way, any answer other
            // than No returns true.
            if (UI.Dialogs.frmSplashScreen.ActiveSplashScreen != null)
            {
                if (XtraMessageBox.Show(UI.Dialogs.frmSplashScreen.ActiveSplashScreen, msg ?? "", caption ?? "", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) == DialogResult.No)
                {
                    return false;
                }
            }
            else if (XtraMessageBox.Show(msg ?? "", caption ?? "", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) == DialogResult.No)
            {
                return false;
            }
            return true;
        }
    }
}
