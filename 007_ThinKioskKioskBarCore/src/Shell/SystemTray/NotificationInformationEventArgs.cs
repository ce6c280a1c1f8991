/*
 * Carries the notification whose event is being raised.
 */
using System;

namespace ThinKiosk.KioskBar.Core.Shell.SystemTray
{
  internal class NotificationInformationEventArgs : EventArgs
  {
    public NotificationInformationEventArgs(NotificationInformation notification)
    {
      this.Notification = notification;
    }

    public NotificationInformation Notification { get; }
  }
}
