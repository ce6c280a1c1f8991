using Xunit;

namespace ThinKiosk.Tests
{
    public class CoreTests
    {
        [Fact]
        public void WildcardCompareMatchesFilter()
        {
            Assert.True(PrileRex.Core.DataModel.StringComparer.Compare("notepad.exe", new[] { "note*" }));
        }
    }
}
