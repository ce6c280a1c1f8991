/*
 * Holds identity, version and profile details returned for GetFixedData requests. Client
 * serialises them to JSON and encrypts them with its AES key.
 */
using System;
using Newtonsoft.Json;
using PrileRex.Core.Products;

namespace PrileRex.VDA.Common
{
    public class GetFixedDataResponse
    {
        public ProductType ProductType { get; set; }
        public Version Version { get; set; }
        public Guid DeviceId { get; set; }

        public string ProfileName { get; set; }
        public Guid ProfileGuid { get; set; }
        public int ProfileRevision { get; set; }

        public bool UIRunning { get; set; }
    }
}
