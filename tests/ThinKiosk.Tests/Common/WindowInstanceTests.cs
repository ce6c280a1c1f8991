using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using ThinKiosk.Common.UI;
using Xunit;

namespace ThinKiosk.Tests.Common
{
    // J003.3: the form is created on its own thread with its own message loop, and exists when the
    // constructor returns.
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
                // Under Mono a second thread's loop ends only through its context's main form; one
                // left running on the shared display takes the X events later tests' windows wait for.
                var ended = instance.DisposedEvent;
                instance.Invoke(() =>
                {
                    const BindingFlags any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Static | BindingFlags.Instance;
                    var mwf = typeof(Application).GetNestedType("MWFThread", any)?.GetProperty("Current", any).GetValue(null);
                    var context = (ApplicationContext)mwf?.GetType().GetProperty("Context", any).GetValue(mwf);
                    if (context != null) context.MainForm = form;
                    Application.ExitThread();
                });
                Assert.True(ended.WaitOne(5000));
            }
        }
    }
}
