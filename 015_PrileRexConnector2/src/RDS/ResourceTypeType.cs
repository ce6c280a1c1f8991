using System.Xml.Serialization;

namespace PrileRex.Connector2.RDS
{
    /// <summary>The Type attribute of a feed Resource.</summary>
    public enum ResourceTypeType
    {
        RemoteApp,
        Desktop
    }
}
