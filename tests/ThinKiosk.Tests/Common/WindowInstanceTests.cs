using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using ThinKiosk.Common.UI;
using Xunit;

namespace ThinKiosk.Tests.Common
{
    // J003.3: the form is created on its own thread with its own message loop, and exists when the
    // constructor returns; closing it ends the loop.
    public class WindowInstanceTests
    {
        public class Probe : Form
        {
            public Probe(string title) { Text = title; }
        }

        [Fact]
        public void FormRunsOnItsOwnThread()
        {
            using (var instance = new WindowInstance<Probe>("probe"))
            {
                var form = instance.Window;
                Assert.Equal("probe", form.Text);
                int thread = (int)form.Invoke(new System.Func<int>(() => Thread.CurrentThread.ManagedThreadId));
                Assert.NotEqual(Thread.CurrentThread.ManagedThreadId, thread);
                // Closing the form ends its message loop; a loop left running would take X events from the other tests' windows.
                // Mono posts the quit of a loop with no main form to the process's first UI thread, so the loop is given its form first.
                var ended = instance.DisposedEvent;
                instance.Invoke(() =>
                {
                    var thread = typeof(Application).GetNestedType("MWFThread", BindingFlags.NonPublic)?.GetProperty("Current", BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic)?.GetValue(null);
                    var context = (ApplicationContext)thread?.GetType().GetProperty("Context", BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic)?.GetValue(thread);
                    if (context != null) context.MainForm = form;
                    form.Close();
                });
                Assert.True(ended.WaitOne(5000));
            }
        }
    }
}
