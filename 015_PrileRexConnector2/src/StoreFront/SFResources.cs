/*
 * Maps a resources enumeration in the 2-0 resources namespace. The Resources root lists Resource
 * entries, and each entry has an id, title, path, several flags and a set of child objects that
 * mostly wrap a single url element. The launch, icon, image, desktop-assignment, power-off and
 * subscription children are all optional and stay null when absent. They hold only URLs or text,
 * so these classes send no requests themselves. Subscriptionactions is the one child bound in the
 * subscriptions namespace, and Vprefer is the one child with an attribute and several elements.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace PrileRex.Connector2.StoreFront
{
    /// <summary>
    /// Link, Launchica, Icon, Assigndesktop, Subscriptionactions and Machinepoweroff all have the
    /// same shape, a single url element, but each is a separate type bound to its own element name.
    /// </summary>
    [XmlRoot(ElementName = "link", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
    public class Link
    {

        [XmlElement(ElementName = "url", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public string Url { get; set; }
    }

    [XmlRoot(ElementName = "clienttypes", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
    public class Clienttypes
    {

        /// <summary>
        /// Each clienttype element becomes one string in the list, in document order.
        /// </summary>
        [XmlElement(ElementName = "clienttype", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public List<string> Clienttype { get; set; }
    }

    [XmlRoot(ElementName = "rade", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
    public class Rade
    {

        [XmlElement(ElementName = "licenseType", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public string LicenseType { get; set; }

        /// <summary>
        /// licenseType and offlineMode are kept as text and are not converted to an enum or bool.
        /// </summary>
        [XmlElement(ElementName = "offlineMode", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public string OfflineMode { get; set; }
    }


    [XmlRoot(ElementName = "image", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
    public class Image
    {

        /// <summary>
        /// size and depth are attributes read as text, so no numeric check is made on them.
        /// </summary>
        [XmlAttribute(AttributeName = "size")]
        public string Size { get; set; }

        [XmlAttribute(AttributeName = "depth")]
        public string Depth { get; set; }

        [XmlElement(ElementName = "url", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public string Url { get; set; }
    }

    [XmlRoot(ElementName = "images", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
    public class Images
    {

        [XmlElement(ElementName = "image", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public List<Image> Image { get; set; }
    }

    [XmlRoot(ElementName = "launchica", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
    public class Launchica
    {

        [XmlElement(ElementName = "url", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public string Url { get; set; }
    }

    /// <summary>
    /// Shares the name Icon with the RDS feed class, so importing both namespaces makes the bare
    /// name ambiguous.
    /// </summary>
    [XmlRoot(ElementName = "icon", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
    public class Icon
    {

        [XmlElement(ElementName = "url", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public string Url { get; set; }
    }

    [XmlRoot(ElementName = "desktopinfo", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
    public class Desktopinfo
    {

        [XmlElement(ElementName = "assignmenttype", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public string Assignmenttype { get; set; }
    }

    [XmlRoot(ElementName = "assigndesktop", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
    public class Assigndesktop
    {

        [XmlElement(ElementName = "url", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public string Url { get; set; }
    }

    [XmlRoot(ElementName = "subscriptionactions", Namespace = "http://citrix.com/delivery-services/2-0/subscriptions")]
    public class Subscriptionactions
    {

        /// <summary>
        /// This url stays in the resources namespace while its parent element is in the
        /// subscriptions namespace, so a document must use both namespaces for it to bind.
        /// </summary>
        [XmlElement(ElementName = "url", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public string Url { get; set; }
    }

    [XmlRoot(ElementName = "resource", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
    public class Resource
    {

        [XmlElement(ElementName = "id", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public string Id { get; set; }

        [XmlElement(ElementName = "link", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public Link Link { get; set; }

        [XmlElement(ElementName = "title", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public string Title { get; set; }

        [XmlElement(ElementName = "summary", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public string Summary { get; set; }

        [XmlElement(ElementName = "path", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public string Path { get; set; }

        [XmlElement(ElementName = "resourcetype", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public string Resourcetype { get; set; }

        [XmlElement(ElementName = "clienttypes", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public Clienttypes Clienttypes { get; set; }

        [XmlElement(ElementName = "rade", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public Rade Rade { get; set; }

        [XmlElement(ElementName = "images", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public Images Images { get; set; }

        /// <summary>
        /// bool elements accept xsd:boolean text (true, false, 1 or 0); any other text makes
        /// Deserialize throw, and a missing element leaves false.
        /// </summary>
        [XmlElement(ElementName = "enabled", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public bool Enabled { get; set; }

        [XmlElement(ElementName = "launchica", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public Launchica Launchica { get; set; }

        /// <summary>
        /// The single Image property and the Images list bind to different element names (image and
        /// images) and are filled independently of each other.
        /// </summary>
        [XmlElement(ElementName = "image", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public Image Image { get; set; }

        [XmlElement(ElementName = "icon", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public Icon Icon { get; set; }

        /// <summary>
        /// Kept as the element text; nothing in this class compares or recomputes the hash.
        /// </summary>
        [XmlElement(ElementName = "imagehash", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public string Imagehash { get; set; }

        [XmlElement(ElementName = "desktopinfo", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public Desktopinfo Desktopinfo { get; set; }

        [XmlElement(ElementName = "assigndesktop", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public Assigndesktop Assigndesktop { get; set; }

        /// <summary>
        /// Follows the same xsd:boolean rule as enabled, so a resource without this element reads
        /// as false.
        /// </summary>
        [XmlElement(ElementName = "aggregatedresource", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public bool Aggregatedresource { get; set; }

        [XmlElement(ElementName = "publisherresourceid", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public string Publisherresourceid { get; set; }

        /// <summary>
        /// Mandatory, Showondesktop and Showonstartmenu stay false when their elements are absent,
        /// so false cannot be told apart from missing.
        /// </summary>
        [XmlElement(ElementName = "mandatory", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public bool Mandatory { get; set; }

        [XmlElement(ElementName = "showondesktop", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public bool Showondesktop { get; set; }

        [XmlElement(ElementName = "showonstartmenu", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public bool Showonstartmenu { get; set; }

        /// <summary>
        /// Matched in the subscriptions namespace, unlike every other child element of resource.
        /// </summary>
        [XmlElement(ElementName = "subscriptionactions", Namespace = "http://citrix.com/delivery-services/2-0/subscriptions")]
        public Subscriptionactions Subscriptionactions { get; set; }

        /// <summary>
        /// Null when the resource has no machinepoweroff element.
        /// </summary>
        [XmlElement(ElementName = "machinepoweroff", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public Machinepoweroff Machinepoweroff { get; set; }

        [XmlElement(ElementName = "vprefer", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public Vprefer Vprefer { get; set; }
    }

    [XmlRoot(ElementName = "machinepoweroff", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
    public class Machinepoweroff
    {

        [XmlElement(ElementName = "url", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public string Url { get; set; }
    }

    [XmlRoot(ElementName = "vprefer", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
    public class Vprefer
    {

        /// <summary>
        /// The three Vprefer children use capitalised element names, and XML matching is
        /// case-sensitive, so Path here is a different element from the lowercase path on resource.
        /// </summary>
        [XmlElement(ElementName = "Path", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public string Path { get; set; }

        [XmlElement(ElementName = "CommandLineArgument", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public string CommandLineArgument { get; set; }

        [XmlElement(ElementName = "WorkingDirectory", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public string WorkingDirectory { get; set; }

        /// <summary>
        /// AppLimit is an attribute on vprefer and is read as text.
        /// </summary>
        [XmlAttribute(AttributeName = "AppLimit")]
        public string AppLimit { get; set; }
    }

    [XmlRoot(ElementName = "resources", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
    public class Resources
    {

        /// <summary>
        /// Each resource element becomes one list entry, in document order.
        /// </summary>
        [XmlElement(ElementName = "resource", Namespace = "http://citrix.com/delivery-services/2-0/resources")]
        public List<Resource> Resource { get; set; }

        [XmlAttribute(AttributeName = "xmlns")]
        public string Xmlns { get; set; }

        /// <summary>
        /// Declared in the xmlns namespace, so this maps the xmlns:a prefix declaration as text.
        /// </summary>
        [XmlAttribute(AttributeName = "a", Namespace = "http://www.w3.org/2000/xmlns/")]
        public string A { get; set; }

        [XmlAttribute(AttributeName = "enumeration")]
        public string Enumeration { get; set; }

        /// <summary>
        /// Bound only when the attribute is qualified with the subscriptions namespace; an
        /// unqualified attribute of the same name is not mapped here.
        /// </summary>
        [XmlAttribute(AttributeName = "subscriptionsstatus", Namespace = "http://citrix.com/delivery-services/2-0/subscriptions")]
        public string Subscriptionsstatus { get; set; }
    }
}
