/*
 * Maps a machine power-off exchange: PowerOffParams carries only a clientName element, and
 * SFPowerOffResult reads the reply's status attribute and errorid element as plain strings,
 * leaving their meaning to callers.
 */
using System.Xml.Serialization;

namespace PrileRex.Connector2.StoreFront
{
    [XmlRoot(ElementName = "machinepoweroffparams", Namespace = "http://citrix.com/delivery-services/1-0/machinepoweroffparams")]
    public class PowerOffParams
    {

        [XmlElement(ElementName = "clientName", Namespace = "http://citrix.com/delivery-services/1-0/machinepoweroffparams")]
        public string ClientName { get; set; }
    }

    [XmlRoot(ElementName = "machinepoweroff", Namespace = "http://citrix.com/delivery-services/1-0/machinepoweroff")]
    public class SFPowerOffResult
    {

        [XmlAttribute(AttributeName = "status")]
        public string Status { get; set; }

        [XmlElement(ElementName = "errorid")]
        public string ErrorId { get; set; }
    }
}
