/*
 * Keeps the process-wide list of notification icons registered with the monitor window, in step
 * with the monitor's events. The static constructor creates the collection and the
 * NotificationsMonitor and subscribes to its events. StartMonitor and StopMonitor empty the list
 * and start or stop the monitor. Add and Modify share one handler, which updates an entry found by
 * FindNotification or creates a new one; SetVersion, SetFocus and Delete act only on entries
 * already listed. When the monitor thread is running, a TaskbarCreated broadcast tells running
 * applications to register their icons again.
 */
using System;
using System.Collections.Generic;
using ThinKiosk.KioskBar.Core.Internal;
using PrileRex.Core.Collections;
using PrileRex.Core.ComponentModel;
using PrileRex.Core.DataModel;
using PrileRex.Core.Threading;
using static ThinKiosk.KioskBar.Core.Internal.NativeMethods;

namespace ThinKiosk.KioskBar.Core.Shell.SystemTray
{
  internal static class NotificationsManager
  {
    /// <summary>
    /// Dispose is handed to StaticDestructor here; nothing else in this class calls it.
    /// </summary>
    private static readonly StaticDestructor staticDestructor = new StaticDestructor(NotificationsManager.Dispose);
    private static NotificationsMonitor notificationsMonitor = null;
    private static int registeredShellMessage = 0;

    static NotificationsManager()
    {
      NotificationsManager.Notifications = new NotificationInformationCollection();

      // RegisterWindowMessage returns the same ID in every process for the same string, so other
      // applications recognise the broadcast sent in OnNotificationsMonitorThreadRunning.
      NotificationsManager.registeredShellMessage = NativeMethods.RegisterWindowMessage("TaskbarCreated");

      NotificationsManager.notificationsMonitor = new NotificationsMonitor();
      // Add and Modify go to one handler, so a modify for an unknown icon creates it and an add
      // for a known icon updates it.
      NotificationsManager.notificationsMonitor.Add += OnNotificationsMonitorAddOrModify;
      NotificationsManager.notificationsMonitor.Modify += OnNotificationsMonitorAddOrModify;
      NotificationsManager.notificationsMonitor.SetVersion += OnNotificationsMonitorSetVersion;
      NotificationsManager.notificationsMonitor.SetFocus += OnNotificationsMonitorSetFocus;
      NotificationsManager.notificationsMonitor.Delete += OnNotificationsMonitorDelete;
      NotificationsManager.notificationsMonitor.ThreadRunning += OnNotificationsMonitorThreadRunning;
    }

    private static void OnNotificationsMonitorThreadRunning(object sender, ObservableThreadEventArgs e)
    {
      NativeMethods.PostMessage(HWND_BROADCAST, (uint)NotificationsManager.registeredShellMessage, IntPtr.Zero, IntPtr.Zero);
    }

    /// <summary>
    /// The monitor is stopped before its handlers are detached. Nulling the field afterwards makes
    /// MonitorHandle return IntPtr.Zero and turns StartMonitor and StopMonitor into no-ops.
    /// </summary>
    private static void Dispose()
    {
      if (NotificationsManager.notificationsMonitor != null)
      {
        NotificationsManager.StopMonitor();
        NotificationsManager.notificationsMonitor.Add -= OnNotificationsMonitorAddOrModify;
        NotificationsManager.notificationsMonitor.Modify -= OnNotificationsMonitorAddOrModify;
        NotificationsManager.notificationsMonitor.SetVersion -= OnNotificationsMonitorSetVersion;
        NotificationsManager.notificationsMonitor.SetFocus -= OnNotificationsMonitorSetFocus;
        NotificationsManager.notificationsMonitor.Delete -= OnNotificationsMonitorDelete;
        NotificationsManager.notificationsMonitor.ThreadRunning -= OnNotificationsMonitorThreadRunning;
        NotificationsManager.notificationsMonitor.Dispose();
        NotificationsManager.notificationsMonitor = null;
      }
    }

    public static NotificationInformationCollection Notifications { get; } = null;

    public static IntPtr MonitorHandle => NotificationsManager.notificationsMonitor?.MonitorHandle ?? IntPtr.Zero;

    public static void StartMonitor()
    {
      // Nothing happens if the monitor is already running; otherwise the list is emptied so it
      // holds only icons reported to the new window.
      if (NotificationsManager.notificationsMonitor != null && !NotificationsManager.notificationsMonitor.IsRuning)
      {
        NotificationsManager.Notifications.Clear();
        NotificationsManager.notificationsMonitor.Start();
      }
    }

    public static void StopMonitor()
    {
      if (NotificationsManager.notificationsMonitor != null && NotificationsManager.notificationsMonitor.IsRuning)
      {
        // Exceptions from clearing or stopping are swallowed, so Dispose still goes on to detach
        // the handlers.
        try
        {
          NotificationsManager.Notifications.Clear();
          NotificationsManager.notificationsMonitor.Stop(true);
        }
        catch { }
      }
    }

    /// <summary>
    /// Callers treat a negative index as not found. A GUID-flagged request matches only GUID-keyed
    /// entries, and any other request needs a handle-keyed entry with the same Handle and Id.
    /// </summary>
    private static int FindNotification(NotificationsMonitorEventArgs eventArgs)
    {
      if (eventArgs.Flags.HasFlag(NotifyIconFlags.Guid))
      {
        return NotificationsManager.Notifications.FindIndex(item => item.UseGuid && item.Guid == eventArgs.GuidItem);
      }

      return NotificationsManager.Notifications.FindIndex(item => !item.UseGuid && item.Handle == eventArgs.Handle && item.Id == eventArgs.Id);
    }

    private static void AddNotification(NotificationsMonitorEventArgs eventArgs)
    {
      NotificationInformation notification = null;
      // Requests with a zero Handle never create an entry.
      if (eventArgs.Handle != IntPtr.Zero)
      {
        // A window that already owns a handle-keyed icon cannot add a GUID-keyed one, and the
        // reverse, so all icons of one window use the same kind of key.
        if (eventArgs.Flags.HasFlag(NotifyIconFlags.Guid))
        {
          if (NotificationsManager.Notifications.FindIndex(item => !item.UseGuid && item.Handle == eventArgs.Handle) < 0)
          {
            notification = new NotificationInformation(eventArgs.Handle, eventArgs.GuidItem);
          }
        }
        else
        {
          if (NotificationsManager.Notifications.FindIndex(item => item.UseGuid && item.Handle == eventArgs.Handle) < 0)
          {
            notification = new NotificationInformation(eventArgs.Handle, eventArgs.Id);
          }
        }
      }

      if (notification != null)
      {
        // Properties are copied before NotifyAdd starts change tracking, so these first values
        // never appear as updates. The entry joins the list only after that.
        UpdateNotificationProperties(notification, eventArgs);
        notification.NotifyAdd();
        NotificationsManager.Notifications.Add(notification);
      }
    }

    /// <summary>
    /// Only fields whose NotifyIconFlags bit is set are copied, so a request that leaves out a flag
    /// leaves that property unchanged.
    /// </summary>
    private static void UpdateNotificationProperties(NotificationInformation notification, NotificationsMonitorEventArgs eventArgs)
    {
      if (eventArgs.Flags.HasFlag(NotifyIconFlags.Message))
      {
        notification.CallbackMessage = eventArgs.CallbackMessage;
      }

      if (eventArgs.Flags.HasFlag(NotifyIconFlags.Icon))
      {
        // A zero icon handle is ignored, and the previous icon stays.
        if (eventArgs.Icon != IntPtr.Zero)
        {
          notification.IconHandle = eventArgs.Icon;
        }
      }

      if (eventArgs.Flags.HasFlag(NotifyIconFlags.ShowTip))
      {
        // ShowTip can only turn UseStandardToolTip on; no request turns it off again.
        notification.UseStandardToolTip = true;
      }

      if (eventArgs.Flags.HasFlag(NotifyIconFlags.Tip))
      {
        notification.ToolTip = eventArgs.ToolTip;
      }

      if (eventArgs.Flags.HasFlag(NotifyIconFlags.State))
      {
        // Only the Hidden bit is honoured: StateMask keeps just that bit, and State keeps only
        // bits inside the new mask, so StateMask must be set first. A mask containing Hidden with
        // State Hidden gives Hidden for both; a mask without Hidden gives None for both.
        notification.StateMask = eventArgs.StateMask & NotifyIconStateFlags.Hidden;
        notification.State = eventArgs.State & notification.StateMask;
      }

      if (eventArgs.Flags.HasFlag(NotifyIconFlags.Info))
      {
        // Blank or whitespace text clears the balloon, and NotifyModify then removes it from
        // BalloonTipManager.
        if (string.IsNullOrWhiteSpace(eventArgs.Info))
        {
          notification.BalloonTip = null;
        }
        else
        {
          System.Drawing.Icon icon = null;
          // A custom balloon icon is used only when the User info flag is set and a nonzero handle
          // was sent; otherwise Icon stays null.
          if (eventArgs.InfoFlags.HasFlag(NotifyIconInfoTipFlags.User) && eventArgs.BalloonIcon != IntPtr.Zero)
          {
            icon = System.Drawing.Icon.FromHandle(eventArgs.BalloonIcon);
          }

          notification.BalloonTip = new NotificationBalloonTip()
          {
            IsRealtime = eventArgs.Flags.HasFlag(NotifyIconFlags.Realtime),
            Flags = eventArgs.InfoFlags,
            Icon = icon,
            InfoTip = eventArgs.Info,
            InfoTipTitle = eventArgs.InfoTitle,
          };
        }
      }

    }

    private static void OnNotificationsMonitorAddOrModify(object sender, NotificationsMonitorEventArgs e)
    {
      // Entries found by FindNotification are updated in place and announced through NotifyModify;
      // unknown ones go to AddNotification, which may still decline them.
      var index = NotificationsManager.FindNotification(e);
      if (index >= 0)
      {
        var notification = NotificationsManager.Notifications[index];

        UpdateNotificationProperties(notification, e);
        notification.NotifyModify();
      }
      else
      {
        NotificationsManager.AddNotification(e);
      }

    }
    private static void OnNotificationsMonitorSetVersion(object sender, NotificationsMonitorEventArgs e)
    {
      var index = NotificationsManager.FindNotification(e);
      if (index >= 0)
      {
        // Once the stored version is 4 or more, PostMessageToWindow uses its packed parameter
        // layout for this icon.
        NotificationsManager.Notifications[index].Version = e.TimeoutOrVersion;
      }
    }

    private static void OnNotificationsMonitorSetFocus(object sender, NotificationsMonitorEventArgs e)
    {
      var index = NotificationsManager.FindNotification(e);
      if (index >= 0)
      {
        // Requests for icons not in the list are ignored here and in the other event handlers.
        NotificationsManager.Notifications[index].NotifySetFocus();
      }
    }

    private static void OnNotificationsMonitorDelete(object sender, NotificationsMonitorEventArgs e)
    {
      var index = NotificationsManager.FindNotification(e);
      if (index >= 0)
      {
        var notification = NotificationsManager.Notifications[index];
        // NotifyDelete runs before removal, so Delete handlers still find the entry in
        // Notifications.
        notification.NotifyDelete();
        NotificationsManager.Notifications.Remove(notification);
      }
    }
  }
}
