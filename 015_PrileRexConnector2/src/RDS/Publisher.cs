/*
 * Maps one Publisher element of a resource feed for XmlSerializer. Its two child elements become
 * typed objects, and its five attributes are kept as raw strings. The type is listed by
 * ResourceCollection.Publisher, where that property's element mapping applies instead of this root
 * mapping.
 */
namespace PrileRex.Connector2.RDS {
    
    [System.Xml.Serialization.XmlRootAttribute(ElementName="Publisher", Namespace="http://schemas.microsoft.com/ts/2007/05/tswf")]
    public class Publisher {
        
        /// <summary>
        /// Expected in the same namespace as the parent element. If the element is absent, the
        /// property keeps its default null.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(ElementName="Resources", Namespace="http://schemas.microsoft.com/ts/2007/05/tswf")]
        public Resources Resources { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(ElementName="TerminalServers", Namespace="http://schemas.microsoft.com/ts/2007/05/tswf")]
        public TerminalServers TerminalServers { get; set; }
        
        /// <summary>
        /// Kept as text rather than a date, so nothing here parses or checks its format.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute(AttributeName="LastUpdated")]
        public string LastUpdated { get; set; }
        
        [System.Xml.Serialization.XmlAttributeAttribute(AttributeName="Name")]
        public string Name { get; set; }
        
        [System.Xml.Serialization.XmlAttributeAttribute(AttributeName="ID")]
        public string ID { get; set; }
        
        [System.Xml.Serialization.XmlAttributeAttribute(AttributeName="Description")]
        public string Description { get; set; }
        
        /// <summary>
        /// A string, not a bool, so any attribute text is accepted unchanged.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute(AttributeName="SupportsReconnect")]
        public string SupportsReconnect { get; set; }
    }
}
