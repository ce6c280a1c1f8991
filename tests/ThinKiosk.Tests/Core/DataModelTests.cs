using System.Collections.Generic;
using PrileRex.Core.ComponentModel;
using PrileRex.Core.DataModel;
using PrileRex.Core.DecisionEngine.Configuration;
using Xunit;

namespace ThinKiosk.Tests.Core
{
    // Enum metadata, observable model, wildcard compare.
    [Collection(CoreCollection.Name)]
    public class DataModelTests
    {
        [Fact]
        public void EnumMetadataGivesTextAndValueBack()
        {
            Assert.Equal("Less Than", ConditionOperator.LessThan.GetDescription());
            Assert.Equal(ConditionOperator.BeginsWith, "Begins With".ToValue<ConditionOperator>());
            // A second name of a value reads like the first one.
            Assert.Equal("Is", ConditionOperator.IsEqualTo.GetDescription());
            Assert.Equal("Is", ConditionOperator.Is.GetDescription());

            Assert.True(EditorTypeAttribute.IsType(42, ValueTypes.Integer));
            Assert.False(EditorTypeAttribute.IsType("42", ValueTypes.Integer));
            Assert.Equal(typeof(long), EditorTypeAttribute.ToType(ValueTypes.Size));
        }

        [Fact]
        public void VisibleValuesListEachOperatorOnce()
        {
            var values = new List<ConditionOperator>(typeof(ConditionOperator).GetVisibleValues<ConditionOperator>());
            Assert.Single(values, ConditionOperator.Is);
            Assert.Contains(ConditionOperator.IsNot, values);
        }

        private sealed class Panel
        {
            private readonly ObservableProperty<string> title = new ObservableProperty<string>("Title", "");
            private readonly ObservableList<string> tiles = new ObservableList<string>();

            public ObservableProperty<string> Title => title;
            public ObservableList<string> Tiles => tiles;
        }

        [Fact]
        public void SettingAValueOrAddingAnItemRaisesEvents()
        {
            var panel = new Panel();
            var changed = new List<string>();
            ObservableProperty.AttachEvents(panel, property => changed.Add(property.Name));
            var added = new List<object>();
            var removed = new List<object>();
            ObservableCollection.AttachEvents(panel, (object item) => added.Add(item), (object item) => removed.Add(item));

            panel.Title.Set("Kiosk");
            panel.Title.Set("Kiosk");  // the same value: no event
            panel.Tiles.Add("Mail");
            panel.Tiles.Add("Web");
            panel.Tiles.Remove("Mail");

            Assert.Equal(new[] { "Title" }, changed);
            Assert.Equal("Kiosk", panel.Title.Get());
            Assert.Equal(new object[] { "Mail", "Web" }, added);
            Assert.Equal(new object[] { "Mail" }, removed);
            Assert.Equal(1, panel.Tiles.Count);
            Assert.Equal(0, panel.Tiles.FindIndex(t => t == "Web"));
        }

        [Theory]
        [InlineData("notepad.exe", "note*", true)]
        [InlineData("NOTEPAD.EXE", "note*.exe", true)]
        [InlineData("calc.exe", "note*", false)]
        [InlineData(@"C:\Program Files\App\app.exe", @"*\program files\*app.exe", true)]
        [InlineData("winword.exe", "winword.exe", true)]
        [InlineData("winword.exe", "excel.exe", false)]
        [InlineData("ab", "ab*b", false)]       // the last piece may not reuse the first one
        [InlineData("abb", "ab*b", true)]
        [InlineData("abc", "a*bc*c", false)]    // pieces may not overlap
        [InlineData("abcc", "a*bc*c", true)]
        [InlineData("ab", "abcd*x*y", false)]   // a first piece longer than the text
        public void WildcardCompare(string text, string filter, bool expected)
        {
            Assert.Equal(expected, PrileRex.Core.DataModel.StringComparer.Compare(text, filter));
        }

        [Fact]
        public void AnyOfSeveralFiltersMatches()
        {
            Assert.True(PrileRex.Core.DataModel.StringComparer.Compare("mstsc.exe", new[] { "calc*", "*tsc.exe" }));
            Assert.False(PrileRex.Core.DataModel.StringComparer.Compare("mstsc.exe", new string[0]));
        }
    }
}
