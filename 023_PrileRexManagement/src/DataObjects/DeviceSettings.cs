namespace PrileRex.Management.DataObjects
{
    /// <summary>Settings the management server keeps for a device.</summary>
    public class DeviceSettings
    {
        public ThinKioskDeviceSettings ThinKiosk { get; set; } = new ThinKioskDeviceSettings();
        public bool RefreshProfileOnUIEnd { get; set; }
    }

    public class ThinKioskDeviceSettings
    {
        public bool DontRequireRemoteControlPermission { get; set; }
        public bool PerformClientCommandsSilently { get; set; }
        public bool RemoteControlWithoutPermissionOnTimeout { get; set; }
    }
}
