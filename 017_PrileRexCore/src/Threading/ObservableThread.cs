using System;
using System.Threading;

namespace PrileRex.Core.Threading
{
    /// <summary>
    /// Represents a managed thread instance that will raise events during its entire runtime execution.
    /// </summary>
    public partial class ObservableThread : IDisposable
    {
        #region Events

        /// <summary>
        /// Occurs when the internal thread instance begins execution.
        /// </summary>
        public event EventHandler<ObservableThreadEventArgs> ThreadStarted;

        /// <summary>
        /// Occurs during the thread's cyclic execution.
        /// </summary>
        public event EventHandler<ObservableThreadEventArgs> ThreadRunning;

        /// <summary>
        /// Occurs when an exception is raised within the thread's internal loop.
        /// </summary>
        public event EventHandler<ObservableThreadExceptionEventArgs> ThreadException;

        /// <summary>
        /// Occurs when the thread's cancellation has been requested.
        /// </summary>
        public event EventHandler<ObservableThreadEventArgs> ThreadCancelled;

        /// <summary>
        /// Occurs when the internal thread instance ends execution.
        /// </summary>
        public event EventHandler<ObservableThreadEventArgs> ThreadEnded;

        #endregion

        #region Operators

        /// <summary>
        /// Handler method to allow derived types to provide custom thread processing support.
        /// This method is invoked by the internal thread instance when the Start method is invoked.
        /// </summary>
        /// <param name="context">The managed thread context associated with the current thread.</param>
        protected virtual void OnThreadStart(ThreadContext context)
        {
            // Raise the ThreadStarted event.
            ThreadStarted?.Invoke(this, new ObservableThreadEventArgs(context));
        }

        /// <summary>
        /// Handler method to allow derived types to provide custom thread processing support.
        /// This method is invoked by the internal thread instance at the start of the processing loop phase.
        /// </summary>
        /// <param name="context">The managed thread context associated with the current thread.</param>
        protected virtual void OnThreadRun(ThreadContext context)
        {
            // Raise the ThreadRunning event.
            ThreadRunning?.Invoke(this, new ObservableThreadEventArgs(context));
        }

        /// <summary>
        /// Handler method to allow derived types to provide custom thread processing support.
        /// This method is invoked when the cancellation has been requested or acknowledged.
        /// </summary>
        /// <param name="context">The managed thread context associated with the current thread.</param>
        protected virtual void OnThreadCancel(ThreadContext context)
        {
            // Raise the ThreadCancelled event.
            ThreadCancelled?.Invoke(this, new ObservableThreadEventArgs(context));
        }

        /// <summary>
        /// Handler method to allow derived types to provide custom thread processing support.
        /// This method is invoked when an exception is raised within the processing loop phase.
        /// If the phase completes without an exception, this method will be ignored.
        /// </summary>
        /// <param name="context">The managed thread context associated with the current thread.</param>
        /// <param name="exception">The source exception raised within the managed threads execution.</param>
        protected virtual void OnThreadException(ThreadContext context, Exception exception)
        {
            // Raise the ThreadException event.
            ThreadException?.Invoke(this, new ObservableThreadExceptionEventArgs(context, exception));
        }

        /// <summary>
        /// Handler method to allow derived types to provide custom thread processing support.
        /// This method is always invoked at the end of the managed threads execution phase.
        /// </summary>
        /// <param name="context">The managed thread context associated with the current thread.</param>
        protected virtual void OnThreadStop(ThreadContext context)
        {
            // Raise the ThreadEnded event.
            ThreadEnded?.Invoke(this, new ObservableThreadEventArgs(context));
        }

        #endregion
    }

    partial class ObservableThread
    {
        #region Construction

        /// <summary>
        /// Initialises a new instance of the ObservableThread class.
        /// </summary>
        public ObservableThread()
        {
            // Allocate and initialise lifetime events.
            threadStartedEvent = new ManualResetEvent(false);
            // Both events start unsignalled; Start resets them again before each run.
            threadEndedEvent = new ManualResetEvent(false);
        }

        /// <summary>
        /// Finaliser for the <see cref="ObservableThread"/> class.
        /// </summary>
        ~ObservableThread()
        {
            // Invoke dispose logic within the finaliser.
            Dispose();
        }

        #endregion

        #region Destruction

        /// <summary>
        /// Releases all resources used by this instance.
        /// </summary>
        public virtual void Dispose()
        {
            // Avoid deconstructing more than once.
            if (!IsDisposed)
            {
                // Verify cancellation/thread end.
                Stop(true);

                // Immediately invalidate managed instance.
                IsDisposed = true;

                // Dispose of wait handles.
                threadStartedEvent?.Dispose();
                // The field is set to null after disposal so repeated or finaliser-driven calls
                // skip it.
                threadStartedEvent = null;

                // A null check is needed because a finaliser run after an explicit Dispose may
                // find the field already cleared.
                threadEndedEvent?.Dispose();
                // Clearing the field makes the later threadEndedEvent?.WaitOne in Stop a no-op
                // instead of a call on a disposed handle.
                threadEndedEvent = null;
            }
        }

        #endregion

        #region Properties

        /// <summary>
        /// Gets a value that indicates the release state of the current instance.
        /// </summary>
        public bool IsDisposed { get; private set; }

        /// <summary>
        /// Gets a value that indicates when the current thread is executing.
        /// </summary>
        public bool IsRuning { get { return activeContext != null; } }

        #endregion

        #region Methods

        /// <summary>
        /// Invokes execution of the current managed thread instance.
        /// </summary>
        public void Start()
        {
            // Passing false returns as soon as the thread has been started, without waiting for it
            // to initialise.
            Start(false);
        }

        /// <summary>
        /// Invokes execution of the current managed thread instance.
        /// </summary>
        /// <param name="wait">
        /// A true value to wait for the initialisation of the thread before returning control to the calling thread.
        /// </param>
        public void Start(bool wait)
        {
            // Check instance is in idle state.
            if (!IsDisposed && !IsRuning)
            {
                // Reset wait events.
                threadStartedEvent.Reset();
                // Resetting both events clears any signal left over from a previous run, so Stop
                // waits on this run only.
                threadEndedEvent.Reset();

                // Create the context before the thread starts so IsRuning reports the run at once.
                activeContext = new ThreadContext();

                // Start execution of the internal thread.
                activeThread = new Thread(ThreadProcessHandler);
                // The thread is a foreground thread by default, so it keeps the process alive
                // until it ends.
                activeThread.Start();

                // Validate wait condition.
                if (wait)
                {
                    // Wait for the startup event to complete its processing phase.
                    threadStartedEvent.WaitOne();
                }
            }
        }

        /// <summary>
        /// Invokes cancellation of the current managed thread instance.
        /// </summary>
        public void Stop()
        {
            // Passing false requests cancellation and returns immediately.
            Stop(false);
        }

        /// <summary>
        /// Invokes cancellation of the current managed thread instance.
        /// </summary>
        /// <param name="wait">
        /// A true value to wait for the internal thread to end before returning control to the calling thread.
        /// </param>
        public void Stop(bool wait)
        {
            // -1 waits with no timeout; 0 requests cancellation without waiting.
            Stop(wait ? -1 : 0);
        }

        /// <summary>
        /// Invokes cancellation of the current managed thread instance.
        /// </summary>
        /// <param name="timeout">
        /// The amount of time to wait for the internal thread to end before returning control to the calling thread.
        /// If elapsed, the thread will be forcefully aborted.
        /// </param>
        public void Stop(TimeSpan timeout)
        {
            // A timeout over about 24.8 days overflows the int cast.
            Stop((int)timeout.TotalMilliseconds);
        }

        /// <summary>
        /// Invokes cancellation of the current managed thread instance.
        /// </summary>
        /// <param name="timeout">
        /// The number of milliseconds to wait for the internal thread to end before returning control to the calling thread.
        /// If elapsed, the thread will be forcefully aborted.
        /// </param>
        public void Stop(int timeout)
        {
            // Check instance is in running state.
            var context = activeContext;
            if (!IsDisposed && context != null)
            {
                // Validate cancellation and notify of cancellation event.
                if (!context.CancellationToken.IsCancellationRequested)
                {
                    // Invoke cancellation event notification.
                    OnThreadCancel(context);

                    // Request internal cancellation.
                    context.Cancel();
                }

                // Validate blocking process and wait for instance thread end.
                if (timeout > 0)
                {
                    // Wait for the shutdown event to complete its processing phase.
                    if (!threadEndedEvent?.WaitOne(timeout) == true)
                    {
                        // Forcefully abort execution.
                        try
                        {
                            // Thread.Abort is used only when the thread fails to end within the
                            // timeout. Its exceptions are ignored so the forced cleanup below
                            // still runs.
                            activeThread.Abort();
                        }
                        catch { }

                        // Invoke explicit ThreadEnded event.
                        try
                        {
                            // ThreadEnded is raised here because the aborted thread may not reach
                            // its own finally block; if it does, the handlers can run twice.
                            OnThreadStop(context);
                        }
                        catch { }

                        // Release active thread handles.
                        activeThread = null;
                        // Clearing the context lets IsRuning become false, so Start can be called
                        // again.
                        activeContext = null;

                        // Notify system of thread abort.
                        threadEndedEvent.Set();
                    }
                }
                //wait for thread end with no timeout.
                else if (timeout < 0)
                {
                    // Wait for the shutdown event to complete its processing phase.
                    threadEndedEvent?.WaitOne();
                }
            }
        }

        #endregion

        #region Barriers

        /// <summary>
        /// Entry point of the internal thread instance, which runs the start, run, cancel and stop phases.
        /// </summary>
        private void ThreadProcessHandler()
        {
            // The outer try makes sure the finally block always runs OnThreadStop and signals
            // threadEndedEvent, even if setup throws.
            try
            {
                // Define the state of the internal process.
                var onlyInitialised = false;

                // Use the execution context created by Start, or create one if none exists.
                activeContext = activeContext ?? new ThreadContext();

                // Notifies the starting thread of thread invocation.
                threadStartedEvent.Set();

                // Initialise the process.
                try
                {
                    // Invoke startup method.
                    OnThreadStart(activeContext);

                    // Process looping logic.
                    if (!activeContext.CancellationToken.IsCancellationRequested)
                        OnThreadRun(activeContext);
                }
                catch (Exception ex)
                {
                    // Set global cancellation.
                    onlyInitialised = true;
                    // After an exception the run is treated as cancelled, and OnThreadCancel is
                    // skipped for this run.
                    activeContext.Cancel();

                    // Notify event of an exception.
                    OnThreadException(activeContext, ex);
                }

                // Validate cancellation event.
                if (!onlyInitialised)
                {
                    // Cancellation is reported only if the run ended because of a cancel request,
                    // not when it ended normally.
                    if (activeContext.CancellationToken.IsCancellationRequested)
                    {
                        // Process the exit phase.
                        OnThreadCancel(activeContext);
                    }
                }
            }
            catch (Exception ex)
            {
                // activeContext may still be null here if ThreadContext construction threw.
                OnThreadException(activeContext, ex);
            }
            finally
            {
                // Execute cleanup logic.
                try
                {
                    // Invoke cleanup method.
                    OnThreadStop(activeContext);
                }
                catch { }

                // Release active thread handles.
                activeThread = null;
                // Both fields are cleared before threadEndedEvent is set, so a waiter in Stop sees
                // the instance as idle once it resumes.
                activeContext = null;

                // Release stop thread event.
                threadEndedEvent.Set();
            }
        }

        #endregion

        #region Locals 

        /// <summary>
        /// This event is set once the context exists, not after OnThreadStart finishes, so
        /// Start(true) can return before start-up completes.
        /// </summary>
        private ManualResetEvent threadStartedEvent;
        /// <summary>
        /// This event is set last, after cleanup, and is what Stop waits on.
        /// </summary>
        private ManualResetEvent threadEndedEvent;

        /// <summary>
        /// A non-null context is what IsRuning reports as a running thread.
        /// </summary>
        private ThreadContext activeContext;
        /// <summary>
        /// The thread is kept only so Stop can abort it on timeout.
        /// </summary>
        private Thread activeThread;

        #endregion
    }
}
