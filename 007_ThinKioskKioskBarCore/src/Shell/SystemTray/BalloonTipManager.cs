/*
 * Queues balloon-tip notifications and shows them one at a time. Add and Remove edit a list of
 * pending notifications. ProcessNextNotificationInQueue takes the head of the list, removes it and
 * opens a BalloonTipWindow for it on the desktop dispatcher. While a balloon is up it is held in
 * activeNotification and activeBalloonTip and is no longer in the list. Its Hide, TimeOut and
 * UserClick events report back to the notification's owner and end in OnBalloonTipWindowClosed,
 * which unsubscribes, clears the active pair and starts the next queued notification
 * asynchronously.
 */
namespace ThinKiosk.KioskBar.Core.Shell.SystemTray
{
    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using System.IO;
    using PrileRex.Core;
    using PrileRex.Core.ComponentModel;
    using ThinKiosk.KioskBar.Core.Controls;
    using ThinKiosk.KioskBar.Core.Internal;
    using static ThinKiosk.KioskBar.Core.Shell.SystemTray.NotificationInformation;

    internal static class BalloonTipManager
    {
        /// <summary>
        /// Dispose is handed to a StaticDestructor when the type is initialised; it only clears the
        /// pending list and leaves any balloon that is showing untouched.
        /// </summary>
        private static readonly StaticDestructor staticDestructor = new StaticDestructor(Dispose);

        /// <summary>
        /// Pending notifications in show order, where index 0 is shown next. Add matches entries
        /// with Equals, so an update can find an entry that is a different instance.
        /// </summary>
        private static List<NotificationInformation> notificationsList = new List<NotificationInformation>();

        /// <summary>
        /// Set while a balloon is being shown; ProcessNextNotificationInQueue starts nothing while
        /// it is set, which keeps at most one balloon open.
        /// </summary>
        private static NotificationInformation activeNotification = null;

        private static NotificationBalloonTip activeBalloonTip = null;

        private static void Dispose()
        {
            notificationsList.Clear();
        }

        /// <summary>
        /// Example: the pending list is [R1, R2], both realtime. An update equal to R2 is found at
        /// position 1, so R2 is removed and false is returned. An update equal to R1 is at position
        /// 0, so it returns true and the list is left as it is.
        /// </summary>
        public static bool Add(NotificationInformation notification)
        {
            // position is the index of an equal pending entry, or -1 when there is none.
            var position = notificationsList.FindIndex(item => (item.Equals(notification)) );
            bool handled = false;

            if (ConfigurationHelper.BlockBalloonTips)
            {
                // All balloon tips are blocked, send a timeout to the owner
                notification.SendBalloonTipActivityMessage(BalloonTipActivityMessage.TimeOut, Point.Empty);
                handled = true;
            }
            else if (position >= 0)
            {
                if (notification.BalloonTip.IsRealtime)
                {
                    // Realtime updates of the first queued balloon get ignored, other queued realtime balloons get removed (really fast updates
                    // could cause multiple invocations of the balloon tip in the window).
                    handled = (position == 0);
                    if (!handled)
                    {
                        notificationsList.RemoveAt(position);
                    }
                }
                else 
                {
                    // An update of the active notification moves it to the end of the list
                    if (notification == activeNotification)
                    {
                        // The notification is appended again and the open balloon is signalled and
                        // torn down, so the close path goes on to the next pending entry and this
                        // update shows after anything already queued.
                        notificationsList.Add(notification);
                        activeBalloonTip?.SignalRemoved();
                        OnBalloonTipWindowClosed();
                    }
                    else
                    {
                        // Repeats of notifications that are not active are dropped
                        handled = true;
                    }
                }
            }
            else if (notification.BalloonTip.IsRealtime)
            {
                // New realtime notifications are processed immediately if there are no other balloon tips queued, otherwise they are
                // dropped (really fast updates could cause multiple invocations of the balloon tip in the window)
                if (notificationsList.Count == 0)
                {
                    // The count covers pending entries only; if a balloon is already showing, this
                    // one waits in the list and ProcessNextNotificationInQueue returns without
                    // starting it.
                    notificationsList.Add(notification);
                    ProcessNextNotificationInQueue();
                    handled = true;
                }
            }
            else
            {
                notificationsList.Add(notification);
                ProcessNextNotificationInQueue();
                handled = true;
            }
            return handled;
        }

        public static void Remove(NotificationInformation notification)
        {
            // The active notification is no longer in the list, so it is ended through the same
            // close path the balloon's own events use.
            if (notification == activeNotification)
            {
                // Simulate a closed event on this balloon
                activeBalloonTip?.SignalRemoved();
                OnBalloonTipWindowClosed();
            }
            else if (notificationsList.Contains(notification))
            {
                notificationsList.Remove(notification);
            }
        }

        private static void ProcessNextNotificationInQueue()
        {
            // Nothing starts while a balloon is active; the loop discards head entries whose
            // BalloonTip is null until one can be shown or the list is empty.
            if ((activeNotification == null) && (notificationsList.Count > 0))
            {
                bool repeat = false;
                do
                {
                    repeat = false;
                    if (notificationsList.Count > 0)
                    {
                        if (notificationsList[0].BalloonTip != null)
                        { 
                            activeNotification = notificationsList[0];
                            activeBalloonTip = activeNotification.BalloonTip;
                            // Only the file-name part of the path WindowHelper returns for the
                            // owner's handle is passed to the window.
                            string filename = Path.GetFileName(WindowHelper.GetFilename(activeNotification.Handle));

                            // Invoke waits until the handlers are attached and the window is shown
                            // on the dispatcher's thread; only after that is the head entry taken
                            // out of the list.
                            DesktopManager.Dispatcher.Invoke(
                                new Action(() => {
                                    activeBalloonTip.Show += OnBalloonTipShow;
                                    activeBalloonTip.Hide += OnBalloonTipHide;
                                    activeBalloonTip.TimeOut += OnBalloonTipTimeOut;
                                    activeBalloonTip.UserClick += OnBalloonTipUserClick;

                                    BalloonTipWindow balloonTipWindow = new BalloonTipWindow(activeNotification.BalloonTip, filename);
                                    balloonTipWindow.ShowBalloonTip();
                                })
                            );
                        }
                        else
                        {
                            repeat = true;
                        }
                        // Runs in both branches, so a shown entry leaves the list and an entry
                        // with a null tip is discarded.
                        notificationsList.RemoveAt(0);
                    }
                }
                while (repeat);
            }
        }

        private static void OnBalloonTipWindowClosed()
        {
            // Handlers are detached from the balloon being closed so that a later event from it
            // cannot close whatever balloon is shown next.
            if (activeBalloonTip != null)
            {
                activeBalloonTip.Show -= OnBalloonTipShow;
                activeBalloonTip.Hide -= OnBalloonTipHide;
                activeBalloonTip.TimeOut -= OnBalloonTipTimeOut;
                activeBalloonTip.UserClick -= OnBalloonTipUserClick;
            }
            activeBalloonTip = null;
            activeNotification = null;

            Action postProcessAction = new Action(() => {
                ProcessNextNotificationInQueue();
            });
            // BeginInvoke runs the next step on a thread-pool thread, so the next balloon is
            // started outside the event handler that closed this one.
            postProcessAction.BeginInvoke(null, null);
        }

        private static void OnBalloonTipShow(object sender, EventArgs e)
        {
            // Show only informs the owner; the balloon stays active.
            if (activeNotification != null)
            {
                activeNotification.SendBalloonTipActivityMessage(BalloonTipActivityMessage.Show, Point.Empty);
            }
        }

        private static void OnBalloonTipHide(object sender, EventArgs e)
        {
            // Hide, TimeOut and UserClick each report to the owner first and then end the active
            // balloon.
            if (activeNotification != null)
            {
                activeNotification.SendBalloonTipActivityMessage(BalloonTipActivityMessage.Hide, Point.Empty);
            }
            OnBalloonTipWindowClosed();
        }

        private static void OnBalloonTipTimeOut(object sender, EventArgs e)
        {
            if (activeNotification != null)
            {
                activeNotification.SendBalloonTipActivityMessage(BalloonTipActivityMessage.TimeOut, Point.Empty);
            }
            OnBalloonTipWindowClosed();
        }

        private static void OnBalloonTipUserClick(object sender, EventArgs e)
        {
            if (activeNotification != null)
            {
                activeNotification.SendBalloonTipActivityMessage(BalloonTipActivityMessage.UserClick, Point.Empty);
            }
            OnBalloonTipWindowClosed();
        }
    }
}
