/*
 * Maps session-state XML. SessionParams holds a client name, a device id and two bool options in
 * the sessionparams namespace. SessionState wraps a Sessions list in which each Session entry
 * gives an id, a server type, a launchica url and the initial application fields. The elements of
 * Session, LaunchIca and SessionParams declare no namespace of their own.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace PrileRex.Connector2.StoreFront
{
    [XmlRoot(ElementName = "sessionParams", Namespace = "http://citrix.com/delivery-services/1-0/sessionparams")]
    public class SessionParams
    {

        [XmlElement(ElementName = "clientName")]
        public string ClientName { get; set; }

        [XmlElement(ElementName = "deviceId")]
        public string DeviceId { get; set; }

        /// <summary>
        /// Both bools are value types, so XmlSerializer always writes them, even when they are left
        /// at false.
        /// </summary>
        [XmlElement(ElementName = "includeActiveSessions")]
        public bool IncludeActiveSessions { get; set; }

        [XmlElement(ElementName = "appSessionsOnly")]
        public bool AppSessionsOnly { get; set; }
    }

    /// <summary>
    /// Differs from Launchica in SFResources only by case, so C# treats the two as distinct types
    /// that both bind to an element named launchica.
    /// </summary>
    [XmlRoot(ElementName = "launchica")]
    public class LaunchIca
    {

        [XmlElement(ElementName = "url")]
        public string Url { get; set; }
    }

    [XmlRoot(ElementName = "session")]
    public class Session
    {

        /// <summary>
        /// id is an attribute of session, while every other field is a child element.
        /// </summary>
        [XmlAttribute(AttributeName = "id")]
        public string Id { get; set; }

        [XmlElement(ElementName = "servertype")]
        public string Servertype { get; set; }

        [XmlElement(ElementName = "launchica")]
        public LaunchIca Launchica { get; set; }

        [XmlElement(ElementName = "initialapp")]
        public string Initialapp { get; set; }

        [XmlElement(ElementName = "initialappresourceaggregated")]
        public string Initialappresourceaggregated { get; set; }

        [XmlElement(ElementName = "initialappresourceid")]
        public string Initialappresourceid { get; set; }
    }

    [XmlRoot(ElementName = "sessions", Namespace = "http://citrix.com/delivery-services/1-0/sessionstate")]
    public class Sessions
    {

        /// <summary>
        /// Gets one entry per session element under sessions, in document order.
        /// </summary>
        [XmlElement(ElementName = "session", Namespace = "http://citrix.com/delivery-services/1-0/sessionstate")]
        public List<Session> Session { get; set; }
    }

    [XmlRoot(ElementName = "sessionState", Namespace = "http://citrix.com/delivery-services/1-0/sessionstate")]
    public class SessionState
    {

        [XmlElement(ElementName = "sessions", Namespace = "http://citrix.com/delivery-services/1-0/sessionstate")]
        public Sessions Sessions { get; set; }
    }
}
