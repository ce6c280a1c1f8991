/*
 * Maps the root element of a resource feed for XmlSerializer, holding its publishers and three
 * attributes as plain strings.
 */
namespace PrileRex.Connector2.RDS {
    
    [System.Xml.Serialization.XmlRootAttribute(ElementName="ResourceCollection", Namespace="http://schemas.microsoft.com/ts/2007/05/tswf")]
    public class ResourceCollection {
        
        /// <summary>
        /// Each Publisher appears as a repeated sibling element directly under the root, with no
        /// wrapping list element.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(ElementName="Publisher", Namespace="http://schemas.microsoft.com/ts/2007/05/tswf")]
        public System.Collections.Generic.List<Publisher> Publisher { get; set; }
        
        [System.Xml.Serialization.XmlAttributeAttribute(AttributeName="PubDate")]
        public string PubDate { get; set; }
        
        [System.Xml.Serialization.XmlAttributeAttribute(AttributeName="SchemaVersion")]
        public string SchemaVersion { get; set; }
        
        [System.Xml.Serialization.XmlAttributeAttribute(AttributeName="xmlns")]
        public string Xmlns { get; set; }
    }
}
