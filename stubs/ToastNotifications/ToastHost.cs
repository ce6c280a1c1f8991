// Stand-in for the Windows toast host: WinRT's Windows.UI.Notifications.ToastNotification and the
// toolkit's desktop ToastContentBuilder.Show. This host has no Windows notification platform, so
// Show reports that instead of showing the toast.
using System;
using Microsoft.Toolkit.Uwp.Notifications;

namespace Windows.UI.Notifications
{
    public class ToastNotification
    {
        public DateTimeOffset? ExpirationTime { get; set; }
        public string Tag { get; set; }
    }
}

namespace Microsoft.Toolkit.Uwp.Notifications
{
    public static class ToastContentBuilderDesktop
    {
        public static void Show(this ToastContentBuilder builder, Action<Windows.UI.Notifications.ToastNotification> customize)
        {
            var toast = new Windows.UI.Notifications.ToastNotification();
            customize?.Invoke(toast);
            throw new PlatformNotSupportedException("Toast notifications need the Windows notification platform.");
        }
    }
}
