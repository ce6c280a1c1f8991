/*
 * Copies a native notify-icon data record, in either of two layouts, into a read-only event
 * payload. Raw flag and state integers are cast to the NotifyIcon enums and the callback message
 * to int, so handlers never touch the native structs.
 */
using System;

namespace ThinKiosk.KioskBar.Core.Shell.SystemTray
{
    internal sealed class NotificationsMonitorEventArgs : EventArgs
    {
        /// <summary>
        /// The V3 layout has no balloon icon field, so BalloonIcon is always IntPtr.Zero for
        /// records built here.
        /// </summary>
        internal NotificationsMonitorEventArgs(Internal.NativeMethods.NOTIFYICONDATA_V3 notifyIiconData)
        {
            Handle = notifyIiconData.hWnd;
            Id = notifyIiconData.uID;
            Flags = (NotifyIconFlags) notifyIiconData.uFlags;
            CallbackMessage = (int) notifyIiconData.uCallbackMessage;
            Icon = notifyIiconData.hIcon;
            ToolTip = notifyIiconData.szTip;
            // State holds only the bits that StateMask marks as meaningful. Both are copied
            // unchanged so handlers can apply the mask themselves.
            State = (NotifyIconStateFlags) notifyIiconData.dwState;
            StateMask = (NotifyIconStateFlags) notifyIiconData.dwStateMask;
            Info = notifyIiconData.szInfo;
            // The native field is a union, so this is either a balloon timeout or an interface
            // version, depending on the message that carried the record.
            TimeoutOrVersion = notifyIiconData.uTimeoutOrVersion;
            InfoTitle = notifyIiconData.szInfoTitle;
            InfoFlags = (NotifyIconInfoTipFlags) notifyIiconData.dwInfoFlags;
            GuidItem = notifyIiconData.guidItem;
            BalloonIcon = IntPtr.Zero;
        }

        internal NotificationsMonitorEventArgs(Internal.NativeMethods.NOTIFYICONDATA notifyIiconData)
        {
            Handle = notifyIiconData.hWnd;
            Id = notifyIiconData.uID;
            Flags = (NotifyIconFlags) notifyIiconData.uFlags;
            CallbackMessage = (int) notifyIiconData.uCallbackMessage;
            Icon = notifyIiconData.hIcon;
            ToolTip = notifyIiconData.szTip;
            State = (NotifyIconStateFlags) notifyIiconData.dwState;
            StateMask = (NotifyIconStateFlags) notifyIiconData.dwStateMask;
            Info = notifyIiconData.szInfo;
            TimeoutOrVersion = notifyIiconData.uTimeoutOrVersion;
            InfoTitle = notifyIiconData.szInfoTitle;
            InfoFlags = (NotifyIconInfoTipFlags) notifyIiconData.dwInfoFlags;
            GuidItem = notifyIiconData.guidItem;
            // Only the full layout supplies a balloon icon handle. It is copied as a raw handle,
            // so this payload does not own it.
            BalloonIcon = notifyIiconData.hBalloonIcon;
        }

        public IntPtr Handle { get; }
        public int Id { get; }
        public NotifyIconFlags Flags { get; }
        public int CallbackMessage { get; }
        public IntPtr Icon { get; }
        public string ToolTip { get; }
        public NotifyIconStateFlags State { get; }
        public NotifyIconStateFlags StateMask { get; }
        public string Info { get; }
        public int TimeoutOrVersion { get; }
        public string InfoTitle { get; }
        public NotifyIconInfoTipFlags InfoFlags { get; }
        public Guid GuidItem { get; }
        public IntPtr BalloonIcon { get; }
    }
}
