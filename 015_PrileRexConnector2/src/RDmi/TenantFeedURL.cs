/*
 * Maps one TenantFeedURL element of a tenant discovery document for XmlSerializer. All seven
 * attributes are read and written as plain strings with no validation. The type is listed by
 * TenantFeedURLs.TenantFeedURL.
 */
namespace PrileRex.Connector2.RDmi {
    
    [System.Xml.Serialization.XmlRootAttribute(ElementName="TenantFeedURL", Namespace="http://schemas.microsoft.com/ts/2014/03/tswfdiscovery")]
    public class TenantFeedURL {
        
        /// <summary>
        /// None of these attributes set a namespace, so they match unqualified attribute names even
        /// though the element itself is namespaced.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute(AttributeName="TenantId")]
        public string TenantId { get; set; }
        
        [System.Xml.Serialization.XmlAttributeAttribute(AttributeName="TenantDefaultDomain")]
        public string TenantDefaultDomain { get; set; }
        
        [System.Xml.Serialization.XmlAttributeAttribute(AttributeName="TenantDisplayName")]
        public string TenantDisplayName { get; set; }
        
        [System.Xml.Serialization.XmlAttributeAttribute(AttributeName="WorkspaceName")]
        public string WorkspaceName { get; set; }
        
        [System.Xml.Serialization.XmlAttributeAttribute(AttributeName="ContactEmail")]
        public string ContactEmail { get; set; }
        
        [System.Xml.Serialization.XmlAttributeAttribute(AttributeName="ConsentStatus")]
        public string ConsentStatus { get; set; }
        
        /// <summary>
        /// Held as text, not a Uri, so no URL format check happens on read.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute(AttributeName="FeedURL")]
        public string FeedURL { get; set; }
    }
}
