using System;
using System.Windows.Forms;

using PrileRex.Core.Internal;

namespace PrileRex.Core.Threading
{
    /// <summary>
    /// Provides internal message pumping support for all non-window related managed threads.
    /// </summary>
    public partial class MessagePump : ObservableThread, IDisposable
    {
        #region Construction & Destruction

        /// <summary>
        /// Initialises a new instance of the MessagePump class.
        /// </summary>
        public MessagePump()
        {
            // A zero handle makes OnThreadRun skip the message loop until CreateWindow assigns a
            // real window.
            Handle = IntPtr.Zero;
        }

        #endregion

        #region Overrides

        /// <summary>
        /// Handler method for raising the ThreadStarting event. This is the entry point to a managed thread instance.
        /// </summary>
        /// <param name="context">The managed thread context associated with the current thread.</param>
        protected override void OnThreadStart(ThreadContext context)
        {
            // Internally create a window handle so that we may listen for window messages.
            CreateWindow(context);

            // Invoke the base method.
            base.OnThreadStart(context);
        }

        /// <summary>
        /// Handler method for raising the ThreadRunning event.
        /// </summary>
        /// <param name="context">The managed thread context associated with the current thread.</param>
        protected override void OnThreadRun(ThreadContext context)
        {
            // Wait for the startup event.
            base.OnThreadRun(context);

            // Validate window handle
            if (Handle != IntPtr.Zero)
            {
                // define the necessary structures for the process invocation.
                var waitHandles = new[] { context.CancellationToken.WaitHandle.SafeWaitHandle.DangerousGetHandle() };
                // A single MSG structure is reused for every PeekMessage call in the loop.
                NativeMethods.MSG msg = new NativeMethods.MSG();

                // Define the state of the processing loop.
                var looping = true;

                // Begin execution..
                while (looping && !context.CancellationToken.IsCancellationRequested)
                {
                    // Wait on external and internal alert handles.
                    uint result = NativeMethods.MsgWaitForMultipleObjects(1, waitHandles, false, uint.MaxValue
                        , NativeMethods.WakeMaskFlags.QS_ALLINPUT);

                    // Check for cancellation...
                    if (result == 0)
                    {
                        // Index 0 is the cancellation token's wait handle, so the token was
                        // signalled and the loop ends without draining the remaining messages.
                        looping = false;
                        // Returning here skips nothing, because cleanup of the window happens in
                        // OnThreadStop.
                        return;
                    }

                    // Check for message...
                    if (result > 0)
                    {
                        // Process all pending messages...
                        while (NativeMethods.PeekMessage(ref msg, IntPtr.Zero, 0, 0, NativeMethods.PeekMessageParams.PM_REMOVE))
                        {
                            // Break loop on internal exit.
                            if (msg.message == (uint)NativeMethods.WindowMessages.WM_QUIT)
                            {
                                // WM_QUIT is not dispatched; ending the drain loop here stops the
                                // outer loop as well.
                                looping = false;
                                // Any messages still queued after WM_QUIT are left unprocessed.
                                break;
                            }

                            // Dispatch the message.
                            NativeMethods.DispatchMessage(ref msg);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Handler method for raising the ThreadCancelled event.
        /// </summary>
        /// <param name="context">The managed thread context associated with the current thread.</param>
        protected override void OnThreadCancel(ThreadContext context)
        {
            // Invoke base method.
            base.OnThreadCancel(context);

            // Post an internal message to exit the loop.
            if (context.ThreadId != 0)
            {
                // WM_QUIT is posted to the thread's queue, not the window, so the PeekMessage loop
                // sees it even while blocked in MsgWaitForMultipleObjects. A ThreadId of 0 means
                // no thread is running yet, so nothing is posted.
                NativeMethods.PostThreadMessage(context.ThreadId, NativeMethods.WindowMessages.WM_QUIT, UIntPtr.Zero, IntPtr.Zero);
            }
        }

        /// <summary>
        /// Handler method for raising the ThreadEnded event. This is the exit point of a managed thread instance.
        /// This method will always be invoked regardless of exceptions raised or execution state.
        /// </summary>
        /// <param name="context">The managed thread context associated with the current thread.</param>
        protected override void OnThreadStop(ThreadContext context)
        {
            // Invoke the base method.
            base.OnThreadStop(context);

            // Destroy the internal window instance.
            DestroyWindow();
        }

        #endregion
    }

    public partial class MessagePump
    {
        #region Properties

        /// <summary>
        /// Gets a handle associated wit the internal window handle.
        /// </summary>
        protected IntPtr Handle { get; set; }

        /// <summary>
        /// The window is created on the pump thread in OnThreadStart, so its messages are delivered
        /// to that thread's queue.
        /// </summary>
        private MessageWindow Window { get; set; }

        #endregion

        #region Methods

        /// <summary>
        /// Handler method for receiving thread-specific messages.
        /// </summary>
        /// <param name="msg">The message data.</param>
        protected virtual void WndProc(ref Message msg)
        {
        }

        /// <summary>
        /// This runs on the worker thread before the loop, because a window's messages go to the
        /// thread that created it. A second call keeps the existing window.
        /// </summary>
        protected virtual void CreateWindow(ThreadContext context)
        {
            // Validate native window instance.
            if (Window == null)
            {
                // WndProc is passed as a delegate, so overrides in derived types receive the
                // window's messages.
                Window = new MessageWindow(WndProc);
                // Handle is cached so the run loop can test it without touching Window.
                Handle = Window.Handle;
            }
        }

        /// <summary>
        /// Releases the internal <see cref="NativeWindow"/> instance.
        /// </summary>
        protected virtual void DestroyWindow()
        {
            // Validate native window instance.
            if (Window != null)
            {
                // Handle is cleared before the native window is destroyed, so a reader never sees
                // a handle that has already been released.
                Handle = IntPtr.Zero;
                // This runs on the pump thread from OnThreadStop, the same thread that created the
                // window.
                Window.DestroyHandle();
                // Setting Window to null lets a later restart create a fresh window.
                Window = null;
            }
        }
        #endregion
    }
}
