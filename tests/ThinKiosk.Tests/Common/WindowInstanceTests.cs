using System.Threading;
using System.Windows.Forms;
using ThinKiosk.Common.UI;
using Xunit;

namespace ThinKiosk.Tests.Common
{
    // The form is created on its own thread with its own message loop, and exists when the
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
                // Closing the form ends its thread's loop; one left running on the shared display takes the X
                // events later tests' windows wait for.
                var ended = instance.DisposedEvent;
                instance.Invoke(() => form.Close());
                Assert.True(ended.WaitOne(60000));
            }
        }

        [Fact]
        public void DisposeOfAnOpenFormEndsItsThread()
        {
            var instance = new WindowInstance<Probe>("probe");
            var thread = (Thread)instance.Window.Invoke(new System.Func<Thread>(() => Thread.CurrentThread));
            instance.Dispose();
            Assert.True(thread.Join(60000), "the form's thread still ran 60 s after Dispose");
        }

        [Fact]
        public void FormThatCannotBeCreatedFailsTheConstructor()
        {
            // Probe has no constructor without arguments.
            var creation = System.Threading.Tasks.Task.Run(() => new WindowInstance<Probe>());
            Assert.Throws<System.AggregateException>(() => creation.Wait(60000));
        }
    }
}
