/*
 * Holds the battery and Wi-Fi state returned for GetDynamicData requests. Both parts are created
 * up front, so a callback can set their fields directly without assigning new objects first.
 */
namespace PrileRex.VDA.Common
{
    public class GetDynamicDataResponse
    {
        public Battery Battery { get; set; } = new Battery();
        public WiFi WiFi { get; set; } = new WiFi();
    }

    public class Battery
    {
        public bool Available { get; set; }
        public bool OnBattery { get; set; }
        public bool Charging { get; set; }
        public int Percent { get; set; }
        public int Remaining { get; set; }
    }

    public class WiFi
    {
        public bool Connected { get; set; }
        public string SSID { get; set; }
        public int SignalPercent { get; set; }
    }
}
