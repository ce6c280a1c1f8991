/*
 * Shows a long-duration Windows toast built from the given strings, and logs any failure as a
 * warning instead of throwing.
 */
using Microsoft.Toolkit.Uwp.Notifications;
using System;
using System.Windows.Forms;

namespace ThinKiosk.Common.UI
{
    public class UserMessages
    {
        public static void ShowToast(string s1, string s2, string s3, string s4, string s5, string s6)
        {
            try
            {
                var toastContent = new ToastContentBuilder();
                // s1 becomes the header title; the same header id keeps these toasts grouped under
                // one header.
                toastContent.AddHeader("tksrwdasnotify", s1, "ok");

                // Null or empty lines are skipped, so only the supplied texts appear.
                if (!string.IsNullOrEmpty(s2)) toastContent.AddText(s2, hintMaxLines: 2);
                if (!string.IsNullOrEmpty(s3)) toastContent.AddText(s3, hintMaxLines: 2);
                if (!string.IsNullOrEmpty(s4)) toastContent.AddAttributionText(s4);
                toastContent.SetToastDuration(ToastDuration.Long);

                toastContent.Show(toast =>
                {
                    // The toast expires two minutes after it is shown.
                    toast.ExpirationTime = DateTime.Now.AddMinutes(2);
                    toast.Tag = "tksrwdasnotify";
                });
            }
            catch (Exception e1)
            {
                // Failures are logged as warnings and swallowed, so the caller never sees an
                // exception.
                PrileRex.Core.Logging.Logger.CLogger.LogException(e1, PrileRex.Core.Logging.LoggingSeverity.TSWarn, "ShowToast");
            }
        }
    }
}
