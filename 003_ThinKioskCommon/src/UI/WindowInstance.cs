using System;
using System.Threading;
using System.Windows.Forms;

namespace ThinKiosk.Common.UI
{
    /// <summary>
    /// Creates the form on its own background thread with its own message loop, and returns once
    /// the form exists.
    /// </summary>
    public sealed class WindowInstance<TUnknownType> : IDisposable where TUnknownType : Form
    {
        public WindowInstance(params object[] args)
        {
            // Lets the constructor wait until Window has been set on the other thread.
            ManualResetEvent createdEvent = new ManualResetEvent(false);
            Exception creationError = null;
            Thread uiThread = new Thread(() =>
            {
                Application.EnableVisualStyles();
                Application.SetCompatibleTextRenderingDefault(false);
                context = new InternalContext();
                try
                {
                    if (args == null || args.Length == 0)
                    {
                        this.Window = (TUnknownType)Activator.CreateInstance(typeof(TUnknownType));
                    }
                    else
                    {

                        // With constructor arguments, the form type must have a matching constructor
                        // or creation throws on the background thread.
                        this.Window = (TUnknownType)Activator.CreateInstance(typeof(TUnknownType), args);
                    }
                    // Reading Handle creates the window on this thread, so Invoke from other threads
                    // works before the form is shown.
                    IntPtr handle = this.Window.Handle;
                }
                catch (Exception ex)
                {
                    creationError = ex;
                    createdEvent.Set();
                    return;
                }
                this.Window.FormClosed += (object sender, FormClosedEventArgs eventArgs) =>
                {
                    // Clearing Window makes IsDisposed true once the user closes the form; the
                    // closing form made the loop's main form ends the message loop when its window
                    // goes. (Under Mono, ExitThread on a loop without a main form posts its quit to
                    // the first UI thread, and with one it posts a second quit that ends the next
                    // loop on this thread at once.)
                    context.MainForm = (Form)sender;
                    this.Window = default(TUnknownType);
                };
                // Reset before releasing the constructor, so waiters see the loop as running.
                DisposedEvent.Reset();
                createdEvent.Set();
                Application.Run(context);
                // Signalled when the message loop ends, after the form is closed.
                try
                {
                    DisposedEvent?.Set();
                }
                catch (ObjectDisposedException) { }
            });
            uiThread.SetApartmentState(ApartmentState.STA);
            uiThread.IsBackground = true;
            uiThread.Start();
            createdEvent.WaitOne();
            if (creationError != null)
                throw creationError;
        }

        private InternalContext context;

        public ManualResetEvent DisposedEvent { get; private set; } = new ManualResetEvent(false);

        ~WindowInstance()
        {
            this.Dispose();
        }

        public void Dispose()
        {
            if (!IsDisposed)
            {
                try
                {
                    TUnknownType window = this.Window;
                    // As on FormClosed, the form made the loop's main form ends the loop when it
                    // goes (under Mono ExitThread would end the first UI thread's loop instead).
                    this.Invoke(() =>
                    {
                        context.MainForm = window;
                        window.Dispose();
                    });
                    DisposedEvent.Set();
                    DisposedEvent.Dispose();
                }
                catch { }
                this.Window = default(TUnknownType);
                // DisposedEvent becomes null after Dispose, so callers must check IsDisposed
                // before using it.
                this.DisposedEvent = null;
            }
        }

        /// <summary>
        /// True as soon as the form closes, even before Dispose is called.
        /// </summary>
        public bool IsDisposed => this.Window == null;

        public TUnknownType Window { get; private set; }

        /// <summary>
        /// Runs the action on the form's thread while the form exists, otherwise on the caller's
        /// thread.
        /// </summary>
        public void Invoke(Action action)
        {
            if (this.Window != null)
            {
                if (this.Window.InvokeRequired)
                    this.Window.Invoke(action);
                else
                    action();
            }
            else
            {
                action();
            }
        }

        class InternalContext : ApplicationContext
        {
            public void Close()
            {
                this.ExitThread();
            }
        }
    }
}
