/*
 * The reply Client writes back as ASCII JSON. Key holds the encrypted AES key only when the
 * request sent one, and Data holds the encrypted payload.
 */
using Newtonsoft.Json;

namespace PrileRex.VDA.Common
{
    public class Response
    {
        public ResponseStatus Status { get; set; }
        public string Key { get; set; }
        public string Data { get; set; }
    }

    public enum ResponseStatus
    {
        Success = 0,
        Failed = 1,
        RequestNotImplemented = 2,
        UnSupportedRequest = 3
    }
}
