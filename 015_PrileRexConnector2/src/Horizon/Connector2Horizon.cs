/*
 * Types that XmlSerializer maps onto a broker's XML reply, each property taking the element named
 * in its XmlElement attribute; nesting runs from broker through launch-items to applications,
 * icons and file types, and two root types let a caller read either the launch-items layout or one
 * with desktops directly under broker.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace PrileRex.Connector2.Horizon
{
    /// <summary>
    /// XmlRoot only applies when this type is deserialized as the document root; nested inside
    /// Icons, the element name comes from the property's XmlElement.
    /// </summary>
    [XmlRoot(ElementName = "icon")]
    public class Icon
    {
        [XmlElement(ElementName = "path")]
        public string Path { get; set; }

        /// <summary>
        /// XmlSerializer throws on width or height text that is not an integer, and leaves 0 when
        /// the element is absent.
        /// </summary>
        [XmlElement(ElementName = "width")]
        public int Width { get; set; }

        [XmlElement(ElementName = "height")]
        public int Height { get; set; }
    }

    [XmlRoot(ElementName = "icons")]
    public class Icons
    {
        /// <summary>
        /// A List marked XmlElement rather than XmlArray reads repeated icon elements placed
        /// straight inside icons with no extra wrapper, so two icon children give a list of two.
        /// </summary>
        [XmlElement(ElementName = "icon")]
        public List<Icon> Icon { get; set; }
    }

    [XmlRoot(ElementName = "file-extension")]
    public class FileExtension
    {
        [XmlElement(ElementName = "name")]
        public string Name { get; set; }

        [XmlElement(ElementName = "display-name")]
        public string DisplayName { get; set; }
    }

    [XmlRoot(ElementName = "registered-file-types")]
    public class RegisteredFileTypes
    {
        [XmlElement(ElementName = "file-extension")]
        public List<FileExtension> FileExtension { get; set; }
    }

    [XmlRoot(ElementName = "application")]
    public class Application
    {
        [XmlElement(ElementName = "id")]
        public string Id { get; set; }

        [XmlElement(ElementName = "name")]
        public string Name { get; set; }

        [XmlElement(ElementName = "type")]
        public string Type { get; set; }

        [XmlElement(ElementName = "origin-id")]
        public string OriginId { get; set; }

        [XmlElement(ElementName = "version")]
        public string Version { get; set; }

        [XmlElement(ElementName = "publisher")]
        public string Publisher { get; set; }

        [XmlElement(ElementName = "launch-path")]
        public string LaunchPath { get; set; }

        [XmlElement(ElementName = "icons")]
        public Icons Icons { get; set; }

        [XmlElement(ElementName = "registered-file-types")]
        public RegisteredFileTypes RegisteredFileTypes { get; set; }

        /// <summary>
        /// Parsed as xs:boolean, so only true, false, 1 or 0 are accepted and other text makes
        /// deserialization throw.
        /// </summary>
        [XmlElement(ElementName = "protocol-match")]
        public bool ProtocolMatch { get; set; }

        [XmlElement(ElementName = "protocols")]
        public Protocols Protocols { get; set; }
    }

    [XmlRoot(ElementName = "applications")]
    public class Applications
    {
        [XmlElement(ElementName = "application")]
        public List<Application> Application { get; set; }
    }

    [XmlRoot(ElementName = "launch-items")]
    public class LaunchItems
    {
        [XmlElement(ElementName = "result")]
        public string Result { get; set; }

        [XmlElement(ElementName = "desktops")]
        public Desktops Desktops { get; set; }

        [XmlElement(ElementName = "applications")]
        public Applications Applications { get; set; }
    }

    [XmlRoot(ElementName = "broker")]
    public class GetResourcesResponse
    {
        [XmlElement(ElementName = "tunnel-connection")]
        public TunnelConnection TunnelConnection { get; set; }

        [XmlElement(ElementName = "user-global-preferences")]
        public UserGlobalPreferences UserGlobalPreferences { get; set; }

        [XmlElement(ElementName = "launch-items")]
        public LaunchItems LaunchItems { get; set; }
    }

    /// <summary>
    /// Shares the broker root name with GetResourcesResponse, so the XML alone does not pick the
    /// type: the caller chooses which class to give XmlSerializer, and elements that class lacks
    /// are skipped by default.
    /// </summary>
    [XmlRoot(ElementName = "broker")]
    public class GetResourcesResponseV7
    {
        [XmlElement(ElementName = "tunnel-connection")]
        public TunnelConnection TunnelConnection { get; set; }

        [XmlElement(ElementName = "user-global-preferences")]
        public UserGlobalPreferences UserGlobalPreferences { get; set; }

        [XmlElement(ElementName = "desktops")]
        public DesktopsV7 Desktops { get; set; }
    }
}
