using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace ThinKiosk.KioskBar.Core.ComponentModel
{
    internal static class SynchronizeInvokeExtender
    {
        /// <summary>
        /// Safely execute a method on the create thread.
        /// </summary>
        /// <param name="action">The method to execute.</param>
        /// <remarks>
        /// Supports UI and non-UI Threads.
        /// </remarks>
        public static void SafeInvoke(this ISynchronizeInvoke source, Action action)
        {
            Control control = source as Control;
            // A non-Control source is always run; a Control that is disposed or being disposed is
            // skipped silently.
            if (control == null || !(control.IsDisposed || control.Disposing))
            {
                if (source.InvokeRequired)
                {
                    try
                    {
                        // Invoke blocks until the action has run on the thread that owns the
                        // source.
                        source.Invoke(action, null);
                    }
                    catch (System.ObjectDisposedException)
                    {
                        // Ignored for graceful control closures.
                    }
                    catch // Throw anything else
                    {
                        throw;
                    }
                }
                else
                {
                    action();
                }
            }
        }

    }
}
