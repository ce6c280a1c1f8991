/*
 * Holds the device inventory returned for a GetDeviceInventory request. The values come from
 * whatever GetDeviceInventoryCallback returns, and Client serialises them to JSON and encrypts
 * them with its AES key.
 */
using System;

namespace PrileRex.VDA.Common
{
    public class GetDeviceInventoryResponse
    {
        public string Manufacturer { get; set; }
        public string Model { get; set; }
        public string SystemType { get; set; }
        public string SerialNumber { get; set; }
        public int ProcessorCount { get; set; }
        public int TotalPhysicalMemory { get; set; }
        public string MACAddress { get; set; }
        /// <summary>
        /// The IP address is held as a 64-bit integer rather than text, so it serialises as a JSON
        /// number.
        /// </summary>
        public long IPAddress { get; set; }
        public DateTime LastBootTime { get; set; }
        public string OperatingSystemName { get; set; }
        public string OperatingSystemVersion { get; set; }
        public bool DomainMember { get; set; }
        public string WindowsDirectory { get; set; }
        public int DotNetVersion { get; set; }
        public string IEVersion { get; set; }
        public string ReceiverVersion { get; set; }
        public string RDPVersion { get; set; }
        public string HorizonVersion { get; set; }
    }
}
