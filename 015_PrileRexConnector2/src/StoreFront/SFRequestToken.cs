/*
 * Maps three documents from the delivery-services auth namespaces. A requesttoken document names
 * the service and a requested lifetime. A requesttokenchoices document lists protocol and location
 * pairs. A requesttokenresponse carries the token together with its issue and expiry times.
 */
using System;
using System.Xml;
using System.Xml.Serialization;
using System.Collections.Generic;

namespace PrileRex.Connector2.StoreFront
{
    [XmlRoot(ElementName = "requesttoken", Namespace = "http://citrix.com/delivery-services/1-0/auth/requesttoken")]
    public class RequestToken
    {

        [XmlElement("for-service")]
        public string ForService { get; set; }

        [XmlElement("for-service-url")]
        public string ForServiceUrl { get; set; }

        [XmlElement("reqtokentemplate")]
        public string ReqTokenTemplate { get; set; }

        [XmlElement("requested-lifetime")]
        public string RequestedLifetime { get; set; }
    }

    [XmlRoot(ElementName = "requesttokenchoices", Namespace = "http://citrix.com/delivery-services/1-0/auth/requesttokenchoices")]
    public class RequestTokenChoices
    {

        /// <summary>
        /// XmlArray with XmlArrayItem expects a choices wrapper element that holds one choice
        /// element per list entry.
        /// </summary>
        [XmlArray("choices"), XmlArrayItem("choice")]
        public List<RequestTokenChoice> Choices { get; set; }
    }

    public class RequestTokenChoice
    {

        [XmlElement("protocol")]
        public string Protocol { get; set; }

        [XmlElement("location")]
        public string Location { get; set; }
    }

    [XmlRoot(ElementName = "requesttokenresponse", Namespace = "http://citrix.com/delivery-services/1-0/auth/requesttokenresponse")]
    public class RequestTokenResponse
    {

        [XmlElement("for-service")]
        public string ForService { get; set; }

        /// <summary>
        /// Issued and Expiry are parsed as xsd:dateTime: a malformed value makes Deserialize throw,
        /// and a missing element leaves DateTime.MinValue.
        /// </summary>
        [XmlElement("issued")]
        public DateTime Issued { get; set; }

        [XmlElement("expiry")]
        public DateTime Expiry { get; set; }

        [XmlElement("lifetime")]
        public string LifeTime { get; set; }

        /// <summary>
        /// Typed as object, so its child content is not bound to a fixed shape.
        /// </summary>
        [XmlElement("token-template", Namespace = "http://citrix.com/delivery-services/1-0/auth/requesttokenresponse")]
        public object TokenTemplate { get; set; }

        [XmlElement("token")]
        public string Token { get; set; }

        /// <summary>
        /// Collects every child element that no other member of this class maps.
        /// </summary>
        [XmlAnyElement]
        public XmlElement[] Any { get; set; }
    }
}
