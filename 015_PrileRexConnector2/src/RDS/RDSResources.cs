/*
 * Maps the RDS resource feed XML in the tswf namespace onto plain classes for
 * System.Xml.Serialization. A Resources root holds a list of Resource entries. Each entry carries
 * its attributes, an Icons set with one optional entry per size, and a HostingTerminalServers list
 * that pairs a ResourceFile URL with a TerminalServerRef string. TerminalServers is a separate
 * root that lists servers by ID and name. The classes hold no logic: XmlSerializer fills them,
 * absent elements stay null, and an attribute that cannot be parsed into its property type makes
 * deserialization fail.
 */
using System.Collections.Generic;
using System.Xml.Serialization;
using System;

namespace PrileRex.Connector2.RDS
{
    /// <summary>
    /// XmlRoot on these classes only takes effect when the class itself is the document root; when
    /// a class is nested, the XmlElement on the parent property sets its element name and
    /// namespace.
    /// </summary>
    [XmlRoot(ElementName = "Resources", Namespace = "http://schemas.microsoft.com/ts/2007/05/tswf")]
    public class Resources
    {

        /// <summary>
        /// Each Resource child element becomes one list entry, in document order.
        /// </summary>
        [XmlElement(ElementName = "Resource", Namespace = "http://schemas.microsoft.com/ts/2007/05/tswf")]
        public List<Resource> Resource { get; set; }
    }

    [XmlRoot(ElementName = "Resource", Namespace = "http://schemas.microsoft.com/ts/2007/05/tswf")]
    public class Resource
    {

        [XmlElement(ElementName = "Icons", Namespace = "http://schemas.microsoft.com/ts/2007/05/tswf")]
        public Icons Icons { get; set; }

        [XmlElement(ElementName = "HostingTerminalServers", Namespace = "http://schemas.microsoft.com/ts/2007/05/tswf")]
        public HostingTerminalServers HostingTerminalServers { get; set; }

        [XmlAttribute(AttributeName = "ID")]
        public string ID { get; set; }

        [XmlAttribute(AttributeName = "Alias")]
        public string Alias { get; set; }

        [XmlAttribute(AttributeName = "Title")]
        public string Title { get; set; }

        /// <summary>
        /// Parsed by XmlSerializer as an xsd:dateTime value, so text in another format makes the
        /// whole Deserialize call throw; TerminalServer.LastUpdated is different because it is kept
        /// as plain text.
        /// </summary>
        [XmlAttribute(AttributeName = "LastUpdated")]
        public DateTime LastUpdated { get; set; }

        /// <summary>
        /// Typed as the enum ResourceTypeType, so attribute text that matches no member of that
        /// enum makes deserialization throw.
        /// </summary>
        [XmlAttribute(AttributeName = "Type")]
        public ResourceTypeType Type { get; set; }

        /// <summary>
        /// Kept as raw text rather than bool, so callers compare the string themselves.
        /// </summary>
        [XmlAttribute(AttributeName = "ShowByDefault")]
        public string ShowByDefault { get; set; }
    }

    [XmlRoot(ElementName = "Icons", Namespace = "http://schemas.microsoft.com/ts/2007/05/tswf")]
    public class Icons
    {

        /// <summary>
        /// Each size is its own optional element; a size missing from the feed leaves its property
        /// null, so check for null before reading FileURL.
        /// </summary>
        [XmlElement(ElementName = "IconRaw", Namespace = "http://schemas.microsoft.com/ts/2007/05/tswf")]
        public Icon IconRaw { get; set; }

        [XmlElement(ElementName = "Icon256", Namespace = "http://schemas.microsoft.com/ts/2007/05/tswf")]
        public Icon Icon256 { get; set; }

        [XmlElement(ElementName = "Icon100", Namespace = "http://schemas.microsoft.com/ts/2007/05/tswf")]
        public Icon Icon100 { get; set; }

        [XmlElement(ElementName = "Icon64", Namespace = "http://schemas.microsoft.com/ts/2007/05/tswf")]
        public Icon Icon64 { get; set; }

        [XmlElement(ElementName = "Icon48", Namespace = "http://schemas.microsoft.com/ts/2007/05/tswf")]
        public Icon Icon48 { get; set; }

        [XmlElement(ElementName = "Icon32", Namespace = "http://schemas.microsoft.com/ts/2007/05/tswf")]
        public Icon Icon32 { get; set; }

        [XmlElement(ElementName = "Icon16", Namespace = "http://schemas.microsoft.com/ts/2007/05/tswf")]
        public Icon Icon16 { get; set; }
    }

    /// <summary>
    /// Shares its name with StoreFront.Icon, so a file that imports both namespaces must qualify
    /// the name.
    /// </summary>
    public class Icon
    {

        [XmlAttribute(AttributeName = "Dimensions")]
        public string Dimensions { get; set; }

        [XmlAttribute(AttributeName = "FileType")]
        public string FileType { get; set; }

        [XmlAttribute(AttributeName = "FileURL")]
        public string FileURL { get; set; }

        [XmlAttribute(AttributeName = "ETag")]
        public string ETag { get; set; }
    }

    [XmlRoot(ElementName = "HostingTerminalServers", Namespace = "http://schemas.microsoft.com/ts/2007/05/tswf")]
    public class HostingTerminalServers
    {

        /// <summary>
        /// Gets one entry per HostingTerminalServer element, so a single resource can list several
        /// hosts.
        /// </summary>
        [XmlElement(ElementName = "HostingTerminalServer", Namespace = "http://schemas.microsoft.com/ts/2007/05/tswf")]
        public List<HostingTerminalServer> HostingTerminalServer { get; set; }
    }

    [XmlRoot(ElementName = "HostingTerminalServer", Namespace = "http://schemas.microsoft.com/ts/2007/05/tswf")]
    public class HostingTerminalServer
    {

        [XmlElement(ElementName = "ResourceFile", Namespace = "http://schemas.microsoft.com/ts/2007/05/tswf")]
        public ResourceFile ResourceFile { get; set; }

        /// <summary>
        /// Ref holds the raw attribute string; nothing in these classes resolves it to a
        /// TerminalServer entry.
        /// </summary>
        [XmlElement(ElementName = "TerminalServerRef", Namespace = "http://schemas.microsoft.com/ts/2007/05/tswf")]
        public TerminalServerRef TerminalServerRef { get; set; }
    }

    [XmlRoot(ElementName = "ResourceFile", Namespace = "http://schemas.microsoft.com/ts/2007/05/tswf")]
    public class ResourceFile
    {

        [XmlAttribute(AttributeName = "FileExtension")]
        public string FileExtension { get; set; }

        [XmlAttribute(AttributeName = "URL")]
        public string URL { get; set; }

        /// <summary>
        /// Stored as text with no validation, like URL and FileExtension.
        /// </summary>
        [XmlAttribute(AttributeName = "ETag")]
        public string ETag { get; set; }
    }

    [XmlRoot(ElementName = "TerminalServerRef", Namespace = "http://schemas.microsoft.com/ts/2007/05/tswf")]
    public class TerminalServerRef
    {

        [XmlAttribute(AttributeName = "Ref")]
        public string Ref { get; set; }
    }

    /// <summary>
    /// No property of Resources is of this type, so a TerminalServers document is read with its own
    /// XmlSerializer as a root.
    /// </summary>
    [XmlRoot(ElementName = "TerminalServers", Namespace = "http://schemas.microsoft.com/ts/2007/05/tswf")]
    public class TerminalServers
    {

        [XmlElement(ElementName = "TerminalServer", Namespace = "http://schemas.microsoft.com/ts/2007/05/tswf")]
        public List<TerminalServer> TerminalServer { get; set; }
    }

    [XmlRoot(ElementName = "TerminalServer", Namespace = "http://schemas.microsoft.com/ts/2007/05/tswf")]
    public class TerminalServer
    {

        [XmlAttribute(AttributeName = "ID")]
        public string ID { get; set; }

        [XmlAttribute(AttributeName = "Name")]
        public string Name { get; set; }

        /// <summary>
        /// Left as a string, so no date parsing or format check happens for this field.
        /// </summary>
        [XmlAttribute(AttributeName = "LastUpdated")]
        public string LastUpdated { get; set; }
    }
}
