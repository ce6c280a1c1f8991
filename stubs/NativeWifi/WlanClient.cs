// Stand-in for the managed Wi-Fi wrapper over wlanapi.dll (NativeWifi.WlanClient and Wlan), with only
// the members part 008 calls. It reports this machine's wireless interfaces as the OS lists them:
// NetworkInterface entries of type Wireless80211, signal quality from /proc/net/wireless where present.
using System;
using System.IO;
using System.Linq;
using System.Net.NetworkInformation;

namespace NativeWifi
{
    public class WlanClient : IDisposable
    {
        public WlanInterface[] Interfaces { get; } =
            NetworkInterface.GetAllNetworkInterfaces()
                .Where(n => n.NetworkInterfaceType == NetworkInterfaceType.Wireless80211 || Directory.Exists("/sys/class/net/" + n.Name + "/wireless"))
                .Select(n => new WlanInterface(n)).ToArray();

        public void Dispose() { }

        public class WlanInterface
        {
            readonly NetworkInterface _nic;

            internal WlanInterface(NetworkInterface nic) { _nic = nic; }

            public string InterfaceName => _nic.Name;
            public string InterfaceDescription => _nic.Description;

            public Wlan.WlanInterfaceState InterfaceState =>
                _nic.OperationalStatus == OperationalStatus.Up ? Wlan.WlanInterfaceState.Connected : Wlan.WlanInterfaceState.Disconnected;

            public Wlan.WlanConnectionAttributes CurrentConnection => new Wlan.WlanConnectionAttributes
            {
                profileName = _nic.Name,
                wlanAssociationAttributes = new Wlan.WlanAssociationAttributes { wlanSignalQuality = SignalQuality() },
            };

            /// <summary>The radio is on while the interface is administratively up.</summary>
            public Wlan.WlanRadioState RadioState => new Wlan.WlanRadioState
            {
                numberofItems = 1,
                PhyRadioState = new[] { new Wlan.WlanPhyRadioState { dot11SoftwareRadioState = _nic.OperationalStatus == OperationalStatus.Down ? Wlan.Dot11RadioState.Off : Wlan.Dot11RadioState.On } },
            };

            /// <summary>Networks in reach are not scanned here; the connected one is listed.</summary>
            public Wlan.WlanAvailableNetwork[] GetAvailableNetworkList(Wlan.WlanGetAvailableNetworkFlags flags) =>
                InterfaceState == Wlan.WlanInterfaceState.Connected ? new[] { new Wlan.WlanAvailableNetwork { profileName = _nic.Name } } : new Wlan.WlanAvailableNetwork[0];

            public void Disconnect()
            {
                throw new NotSupportedException("Disconnecting a wireless interface needs the Windows WLAN service.");
            }

            uint SignalQuality()
            {
                // /proc/net/wireless: "wlan0: 0000   54.  -56.  -256 ..." (link quality out of 70).
                const string file = "/proc/net/wireless";
                if (!File.Exists(file)) return 0;
                var line = File.ReadAllLines(file).FirstOrDefault(l => l.Trim().StartsWith(_nic.Name + ":"));
                if (line == null) return 0;
                var parts = line.Split(new[] { ' ', ':' }, StringSplitOptions.RemoveEmptyEntries);
                return double.TryParse(parts[2].TrimEnd('.'), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out var q) ? (uint)Math.Min(100, q * 100 / 70) : 0;
            }
        }
    }

    public static class Wlan
    {
        public enum WlanInterfaceState { NotReady, Connected, AdHocNetworkFormed, Disconnecting, Disconnected, Associating, Discovering, Authenticating }

        public enum Dot11RadioState : uint { Unknown, On, Off }

        [Flags]
        public enum WlanGetAvailableNetworkFlags { IncludeAllAdhocProfiles = 1, IncludeAllManualHiddenProfiles = 2 }

        public struct WlanAssociationAttributes { public uint wlanSignalQuality; }

        public struct WlanConnectionAttributes
        {
            public string profileName;
            public WlanAssociationAttributes wlanAssociationAttributes;
        }

        public struct WlanAvailableNetwork { public string profileName; }

        public struct WlanPhyRadioState { public Dot11RadioState dot11SoftwareRadioState; }

        public struct WlanRadioState
        {
            public int numberofItems;
            public WlanPhyRadioState[] PhyRadioState;
        }
    }
}
