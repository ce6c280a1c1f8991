using System.Collections.Generic;
using System.Xml.Serialization;

namespace PrileRex.Connector2.Horizon
{
    [XmlRoot(ElementName = "protocol")]
    public class Protocol
    {
        [XmlElement(ElementName = "name")]
        public string Name { get; set; }
    }

    [XmlRoot(ElementName = "protocols")]
    public class Protocols
    {
        [XmlElement(ElementName = "protocol")]
        public List<Protocol> Protocol { get; set; }
    }

    [XmlRoot(ElementName = "desktop")]
    public class Desktop
    {
        [XmlElement(ElementName = "id")]
        public string Id { get; set; }

        [XmlElement(ElementName = "name")]
        public string Name { get; set; }

        [XmlElement(ElementName = "type")]
        public string Type { get; set; }

        [XmlElement(ElementName = "state")]
        public string State { get; set; }

        [XmlElement(ElementName = "protocols")]
        public Protocols Protocols { get; set; }
    }

    [XmlRoot(ElementName = "desktops")]
    public class Desktops
    {
        [XmlElement(ElementName = "desktop")]
        public List<Desktop> Desktop { get; set; }
    }

    /// <summary>The older broker answer lists its desktops in the same shape, straight under broker.</summary>
    [XmlRoot(ElementName = "desktops")]
    public class DesktopsV7 : Desktops
    {
    }

    [XmlRoot(ElementName = "tunnel-connection")]
    public class TunnelConnection
    {
        [XmlElement(ElementName = "result")]
        public string Result { get; set; }
    }

    [XmlRoot(ElementName = "user-global-preferences")]
    public class UserGlobalPreferences
    {
        [XmlElement(ElementName = "result")]
        public string Result { get; set; }
    }
}
