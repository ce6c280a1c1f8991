using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Threading;
using PrileRex.Core.Logging;

namespace ThinKiosk.Common.Hardware
{
    public enum AudioDeviceType { Out, In }

    /// <summary>The default roles an endpoint holds; each flag is 1 shifted by the Core Audio ERole value.</summary>
    [Flags]
    public enum AudioDeviceRole { None = 0, Console = 1, Multimedia = 2, Communications = 4, Both = Console | Multimedia | Communications }

    /// <summary>The endpoint the operating system reports: a Core Audio IMMDevice.</summary>
    public class AudioEndpoint
    {
        static readonly Guid DevicePropertiesId = new Guid("A45C254E-DF1C-4EFD-8020-67D146A850E0");
        internal static readonly PropertyKey FriendlyNameKey = new PropertyKey { FormatId = DevicePropertiesId, PropertyId = 14 };
        internal static readonly PropertyKey DescriptionKey = new PropertyKey { FormatId = DevicePropertiesId, PropertyId = 2 };

        readonly IMMDevice device;

        internal AudioEndpoint(IMMDevice device)
        {
            this.device = device;
            device.GetId(out var id);
            Id = id;
            ((IMMEndpoint)device).GetDataFlow(out var flow);
            Type = flow == EDataFlow.Render ? AudioDeviceType.Out : AudioDeviceType.In;
            Refresh();
        }

        internal string Id { get; }
        internal string FriendlyName { get; private set; }

        /// <summary>The endpoint's own description, e.g. "Speakers".</summary>
        public string Description { get; private set; }
        public AudioDeviceType Type { get; }

        /// <summary>The roles for which Windows has this endpoint as its default now.</summary>
        public AudioDeviceRole Role
        {
            get
            {
                var role = AudioDeviceRole.None;
                foreach (ERole r in Enum.GetValues(typeof(ERole)))
                {
                    if (AudioDevices.DefaultId(Type == AudioDeviceType.Out ? EDataFlow.Render : EDataFlow.Capture, r) == Id) role |= (AudioDeviceRole)(1 << (int)r);
                }
                return role;
            }
        }

        internal void Refresh()
        {
            device.OpenPropertyStore(0 /* STGM_READ */, out var store);
            FriendlyName = Read(store, FriendlyNameKey);
            Description = Read(store, DescriptionKey);
        }

        static string Read(IPropertyStore store, PropertyKey key)
        {
            store.GetValue(ref key, out var value);
            try { return value.ValueType == 31 /* VT_LPWSTR */ ? Marshal.PtrToStringUni(value.Value) : ""; }
            finally { PropVariantClear(ref value); }
        }

        [DllImport("ole32.dll")]
        static extern int PropVariantClear(ref PropVariant value);

        public override string ToString() => FriendlyName;
    }

    /// <summary>An active endpoint with its volume and mute (IAudioEndpointVolume), whose changes it hears.</summary>
    public class AudioDevice : IAudioEndpointVolumeCallback
    {
        readonly IAudioEndpointVolume endpointVolume;

        internal AudioDevice(IMMDevice device)
        {
            Device = new AudioEndpoint(device);
            var iid = typeof(IAudioEndpointVolume).GUID;
            device.Activate(ref iid, 23 /* CLSCTX_ALL */, IntPtr.Zero, out var volume);
            endpointVolume = (IAudioEndpointVolume)volume;
            endpointVolume.RegisterControlChangeNotify(this);
        }

        public string DeviceId => Device.Id;
        public AudioDeviceType Type => Device.Type;
        public AudioEndpoint Device { get; }

        /// <summary>Volume in percent; a failed change is reported through DeviceError.</summary>
        public int Volume
        {
            get { endpointVolume.GetMasterVolumeLevelScalar(out var level); return (int)Math.Round(level * 100); }
            set
            {
                var context = AudioDevices.EventContext;
                AudioDevices.Call("Setting the volume failed", () => endpointVolume.SetMasterVolumeLevelScalar(Math.Max(0, Math.Min(100, value)) / 100f, ref context));
            }
        }

        public bool IsMuted
        {
            get { endpointVolume.GetMute(out var muted); return muted; }
            set
            {
                var context = AudioDevices.EventContext;
                AudioDevices.Call("Setting the mute failed", () => endpointVolume.SetMute(value, ref context));
            }
        }

        /// <summary>Makes this endpoint Windows' default for each role given, through the policy-config interface.</summary>
        public void SetRole(AudioDeviceRole role) => AudioDevices.Call("Setting the default device failed", () =>
        {
            var policy = (IPolicyConfig)new PolicyConfigClientComObject();
            foreach (ERole r in Enum.GetValues(typeof(ERole)))
            {
                if (role.HasFlag((AudioDeviceRole)(1 << (int)r))) policy.SetDefaultEndpoint(DeviceId, r);
            }
        });

        /// <summary>Makes this the device the volume controls work on.</summary>
        public void Select() => AudioDevices.Select(this);

        // A change made through this program carries its event context; any other is external.
        void IAudioEndpointVolumeCallback.OnNotify(IntPtr data)
        {
            var context = Marshal.PtrToStructure<Guid>(data);
            AudioDevices.Post("Reporting a volume change failed", () =>
            {
                if (AudioDevices.SelectedDevice == this) AudioDevices.RaiseVolumeChanged(context != AudioDevices.EventContext);
            });
        }

        public override string ToString() => Device.ToString();
    }

    /// <summary>
    /// The audio endpoints of this machine through the Windows Core Audio API (the MMDevice API). The enumerator
    /// is made at the first read of <see cref="Devices"/>; where it cannot be (no COM, as under Mono) that is
    /// logged and reported through <see cref="DeviceError"/>, the list stays empty and the next read tries again.
    /// Core Audio's notifications arrive on its own threads; they are handled on the thread that made the
    /// enumerator, where its objects live.
    /// </summary>
    public static class AudioDevices
    {
        const int ActiveState = 1; // DEVICE_STATE_ACTIVE
        internal static readonly Guid EventContext = Guid.NewGuid();
        static readonly List<AudioDevice> devices = new List<AudioDevice>();
        static IMMDeviceEnumerator enumerator;
        static NotificationClient notifications;
        static SynchronizationContext context;

        /// <summary>The active outputs and inputs.</summary>
        public static List<AudioDevice> Devices
        {
            get
            {
                if (enumerator == null) Activate();
                return devices;
            }
        }

        public static AudioDevice SelectedDevice { get; private set; }

        public static event Action SelectedDeviceChanged;
        public static event Action<bool> VolumeChanged;
        public static event Action<AudioDevice> DeviceAdded;
        public static event Action<AudioDevice> DeviceChanged;
        public static event Action<AudioDevice> DeviceRemoved;
        public static event Action<string, string> DeviceError;

        static void Activate()
        {
            try
            {
                var created = (IMMDeviceEnumerator)new MMDeviceEnumeratorComObject();
                context = SynchronizationContext.Current ?? new SynchronizationContext();
                created.EnumAudioEndpoints(EDataFlow.All, ActiveState, out var collection);
                collection.GetCount(out var count);
                for (var i = 0; i < count; i++)
                {
                    collection.Item(i, out var device);
                    devices.Add(new AudioDevice(device));
                }
                notifications = new NotificationClient();
                created.RegisterEndpointNotificationCallback(notifications);
                enumerator = created;
            }
            catch (Exception e)
            {
                devices.Clear();
                Report("The Windows Core Audio device enumerator (MMDevice API) is not available", e);
            }
        }

        /// <summary>Selects Windows' default output; with none, nothing is selected.</summary>
        public static void SelectDefaultDevice()
        {
            if (enumerator == null) return;
            var id = DefaultId(EDataFlow.Render, ERole.Multimedia);
            Select(devices.Find(d => d.DeviceId == id));
        }

        internal static string DefaultId(EDataFlow flow, ERole role)
        {
            try
            {
                enumerator.GetDefaultAudioEndpoint(flow, role, out var device);
                device.GetId(out var id);
                return id;
            }
            catch (COMException)
            {
                return null; // no endpoint of that flow
            }
        }

        internal static void Select(AudioDevice device)
        {
            SelectedDevice = device;
            SelectedDeviceChanged?.Invoke();
        }

        internal static void RaiseVolumeChanged(bool isExternal) => VolumeChanged?.Invoke(isExternal);

        internal static void Call(string what, Action call)
        {
            try { call(); }
            catch (Exception e) when (e is COMException || e is InvalidCastException) { Report(what, e); }
        }

        internal static void Post(string what, Action handle) => context.Post(_ => Call(what, handle), null);

        static void Report(string what, Exception e)
        {
            Logger.CLogger.LogException(what, e, LoggingSeverity.Error, "AudioDevices");
            DeviceError?.Invoke($"{what}: {e.Message}", e.StackTrace);
        }

        static void Add(string id)
        {
            if (devices.Exists(d => d.DeviceId == id)) return;
            enumerator.GetDevice(id, out var endpoint);
            endpoint.GetState(out var state);
            if (state != ActiveState) return;
            var device = new AudioDevice(endpoint);
            devices.Add(device);
            DeviceAdded?.Invoke(device);
        }

        static void Remove(string id)
        {
            var device = devices.Find(d => d.DeviceId == id);
            if (device == null) return;
            devices.Remove(device);
            DeviceRemoved?.Invoke(device);
        }

        static void Change(string id)
        {
            var device = devices.Find(d => d.DeviceId == id);
            if (device == null) return;
            device.Device.Refresh();
            DeviceChanged?.Invoke(device);
        }

        sealed class NotificationClient : IMMNotificationClient
        {
            public void OnDeviceStateChanged(string id, int newState) => Post("Listing a device failed", () => { if (newState == ActiveState) Add(id); else Remove(id); });
            public void OnDeviceAdded(string id) => Post("Listing a device failed", () => Add(id));
            public void OnDeviceRemoved(string id) => Post("Removing a device failed", () => Remove(id));
            public void OnDefaultDeviceChanged(EDataFlow flow, ERole role, string id) => Post("Reading a device failed", () => Change(id));
            public void OnPropertyValueChanged(string id, PropertyKey key)
            {
                if (key.Equals(AudioEndpoint.FriendlyNameKey) || key.Equals(AudioEndpoint.DescriptionKey)) Post("Reading a device failed", () => Change(id));
            }
        }
    }

    // The Core Audio COM declarations (mmdeviceapi.h, endpointvolume.h, propsys.h), each interface up to the last
    // method used here, in vtable order.

    internal enum EDataFlow { Render, Capture, All }

    internal enum ERole { Console, Multimedia, Communications }

    [StructLayout(LayoutKind.Sequential)]
    internal struct PropertyKey
    {
        public Guid FormatId;
        public int PropertyId;
    }

    // PROPVARIANT: a type tag, three reserved words, then a union as wide as two pointers.
    [StructLayout(LayoutKind.Sequential)]
    internal struct PropVariant
    {
        public ushort ValueType;
        ushort reserved1, reserved2, reserved3;
        public IntPtr Value;
        IntPtr reserved4;
    }

    [ComImport, Guid("BCDE0395-E52F-467C-8E3D-C4579291692E")]
    internal class MMDeviceEnumeratorComObject { }

    [ComImport, Guid("A95664D2-9614-4F35-A746-DE8DB63617E6"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IMMDeviceEnumerator
    {
        void EnumAudioEndpoints(EDataFlow dataFlow, int stateMask, out IMMDeviceCollection devices);
        void GetDefaultAudioEndpoint(EDataFlow dataFlow, ERole role, out IMMDevice endpoint);
        void GetDevice([MarshalAs(UnmanagedType.LPWStr)] string id, out IMMDevice device);
        void RegisterEndpointNotificationCallback(IMMNotificationClient client);
    }

    [ComImport, Guid("0BD7A1BE-7A1A-44DB-8397-CC5392387B5E"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IMMDeviceCollection
    {
        void GetCount(out int count);
        void Item(int index, out IMMDevice device);
    }

    [ComImport, Guid("D666063F-1587-4E43-81F1-B948E807363F"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IMMDevice
    {
        void Activate(ref Guid iid, int classContext, IntPtr activationParams, [MarshalAs(UnmanagedType.IUnknown)] out object instance);
        void OpenPropertyStore(int access, out IPropertyStore properties);
        void GetId([MarshalAs(UnmanagedType.LPWStr)] out string id);
        void GetState(out int state);
    }

    [ComImport, Guid("1BE09788-6894-4089-8586-9A2A6C265AC5"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IMMEndpoint
    {
        void GetDataFlow(out EDataFlow dataFlow);
    }

    [ComImport, Guid("886D8EEB-8CF2-4446-8D02-CDBA1DBDCF99"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IPropertyStore
    {
        void GetCount(out int count);
        void GetAt(int index, out PropertyKey key);
        void GetValue(ref PropertyKey key, out PropVariant value);
    }

    [ComImport, Guid("7991EEC9-7E89-4D85-8390-6C703CEC60C0"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IMMNotificationClient
    {
        void OnDeviceStateChanged([MarshalAs(UnmanagedType.LPWStr)] string id, int newState);
        void OnDeviceAdded([MarshalAs(UnmanagedType.LPWStr)] string id);
        void OnDeviceRemoved([MarshalAs(UnmanagedType.LPWStr)] string id);
        void OnDefaultDeviceChanged(EDataFlow flow, ERole role, [MarshalAs(UnmanagedType.LPWStr)] string defaultDeviceId);
        void OnPropertyValueChanged([MarshalAs(UnmanagedType.LPWStr)] string id, PropertyKey key);
    }

    [ComImport, Guid("5CDF2C82-841E-4546-9722-0CF74078229A"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IAudioEndpointVolume
    {
        void RegisterControlChangeNotify(IAudioEndpointVolumeCallback notify);
        void UnregisterControlChangeNotify(IAudioEndpointVolumeCallback notify);
        void GetChannelCount(out int count);
        void SetMasterVolumeLevel(float levelDb, ref Guid eventContext);
        void SetMasterVolumeLevelScalar(float level, ref Guid eventContext);
        void GetMasterVolumeLevel(out float levelDb);
        void GetMasterVolumeLevelScalar(out float level);
        void SetChannelVolumeLevel(int channel, float levelDb, ref Guid eventContext);
        void SetChannelVolumeLevelScalar(int channel, float level, ref Guid eventContext);
        void GetChannelVolumeLevel(int channel, out float levelDb);
        void GetChannelVolumeLevelScalar(int channel, out float level);
        void SetMute([MarshalAs(UnmanagedType.Bool)] bool mute, ref Guid eventContext);
        void GetMute([MarshalAs(UnmanagedType.Bool)] out bool mute);
    }

    // Its argument is an AUDIO_VOLUME_NOTIFICATION_DATA, which begins with the event context of the change.
    [ComImport, Guid("657804FA-D6AD-4496-8A60-352752AF4F89"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IAudioEndpointVolumeCallback
    {
        void OnNotify(IntPtr notifyData);
    }

    // The policy-config client that Windows' sound control panel uses to set the default endpoint of a role. It is
    // not in the SDK's headers; its methods are declared by their slots, up to SetDefaultEndpoint.
    [ComImport, Guid("870AF99C-171D-4F9E-AF0D-E63DF40C2BC9")]
    internal class PolicyConfigClientComObject { }

    [ComImport, Guid("F8679F50-850A-41CF-9C72-430F290290C8"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IPolicyConfig
    {
        void GetMixFormat([MarshalAs(UnmanagedType.LPWStr)] string id, out IntPtr format);
        void GetDeviceFormat([MarshalAs(UnmanagedType.LPWStr)] string id, int useDefault, out IntPtr format);
        void ResetDeviceFormat([MarshalAs(UnmanagedType.LPWStr)] string id);
        void SetDeviceFormat([MarshalAs(UnmanagedType.LPWStr)] string id, IntPtr endpointFormat, IntPtr mixFormat);
        void GetProcessingPeriod([MarshalAs(UnmanagedType.LPWStr)] string id, int useDefault, out long defaultPeriod, out long minimumPeriod);
        void SetProcessingPeriod([MarshalAs(UnmanagedType.LPWStr)] string id, ref long period);
        void GetShareMode([MarshalAs(UnmanagedType.LPWStr)] string id, IntPtr mode);
        void SetShareMode([MarshalAs(UnmanagedType.LPWStr)] string id, IntPtr mode);
        void GetPropertyValue([MarshalAs(UnmanagedType.LPWStr)] string id, ref PropertyKey key, out PropVariant value);
        void SetPropertyValue([MarshalAs(UnmanagedType.LPWStr)] string id, ref PropertyKey key, ref PropVariant value);
        void SetDefaultEndpoint([MarshalAs(UnmanagedType.LPWStr)] string id, ERole role);
    }
}
