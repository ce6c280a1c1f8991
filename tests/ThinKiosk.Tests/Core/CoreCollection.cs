using Xunit;

namespace ThinKiosk.Tests.Core
{
    /// <summary>
    /// PrileRex.Core keeps process-wide state (the current product, logging categories, macros,
    /// the shared logger), so its tests run one after another.
    /// </summary>
    [CollectionDefinition(Name)]
    public class CoreCollection
    {
        public const string Name = "PrileRex.Core static state";
    }
}
