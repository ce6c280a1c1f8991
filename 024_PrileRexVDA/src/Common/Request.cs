/*
 * Client parses this from each connection's JSON. When Key is set, the AES key is encrypted with
 * it for the reply. SessionData carries a SessionData object as nested JSON text.
 */
using Newtonsoft.Json;

namespace PrileRex.VDA.Common
{
    public class Request
    {
        /// <summary>
        /// A public field, so JSON that omits Type is handled as GetFixedData.
        /// </summary>
        public RequestType Type = RequestType.GetFixedData;

        public string Key { get; set; }
        public string SessionData { get; set; }
    }

    public class SessionData
    {
        public string DomainName { get; set; }
        public string UserName { get; set; }
    }
}
