using System;

namespace ThinKiosk.KioskBar.Core.Shell.SystemTray
{
    /// <summary>NIF_*: which fields of a notification icon record are valid.</summary>
    [Flags]
    public enum NotifyIconFlags
    {
        Message = 0x01,
        Icon = 0x02,
        Tip = 0x04,
        State = 0x08,
        Info = 0x10,
        Guid = 0x20,
        Realtime = 0x40,
        ShowTip = 0x80,
    }

    /// <summary>NIS_*: the state of a notification icon.</summary>
    [Flags]
    public enum NotifyIconStateFlags
    {
        None = 0x00,
        Hidden = 0x01,
        SharedIcon = 0x02,
    }

    /// <summary>NIIF_*: the icon and options of a balloon tip.</summary>
    [Flags]
    public enum NotifyIconInfoTipFlags
    {
        None = 0x00,
        Info = 0x01,
        Warning = 0x02,
        Error = 0x03,
        User = 0x04,
        NoSound = 0x10,
        LargeIcon = 0x20,
    }
}
