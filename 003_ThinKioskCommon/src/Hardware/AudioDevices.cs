using System;
using System.Collections.Generic;

namespace ThinKiosk.Common.Hardware
{
    public enum AudioDeviceType { Out, In }

    [Flags]
    public enum AudioDeviceRole { None = 0, Console = 1, Multimedia = 2, Communications = 4, Both = Console | Multimedia | Communications }

    /// <summary>The endpoint the operating system reports.</summary>
    public class AudioEndpoint
    {
        public AudioDeviceRole Role { get; set; }
        public string Description { get; set; }
        public AudioDeviceType Type { get; set; }
    }

    public class AudioDevice
    {
        int _volume;
        bool _muted;

        public string DeviceId { get; set; }
        public string Name { get; set; }
        public AudioDeviceType Type { get; set; }
        public AudioEndpoint Device { get; } = new AudioEndpoint();

        /// <summary>Volume in percent.</summary>
        public int Volume
        {
            get => _volume;
            set { _volume = Math.Max(0, Math.Min(100, value)); AudioDevices.RaiseVolumeChanged(false); }
        }

        public bool IsMuted
        {
            get => _muted;
            set { _muted = value; AudioDevices.RaiseVolumeChanged(false); }
        }

        public void SetRole(AudioDeviceRole role) => Device.Role = role;

        public void Select() => AudioDevices.Select(this);

        public override string ToString() => Name;
    }

    /// <summary>
    /// The audio endpoints of this machine. Listing them needs the Windows Core Audio API, which this
    /// host lacks: the list stays empty and no device is selected.
    /// </summary>
    public static class AudioDevices
    {
        public static List<AudioDevice> Devices { get; } = new List<AudioDevice>();
        public static AudioDevice SelectedDevice { get; private set; }

        public static event Action SelectedDeviceChanged;
        public static event Action<bool> VolumeChanged;
        public static event Action<AudioDevice> DeviceAdded;
        public static event Action<AudioDevice> DeviceChanged;
        public static event Action<AudioDevice> DeviceRemoved;
        public static event Action<string, string> DeviceError;

        /// <summary>Selects the default output: the first output listed.</summary>
        public static void SelectDefaultDevice()
        {
            var device = Devices.Find(d => d.Type == AudioDeviceType.Out);
            if (device != null) Select(device);
        }

        internal static void Select(AudioDevice device)
        {
            SelectedDevice = device;
            SelectedDeviceChanged?.Invoke();
        }

        internal static void RaiseVolumeChanged(bool isExternal) => VolumeChanged?.Invoke(isExternal);
    }
}
