/*
 * Maps XML from the delivery-services launch exchange. LaunchParams maps a launchparams document
 * of client details. SFLaunchResult maps a launch document that wraps one LaunchResultData. That
 * result's type attribute and its optional error, retry, ica and logonTicket children describe the
 * outcome; any child absent from the XML stays null. Every value is kept as text except the two
 * enum-typed ones, Reason and Type.
 */
using System.Xml.Serialization;

namespace PrileRex.Connector2.StoreFront
{
    [XmlRoot(ElementName = "launchparams", Namespace = "http://citrix.com/delivery-services/1-0/launchparams")]
    public class LaunchParams
    {

        [XmlElement(ElementName = "deviceId", Namespace = "http://citrix.com/delivery-services/1-0/launchparams")]
        public string DeviceId { get; set; }

        [XmlElement(ElementName = "clientName", Namespace = "http://citrix.com/delivery-services/1-0/launchparams")]
        public string ClientName { get; set; }

        [XmlElement(ElementName = "clientAddress", Namespace = "http://citrix.com/delivery-services/1-0/launchparams")]
        public string ClientAddress { get; set; }

        /// <summary>
        /// display, showDesktopViewer and startIFDCD are plain strings, so any text set is written
        /// unchecked; a property left null is left out of the written XML.
        /// </summary>
        [XmlElement(ElementName = "display", Namespace = "http://citrix.com/delivery-services/1-0/launchparams")]
        public string Display { get; set; }

        [XmlElement(ElementName = "showDesktopViewer", Namespace = "http://citrix.com/delivery-services/1-0/launchparams")]
        public string ShowDesktopViewer { get; set; }

        [XmlElement(ElementName = "startIFDCD", Namespace = "http://citrix.com/delivery-services/1-0/launchparams")]
        public string StartIFDCD { get; set; }

        /// <summary>
        /// Declared in the xmlns namespace, so this maps the xmlns:q1 prefix declaration rather
        /// than a data attribute.
        /// </summary>
        [XmlAttribute(AttributeName = "q1", Namespace = "http://www.w3.org/2000/xmlns/")]
        public string Q1 { get; set; }

    }

    [XmlRoot(ElementName = "error", Namespace = "http://citrix.com/delivery-services/1-0/launch")]
    public class LaunchError
    {

        [XmlElement(ElementName = "id", Namespace = "http://citrix.com/delivery-services/1-0/launch")]
        public string Id { get; set; }
    }

    [XmlRoot(ElementName = "retry", Namespace = "http://citrix.com/delivery-services/1-0/launch")]
    public class LaunchRetry
    {

        /// <summary>
        /// The after text is not parsed here and stays exactly as received.
        /// </summary>
        [XmlElement(ElementName = "after", Namespace = "http://citrix.com/delivery-services/1-0/launch")]
        public string After { get; set; }

        /// <summary>
        /// Typed as the enum RetryReson, so reason text that matches no member makes Deserialize
        /// throw.
        /// </summary>
        [XmlElement(ElementName = "reason", Namespace = "http://citrix.com/delivery-services/1-0/launch")]
        public RetryReson Reason { get; set; }
    }

    [XmlRoot(ElementName = "result", Namespace = "http://citrix.com/delivery-services/1-0/launch")]
    public class LaunchResultData
    {

        [XmlElement(ElementName = "error", Namespace = "http://citrix.com/delivery-services/1-0/launch")]
        public LaunchError Error { get; set; }

        [XmlElement(ElementName = "retry", Namespace = "http://citrix.com/delivery-services/1-0/launch")]
        public LaunchRetry Retry { get; set; }

        /// <summary>
        /// Holds the text content of the ica element as one string.
        /// </summary>
        [XmlElement(ElementName = "ica", Namespace = "http://citrix.com/delivery-services/1-0/launch")]
        public string Ica { get; set; }

        [XmlElement(ElementName = "logonTicket", Namespace = "http://citrix.com/delivery-services/1-0/launch")]
        public string LogonTicket { get; set; }

        /// <summary>
        /// Read into the ResultType enum, whose member names must match the attribute text exactly
        /// or deserialization throws.
        /// </summary>
        [XmlAttribute(AttributeName = "type")]
        public ResultType Type { get; set; }
    }

    [XmlRoot(ElementName = "launch", Namespace = "http://citrix.com/delivery-services/1-0/launch")]
    public class SFLaunchResult
    {

        [XmlElement(ElementName = "result", Namespace = "http://citrix.com/delivery-services/1-0/launch")]
        public LaunchResultData Result { get; set; }

        [XmlAttribute(AttributeName = "status")]
        public string Status { get; set; }

        [XmlAttribute(AttributeName = "xmlns")]
        public string Xmlns { get; set; }
    }
}
