using System.Collections.Generic;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using ThinKiosk.Common.QuickFind;
using Xunit;

namespace ThinKiosk.Tests.Common
{
    // Enter in the filter searches every registered source; the first result is selected,
    // Next selects the following one, Close ends the search.
    public class QuickFindTests
    {
        class Source : ISearchableObject
        {
            public readonly List<string> Calls = new List<string>();
            public System.Action<string> Begun;
            public string Category => "Apps";
            public void BeginSearch(int id, string filter, SearchResultCallback resultCallback, CancellationToken cancellationToken)
            {
                Calls.Add("begin " + filter);
                resultCallback("k1", filter + " one", "App");
                resultCallback("k2", filter + " two", "App");
                Begun?.Invoke(filter);
            }
            public void Select(int id, object key) => Calls.Add("select " + key);
            public void Activate(int id, object key) => Calls.Add("activate " + key);
            public void EndSearch(int id) => Calls.Add("end");
        }

        static object Field(object o, string name) => o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);
        static void Call(object o, string name, params object[] args) => o.GetType().GetMethod(name, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(o, args);

        [Fact]
        public void EnterSearchesAndNextSelectsTheFollowingResult()
        {
            var source = new Source();
            using (var control = new QuickFindControl())
            {
                control.SearchableObjects.Add(source);
                ((DevExpress.XtraEditors.TextEdit)Field(control, "textEditFilter")).EditValue = "cal";
                Call(control, "textEditFilter_KeyDown", null, new KeyEventArgs(Keys.Return));
                Call(control, "buttonNext_Click", null, System.EventArgs.Empty);
                Call(control, "buttonClose_Click", null, System.EventArgs.Empty);
            }
            // A search first ends the round before it.
            Assert.Equal(new[] { "end", "begin cal", "select k1", "select k2", "end" }, source.Calls);
        }

        [Fact]
        public void SearchStartedWhileResultsStreamInEndsTheEarlierSearch()
        {
            var first = new Source();
            var second = new Source();
            using (var control = new QuickFindControl())
            {
                control.SearchableObjects.Add(first);
                control.SearchableObjects.Add(second);
                var filter = (DevExpress.XtraEditors.TextEdit)Field(control, "textEditFilter");
                // The user types a new text and presses Enter while the first source reports "cal".
                first.Begun = text =>
                {
                    if (text == "cal")
                    {
                        filter.EditValue = "note";
                        Call(control, "textEditFilter_KeyDown", null, new KeyEventArgs(Keys.Return));
                    }
                };
                filter.EditValue = "cal";
                Call(control, "textEditFilter_KeyDown", null, new KeyEventArgs(Keys.Return));
            }
            Assert.Equal(new[] { "end", "end", "begin note" }, second.Calls);
            Assert.Equal(new[] { "end", "begin cal", "end", "begin note", "select k1" }, first.Calls);
        }
    }
}
