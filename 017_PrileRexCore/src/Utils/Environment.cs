using System;
using System.Linq;
using System.Net;
using System.Net.NetworkInformation;
using System.Net.Sockets;
using Microsoft.Win32;

namespace PrileRex.Core.Utils
{
    /// <summary>
    /// Facts about the machine that the licence checks and the shell ask for. Visual Basic files
    /// that import PrileRex.Core.Utils reach this class by the bare name Environment, so it also
    /// passes on the two System.Environment members they call (Exit, Is64BitOperatingSystem).
    /// </summary>
    public static class Environment
    {
        private const string RadioManagementKey = @"SYSTEM\CurrentControlSet\Control\RadioManagement\SystemRadioState";

        /// <summary>
        /// The DNS domain the computer belongs to, e.g. "corp.example.com"; empty when it belongs
        /// to none.
        /// </summary>
        public static string GetComputerDomainName()
        {
            try
            {
                return IPGlobalProperties.GetIPGlobalProperties().DomainName ?? string.Empty;
            }
            catch
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Whether Windows airplane mode is on: the default value of the SystemRadioState key is 1.
        /// False when the key is absent.
        /// </summary>
        public static bool IsAirplaneMode()
        {
            try
            {
                using (RegistryKey key = Registry.LocalMachine.OpenSubKey(RadioManagementKey, false))
                {
                    object value = key?.GetValue(string.Empty);
                    return value != null && Convert.ToInt32(value) == 1;
                }
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// The first unicast address of a network adapter that is up, not loopback and not a
        /// tunnel; null when there is none (no network connection).
        /// </summary>
        /// <param name="ipv4Only">Only IPv4 addresses count.</param>
        /// <param name="requireGateway">Only adapters with a default gateway count.</param>
        public static IPAddress GetLocalIPAddress(bool ipv4Only, bool requireGateway)
        {
            try
            {
                foreach (NetworkInterface adapter in NetworkInterface.GetAllNetworkInterfaces())
                {
                    if (adapter.OperationalStatus != OperationalStatus.Up ||
                        adapter.NetworkInterfaceType == NetworkInterfaceType.Loopback ||
                        adapter.NetworkInterfaceType == NetworkInterfaceType.Tunnel)
                    {
                        continue;
                    }

                    IPInterfaceProperties properties = adapter.GetIPProperties();
                    if (requireGateway && !properties.GatewayAddresses.Any(g => g?.Address != null && !IPAddress.Any.Equals(g.Address) && !IPAddress.IPv6Any.Equals(g.Address)))
                    {
                        continue;
                    }

                    foreach (UnicastIPAddressInformation unicast in properties.UnicastAddresses)
                    {
                        IPAddress address = unicast.Address;
                        if (IPAddress.IsLoopback(address))
                        {
                            continue;
                        }

                        if (ipv4Only && address.AddressFamily != AddressFamily.InterNetwork)
                        {
                            continue;
                        }

                        if (address.AddressFamily == AddressFamily.InterNetworkV6 && address.IsIPv6LinkLocal)
                        {
                            continue;
                        }

                        return address;
                    }
                }
            }
            catch
            {
            }

            return null;
        }

        /// <summary>Same as System.Environment.Is64BitOperatingSystem.</summary>
        public static bool Is64BitOperatingSystem => System.Environment.Is64BitOperatingSystem;

        /// <summary>Same as System.Environment.Exit.</summary>
        public static void Exit(int exitCode)
        {
            System.Environment.Exit(exitCode);
        }
    }
}
