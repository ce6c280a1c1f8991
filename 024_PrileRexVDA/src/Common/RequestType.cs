/*
 * Request kinds that Client dispatches on; any other numeric value gets UnSupportedRequest.
 */
namespace PrileRex.VDA.Common
{
    public enum RequestType
    {
        GetFixedData = 0,
        GetDynamicData = 1,
        GetDeviceInventory = 2,
    }
}
