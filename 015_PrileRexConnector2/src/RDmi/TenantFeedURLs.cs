/*
 * Maps the root of a tenant discovery document for XmlSerializer: a list of TenantFeedURL entries
 * plus two string attributes.
 */
namespace PrileRex.Connector2.RDmi {
    
    [System.Xml.Serialization.XmlRootAttribute(ElementName="TenantFeedURLs", Namespace="http://schemas.microsoft.com/ts/2014/03/tswfdiscovery")]
    public class TenantFeedURLs {
        
        /// <summary>
        /// Entries are repeated TenantFeedURL children sitting directly under the root, with no
        /// wrapper element.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(ElementName="TenantFeedURL", Namespace="http://schemas.microsoft.com/ts/2014/03/tswfdiscovery")]
        public System.Collections.Generic.List<TenantFeedURL> TenantFeedURL { get; set; }
        
        [System.Xml.Serialization.XmlAttributeAttribute(AttributeName="UserIdType")]
        public string UserIdType { get; set; }
        
        [System.Xml.Serialization.XmlAttributeAttribute(AttributeName="xmlns")]
        public string Xmlns { get; set; }
    }
}
