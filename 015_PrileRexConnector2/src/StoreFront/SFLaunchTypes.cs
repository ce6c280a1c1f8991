using System.Xml.Serialization;

namespace PrileRex.Connector2.StoreFront
{
    /// <summary>The type attribute of a launch result: which of its children it carries.</summary>
    public enum ResultType
    {
        [XmlEnum("ok")] Ok,
        [XmlEnum("error")] Error,
        [XmlEnum("retry")] Retry
    }

    /// <summary>Why the launch must be retried after the given delay.</summary>
    public enum RetryReson
    {
        [XmlEnum("starting")] Starting,
        [XmlEnum("busy")] Busy
    }
}
