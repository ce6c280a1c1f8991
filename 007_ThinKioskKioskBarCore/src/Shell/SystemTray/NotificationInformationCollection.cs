/*
 * Observable list of NotificationInformation used by NotificationsManager; Add, Remove and Clear
 * forward to the ObservableList base.
 */
using System;
using PrileRex.Core.Collections;
using PrileRex.Core.DataModel;

namespace ThinKiosk.KioskBar.Core.Shell.SystemTray
{
  internal sealed class NotificationInformationCollection : ObservableList<NotificationInformation>
  {
    public NotificationInformationCollection() : base()
    {

    }

    /// <summary>
    /// Matches through NotificationInformation.Equals, so a different instance with the same key is
    /// found.
    /// </summary>
    public int IndexOf(NotificationInformation item)
    {
      return this.FindIndex(notification => notification.Equals(item));
    }

    public void Add(NotificationInformation item)
    {
      this.AddItem(item);
    }

    public void Remove(NotificationInformation item)
    {
      this.RemoveItem(item);
    }

    public void Clear()
    {
      this.RemoveAll();
    }
  }
}
