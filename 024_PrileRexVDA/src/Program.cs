using System;
using System.IO;
using System.Linq;
using System.Net.NetworkInformation;
using System.Net.Sockets;
using System.Threading;
using System.Windows.Forms;
using Microsoft.VisualBasic.Devices;
using Microsoft.Win32;
using Newtonsoft.Json;
using PrileRex.Core.Products;
using PrileRex.Management.Interface;
using PrileRex.VDA.Comms;
using PrileRex.VDA.Common;

namespace PrileRex.VDA
{
    /// <summary>
    /// Starts the pipe server and answers each request with this machine's data until the process ends.
    /// </summary>
    public static class Program
    {
        private static void Main()
        {
            CreateClient().Listen();
            Console.WriteLine("Listening on ThinKioskVDClient");
            Thread.Sleep(Timeout.Infinite);
        }

        public static Client CreateClient()
        {
            return new Client
            {
                GetFixedDataCallback = GetFixedData,
                GetDynamicDataCallback = GetDynamicData,
                GetDeviceInventoryCallback = GetDeviceInventory,
                ReceiveSessionDataCallback = s => Console.WriteLine($"Session: {s.DomainName}\\{s.UserName}")
            };
        }

        private static GetFixedDataResponse GetFixedData()
        {
            var resp = new GetFixedDataResponse
            {
                Version = typeof(Client).Assembly.GetName().Version,
                DeviceId = GetDeviceId(),
                UIRunning = System.Diagnostics.Process.GetProcessesByName("ThinKiosk").Length > 0
            };

            // The active profile is the device profile file the kiosk shell loads (Globals.LocalProfileFilename).
            var fileName = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LocalProfile.json");
            if (File.Exists(fileName))
            {
                var profile = JsonConvert.DeserializeObject<DeviceProfile>(File.ReadAllText(fileName));
                resp.ProductType = profile.ProductType;
                resp.ProfileName = profile.ProfileName;
                resp.ProfileGuid = profile.ProfileId;
                resp.ProfileRevision = profile.ProfileRevision;
            }
            return resp;
        }

        /// <summary>This machine's id, as the shell names it: Windows' MachineGuid (empty where there is none).</summary>
        private static Guid GetDeviceId()
        {
            using (var key = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Microsoft\Cryptography"))
                return Guid.TryParse(key?.GetValue("MachineGuid") as string, out var id) ? id : Guid.Empty;
        }

        private static GetDynamicDataResponse GetDynamicData()
        {
            var resp = new GetDynamicDataResponse();
            try
            {
                var power = SystemInformation.PowerStatus;
                resp.Battery.Available = (power.BatteryChargeStatus & (BatteryChargeStatus.NoSystemBattery | BatteryChargeStatus.Unknown)) == 0;
                resp.Battery.OnBattery = power.PowerLineStatus == PowerLineStatus.Offline;
                resp.Battery.Charging = (power.BatteryChargeStatus & BatteryChargeStatus.Charging) != 0;
                resp.Battery.Percent = (int)(power.BatteryLifePercent * 100);
                resp.Battery.Remaining = power.BatteryLifeRemaining;
            }
            catch (Exception)
            {
                // Mono has no power status: the battery stays unavailable.
            }
            return resp;
        }

        private static GetDeviceInventoryResponse GetDeviceInventory()
        {
            var nic = NetworkInterface.GetAllNetworkInterfaces().FirstOrDefault(n =>
                n.OperationalStatus == OperationalStatus.Up && n.NetworkInterfaceType != NetworkInterfaceType.Loopback);
            var ip = nic?.GetIPProperties().UnicastAddresses.FirstOrDefault(a => a.Address.AddressFamily == AddressFamily.InterNetwork);

            return new GetDeviceInventoryResponse
            {
                SystemType = Environment.Is64BitOperatingSystem ? "x64-based PC" : "X86-based PC",
                ProcessorCount = Environment.ProcessorCount,
                TotalPhysicalMemory = (int)(new ComputerInfo().TotalPhysicalMemory / 1048576),
                MACAddress = nic?.GetPhysicalAddress().ToString(),
                IPAddress = ip?.Address.Address ?? 0,
                LastBootTime = DateTime.Now.AddMilliseconds(-Environment.TickCount),
                OperatingSystemName = Environment.OSVersion.VersionString,
                OperatingSystemVersion = Environment.OSVersion.Version.ToString(),
                DomainMember = IPGlobalProperties.GetIPGlobalProperties().DomainName.Length > 0,
                WindowsDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Windows),
                DotNetVersion = Environment.Version.Major
            };
        }
    }
}
