/*
 * Callback signatures that Client invokes for each request. The three getters supply reply
 * payloads, and session data is handed in with nothing returned.
 */
using PrileRex.VDA.Common;

namespace PrileRex.VDA.Comms
{
    public delegate GetFixedDataResponse GetFixedDataCallback();
    public delegate GetDynamicDataResponse GetDynamicDataCallback();
    public delegate GetDeviceInventoryResponse GetDeviceInventoryCallback();
    public delegate void ReceiveSessionDataCallback(SessionData sessionData);
}
