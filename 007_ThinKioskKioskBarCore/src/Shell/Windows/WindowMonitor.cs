/*
 * Tracks the desktop's top-level windows for the shell and reports their lifecycle through events.
 * Two sources feed it: shell hook messages arriving in WndProc and WinEvent callbacks in
 * WindowEventHookHandler. Each is turned into an action on a single queue, and one worker task
 * runs the actions in arrival order, keeps activeHandlesList current and raises the six window
 * events. OnThreadStart installs the hooks and seeds the list from the windows that already exist;
 * OnThreadStop removes the hooks and empties the list. Minimize requests are answered by moving
 * the window's target rectangle off-screen.
 */
namespace ThinKiosk.KioskBar.Core.Shell.Windows
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Runtime.InteropServices;
    using System.Threading.Tasks;
    using System.Windows.Forms;
    using PrileRex.Core.Threading;
    using ThinKiosk.KioskBar.Core.Internal;

    internal sealed class WindowMonitor : MessagePump, IDisposable
    {
        /// <summary>
        /// -32000 matches the position Windows gives to minimized windows;
        /// ProcessWindowMinimizeEvent moves the top-left corner of the minimize rectangle here.
        /// </summary>
        private const int DefaultWindowMinimizedLeft = -32000;
        private const int DefaultWindowMinimizedTop = -32000;
        /// <summary>
        /// Message id returned by RegisterWindowMessage for "SHELLHOOK". Shell notifications arrive
        /// in WndProc with this id, with their kind in WParam and the window handle or data pointer
        /// in LParam.
        /// </summary>
        private readonly int registeredShellMessage;
        /// <summary>
        /// Known windows. Guarded by locking the list itself, since the worker task, the monitor
        /// thread and ActiveHandles callers all touch it.
        /// </summary>
        private readonly List<WindowHandle> activeHandlesList = new List<WindowHandle>();
        /// <summary>
        /// Kept in a field so that the delegate passed to SetWinEventHook stays reachable for the
        /// garbage collector for as long as the native hooks may call it.
        /// </summary>
        private NativeMethods.WinEventProc eventDelegate;
        /// <summary>
        /// Hook for the object event range. It is zero when not installed, which lets OnThreadStart
        /// install it only once and OnThreadStop unhook only what exists.
        /// </summary>
        private IntPtr hHookEvents = IntPtr.Zero;
        /// <summary>
        /// Separate hook for foreground changes, which lie outside the object event range.
        /// </summary>
        private IntPtr hActiveWndEvent = IntPtr.Zero;
        /// <summary>
        /// False until seeding in OnThreadStart has finished, and false again after OnThreadStop;
        /// it switches ActiveHandles between the tracked list and a fresh enumeration.
        /// </summary>
        private bool useActiveHandlesList;
        /// <summary>
        /// Windows whose show handling threw NullReferenceException; such a window is retried when
        /// a child AppWindow or CoreWindow shows. Only queued actions use it, so only the worker
        /// touches it.
        /// </summary>
        private readonly List<IntPtr> appXRetryList = new List<IntPtr>();
        /// <summary>
        /// Only touched from the queue worker and the enqueueing thread, under a lock on the queue;
        /// the loop relies on a single worker running at a time.
        /// </summary>
        private readonly Queue<Action> eventQueue = new Queue<Action>(2048);
        /// <summary>
        /// True while a worker task owns the queue. It is set and cleared only under the queue's
        /// lock, so at most one worker runs.
        /// </summary>
        private volatile bool isProcessingEvents = false;

        public WindowMonitor()
        {
            // Must be assigned before OnThreadStart, which passes it to both hooks.
            eventDelegate = WindowEventHookHandler;

            // Register for Shell hook messages
            registeredShellMessage = NativeMethods.RegisterWindowMessage("SHELLHOOK");

            DebugHelper.Trace($"Window monitor created (event = {eventDelegate != null}, message = {registeredShellMessage})", ".ctor");
        }

        public bool AutoHideTaskbars
        {
            get;
            set;
        } = true;

        /// <summary>
        /// Before the monitor thread has started, or after it stops, this falls back to a fresh
        /// enumeration of all windows. The list is handed out as a copy taken under its lock, so
        /// enumerating it never meets the monitor's own changes.
        /// </summary>
        public IEnumerable<WindowHandle> ActiveHandles
        {
            get
            {
                lock (activeHandlesList)
                {
                    return useActiveHandlesList ? activeHandlesList.ToArray() : WindowHandle.GetAllWindows();
                }
            }
        }

        /// <summary>
        /// Events raised by queued actions run on the worker task; those raised while seeding in
        /// OnThreadStart run on the thread that calls it. WindowCreate is raised once each time a
        /// window enters the list, WindowShow on every show event.
        /// </summary>
        public event EventHandler<WindowMonitorEventArgs> WindowCreate;

        public event EventHandler<WindowMonitorEventArgs> WindowShow;

        public event EventHandler<WindowMonitorEventArgs> WindowUpdate;

        public event EventHandler<WindowMonitorEventArgs> WindowFlashNotify;

        public event EventHandler<WindowMonitorEventArgs> WindowFocus;

        public event EventHandler<WindowMonitorEventArgs> WindowDestroy;

        ~WindowMonitor()
        {
            // Disposes through the same path as an explicit call, which also stops the thread and
            // its hooks.
            Dispose();
        }

        public override void Dispose()
        {
            // IsDisposed guards against running Stop and the base dispose a second time when both
            // an explicit call and the finalizer reach here.
            if (!IsDisposed)
            {
                DebugHelper.Trace("Disposing of window monitor", nameof(Dispose));
                Stop();
                base.Dispose();
            }
        }

        protected override void OnThreadStart(ThreadContext context)
        {
            DebugHelper.Trace("Window monitor thread starting", nameof(OnThreadStart));
            base.OnThreadStart(context);

            // The shell sends registeredShellMessage notifications only to registered windows, so
            // without a window handle no shell messages arrive.
            if (Handle != IntPtr.Zero)
            {
                // Register for Shell hook messages
                NativeMethods.RegisterShellHookWindow(Handle);
            }

            // WINEVENT_SKIPOWNPROCESS drops events for this process's own windows, so these are
            // never reported through the hooks.
            NativeMethods.WinEventHookFlags flags =
                NativeMethods.WinEventHookFlags.WINEVENT_SKIPOWNPROCESS;

            if (hHookEvents == IntPtr.Zero)
            {
                // Thread and process ids of 0 hook all processes. The range from
                // EVENT_OBJECT_CREATE to EVENT_OBJECT_UNCLOAKED delivers every object event
                // between them, and WindowEventHookHandler ignores the events it does not map.
                hHookEvents = NativeMethods.SetWinEventHook(
                    NativeMethods.WinEvents.EVENT_OBJECT_CREATE,
                    NativeMethods.WinEvents.EVENT_OBJECT_UNCLOAKED,
                    IntPtr.Zero, eventDelegate, 0, 0, flags
                );
            }
            if (hActiveWndEvent == IntPtr.Zero)
            {
                hActiveWndEvent = NativeMethods.SetWinEventHook(
                    NativeMethods.WinEvents.EVENT_SYSTEM_FOREGROUND,
                    NativeMethods.WinEvents.EVENT_SYSTEM_FOREGROUND,
                    IntPtr.Zero, eventDelegate, 0, 0, flags
                );
            }

            DebugHelper.Trace($"Window monitor thread: hook = {hHookEvents.ToString("X")}, event = {hActiveWndEvent.ToString("X")}", 
                              nameof(OnThreadStart));

            // The list is cleared under the lock before seeding. Each existing window is then
            // added and announced with WindowCreate followed by WindowShow, as a live window would
            // be.
            lock (activeHandlesList)
            {
                activeHandlesList.Clear();
            }
            foreach (var handle in WindowHandle.GetAllWindows())
            {
                lock (activeHandlesList)
                {
                    activeHandlesList.Add(handle);
                }
                WindowCreate?.Invoke(this, new WindowMonitorEventArgs(handle));
                WindowShow?.Invoke(this, new WindowMonitorEventArgs(handle));
            }
            // Set only after seeding, so until then ActiveHandles returns a full enumeration
            // instead of a partly filled list.
            useActiveHandlesList = true;

            DebugHelper.Trace("Window monitor thread start complete", nameof(OnThreadStart));
        }

        protected override void OnThreadStop(ThreadContext context)
        {
            DebugHelper.Trace($"Window monitor thread stop: hook = {hHookEvents.ToString("X")}, event = {hActiveWndEvent.ToString("X")}, handle = {Handle.ToString("X")}", 
                              nameof(OnThreadStop));

            // The flag and the list change together under the lock, so ActiveHandles never sees
            // the list switched on but empty.
            lock (activeHandlesList)
            {
                useActiveHandlesList = false;
                activeHandlesList.Clear();
            }

            // Hooks are removed before the shell registration and the base stop. Zeroing the
            // fields lets a later OnThreadStart install them again.
            if (hHookEvents != IntPtr.Zero)
            {
                NativeMethods.UnhookWinEvent(hHookEvents);
                hHookEvents = IntPtr.Zero;
            }

            if (hActiveWndEvent != IntPtr.Zero)
            {
                NativeMethods.UnhookWinEvent(hActiveWndEvent);
                hActiveWndEvent = IntPtr.Zero;
            }

            if (Handle != IntPtr.Zero)
            {
                NativeMethods.DeregisterShellHookWindow(Handle);
            }

            base.OnThreadStop(context);
        }

        protected override void WndProc(ref Message msg)
        {
            // Only the registered shell message is handled here. Every other message, and every
            // shell notification except HSHELL_GETMINRECT, still goes on to base.WndProc.
            if (msg.Msg == registeredShellMessage)
            {
                switch ((NativeMethods.ShellHookMessages)(int)msg.WParam)
                {
                    // Returns early because ProcessWindowMinimizeEvent has already passed the
                    // message to base.WndProc itself before rewriting its data.
                    case NativeMethods.ShellHookMessages.HSHELL_GETMINRECT:
                        ProcessWindowMinimizeEvent(ref msg);
                        return;

                    // Redraw and replacement notifications are treated as updates; an update for
                    // an unknown window is handled as a show.
                    case NativeMethods.ShellHookMessages.HSHELL_REDRAW:
                    case NativeMethods.ShellHookMessages.HSHELL_WINDOWREPLACED:
                        ProcessWindowUpdateEvent(msg.LParam);
                        break;

                    case NativeMethods.ShellHookMessages.HSHELL_FLASH:
                        ProcessWindowFlashNotifyEvent(msg.LParam);
                        break;

                    case NativeMethods.ShellHookMessages.HSHELL_WINDOWACTIVATED:
                    // Both ordinary and full-screen activation notifications are handled as focus.
                    case NativeMethods.ShellHookMessages.HSHELL_RUDEAPPACTIVATED:
                        ProcessWindowFocusEvent(msg.LParam);
                        break;

                    case NativeMethods.ShellHookMessages.HSHELL_WINDOWDESTROYED:
                        ProcessWindowDestroyEvent(msg.LParam);
                        break;
                }
            }
            base.WndProc(ref msg);
        }

        private void WindowEventHookHandler(IntPtr hWinEventHook, uint eventType,
            IntPtr hWnd, int idObject, int idChild, uint dwEventThread,
            uint dwmsEventTime)
        {
            // Every event in the hooked ranges lands here regardless of idObject and idChild.
            // Events not listed below are ignored, and the processing methods filter by handle.
            NativeMethods.WinEvents winEvent = (NativeMethods.WinEvents)eventType;
            switch (winEvent)
            {
                case NativeMethods.WinEvents.EVENT_OBJECT_CREATE:
                case NativeMethods.WinEvents.EVENT_OBJECT_SHOW:
                case NativeMethods.WinEvents.EVENT_OBJECT_UNCLOAKED:
                    ProcessWindowShowEvent(hWnd);
                    break;

                case NativeMethods.WinEvents.EVENT_OBJECT_STATECHANGE:
                    ProcessWindowUpdateEvent(hWnd);
                    break;

                case NativeMethods.WinEvents.EVENT_OBJECT_DESTROY:
                // Hide and cloak go through the destroy path, which keeps the window listed while
                // it is still visible or minimized.
                case NativeMethods.WinEvents.EVENT_OBJECT_HIDE:
                case NativeMethods.WinEvents.EVENT_OBJECT_CLOAKED:
                    ProcessWindowDestroyEvent(hWnd);
                    break;

                case NativeMethods.WinEvents.EVENT_SYSTEM_FOREGROUND:
                    ProcessWindowFocusEvent(hWnd);
                    break;
            }
        }

        private void ProcessWindowMinimizeEvent(ref Message msg)
        {
            // Let the default handling run first
            base.WndProc(ref msg);

            // Move the window off-screen
            var shellHookInfo = (NativeMethods.SHELLHOOKINFO)Marshal.PtrToStructure(msg.LParam, typeof(NativeMethods.SHELLHOOKINFO));
            // LParam points to a SHELLHOOKINFO whose rectangle is rewritten in place. Example: rc
            // (100, 50)-(500, 350) gives width 400 and height 300 and becomes (-32000,
            // -32000)-(-31600, -31700), so only the position changes.
            var currRect = shellHookInfo.rc;
            var width = currRect.Right - currRect.Left;
            var height = currRect.Bottom - currRect.Top;
            shellHookInfo.rc.Left = DefaultWindowMinimizedLeft;
            shellHookInfo.rc.Right = DefaultWindowMinimizedLeft + width;
            shellHookInfo.rc.Top = DefaultWindowMinimizedTop;
            shellHookInfo.rc.Bottom = DefaultWindowMinimizedTop + height;
            // Passing false overwrites the existing block without freeing its old contents first.
            Marshal.StructureToPtr(shellHookInfo, msg.LParam, false);
        }

        private void ProcessWindowShowEvent(IntPtr hWnd)
        {
            // Handlers will run synchronously to the window events - ensuring that the correct z-order of the windows 
            QueueEventAction(
                () =>
                {
                    // Used only for the trace.
                    bool isWindow = NativeMethods.IsWindow(hWnd);

                    DebugHelper.Trace($"Window monitor: show event = {isWindow} (handle = 0x{hWnd.ToString("X")})", nameof(ProcessWindowShowEvent));

                    try
                    {
                        // TryCreateWindow returns true both for a window already listed and for a
                        // newly added one, raising WindowCreate only for the latter. WindowShow
                        // therefore fires on every show event for a tracked window.
                        if (TryCreateWindow(hWnd, out WindowHandle handleInformation) && (handleInformation != null))
                        {
                            DebugHelper.Trace($"Window monitor: new handle created (handle = 0x{handleInformation.Handle.ToString("X")})", nameof(ProcessWindowShowEvent));

                            WindowShow?.Invoke(this, new WindowMonitorEventArgs(handleInformation));
                        }
                        else if (WindowHelper.IsWindowClass(hWnd, "Windows.UI.Core.AppWindow",
                                                                  "Windows.UI.Core.CoreWindow"))
                        {
                            // This is an appX window class, we should check parent for window show notification
                            IntPtr hParent = NativeMethods.GetParent(hWnd);
                            // The parent is taken off the retry list before being retried, so it
                            // is retried once for each recorded failure. The recursive call only
                            // queues a new action, which runs after this one finishes.
                            if (appXRetryList.Contains(hParent))
                            {
                                appXRetryList.Remove(hParent);
                                ProcessWindowShowEvent(hParent);
                            }
                        }
                        else if (AutoHideTaskbars && TaskbarHelper.IsTaskbarWindow(hWnd))
                        {
                            // Taskbar detected, re-hide it
                            DebugHelper.Trace($"Window monitor: taskbar handle detected - resending hide", nameof(ProcessWindowShowEvent));
                            NativeMethods.ShowWindow(hWnd, NativeMethods.ShowWindowCommands.Hide);
                        }
                    }
                    catch (NullReferenceException)
                    {
                        // We found a window like Windows.UI.Core.CoreWindow with no attached UI - children will notify us of ShowEvent. Let's exclude retrying the event for those windows.
                        if (!appXRetryList.Contains(hWnd))
                        {
                            // Each handle is recorded once, and the show event for such a window
                            // is not retried until one of its children reports.
                            appXRetryList.Add(hWnd);
                        }
                    }
                }
            );
        }

        private void ProcessWindowUpdateEvent(IntPtr hWnd)
        {
            // Handlers will run synchronously to the window events - ensuring that the correct z-order of the windows 
            QueueEventAction(
                () =>
                {
                    // FindHandle also matches an AppXHandle, so an event for the hosted app window
                    // resolves to its tracked entry.
                    WindowHandle handleInformation = FindHandle(hWnd);

                    DebugHelper.Trace($"Window monitor: update event = {handleInformation != null} (handle = 0x{hWnd.ToString("X")})", 
                                      nameof(ProcessWindowUpdateEvent));

                    if (handleInformation != null)
                    {
                        // A tracked handle that is no longer a window is sent down the destroy
                        // path, which queues after this action.
                        if (NativeMethods.IsWindow(hWnd))
                        {
                            WindowUpdate?.Invoke(this, new WindowMonitorEventArgs(handleInformation));
                        }
                        else
                        {
                            ProcessWindowDestroyEvent(hWnd);
                        }
                    }
                    else
                    {
                        // An unknown window takes the show path, so a state change can be what
                        // first registers a window.
                        ProcessWindowShowEvent(hWnd);
                    }
                }
            );
        }

        private void ProcessWindowFlashNotifyEvent(IntPtr hWnd)
        {
            // Handlers will run synchronously to the window events - ensuring that the correct z-order of the windows 
            QueueEventAction(
                () =>
                {
                    WindowHandle handleInformation = FindHandle(hWnd);

                    DebugHelper.Trace($"Window monitor: flash notify event = {handleInformation != null} (handle = 0x{hWnd.ToString("X")})", 
                                      nameof(ProcessWindowFlashNotifyEvent));

                    // Flash notifications for unknown or vanished windows are ignored; unlike
                    // update and focus, nothing else is queued for them.
                    if ((handleInformation != null) && NativeMethods.IsWindow(hWnd))
                    {
                        WindowFlashNotify?.Invoke(this, new WindowMonitorEventArgs(handleInformation));
                    }
                }
            );
        }

        private void ProcessWindowFocusEvent(IntPtr hWnd)
        {
            // Handlers will run synchronously to the window events - ensuring that the correct z-order of the windows 
            QueueEventAction(
                () =>
                {
                    WindowHandle handleInformation = FindHandle(hWnd);

                    DebugHelper.Trace($"Window monitor: focus event = {handleInformation != null} (handle = 0x{hWnd.ToString("X")})", 
                                      nameof(ProcessWindowFocusEvent));

                    // Focus on an untracked window is ignored and does not register it.
                    if (handleInformation != null)
                    {
                        if (NativeMethods.IsWindow(hWnd))
                        {
                            WindowFocus?.Invoke(this, new WindowMonitorEventArgs(handleInformation));
                        }
                        else
                        {
                            ProcessWindowDestroyEvent(hWnd);
                        }
                    }
                }
            );
        }

        private void ProcessWindowDestroyEvent(IntPtr hWnd)
        {
            // Handlers will run synchronously to the window events - ensuring that the correct z-order of the windows 
            QueueEventAction(
                () =>
                {
                    WindowHandle handleInformation = FindHandle(hWnd);

                    DebugHelper.Trace($"Window monitor: destroy event = {handleInformation != null} (handle = 0x{hWnd.ToString("X")})", 
                                      nameof(ProcessWindowDestroyEvent));

                    // A hide or cloak event for a window that is minimized or still visible keeps
                    // it listed and raises no WindowDestroy.
                    if ((handleInformation != null) && !NativeMethods.IsWindowVisible(handleInformation.Handle)
                                                    && !NativeMethods.IsIconic(handleInformation.Handle))
                    {
                        DebugHelper.Trace("Window monitor: removing handle from list (handle = 0x" + handleInformation.Handle.ToString("X") + ")", 
                                          nameof(ProcessWindowDestroyEvent));

                        lock (activeHandlesList)
                        {
                            // Removed under the lock; WindowDestroy is raised afterwards, outside
                            // it.
                            activeHandlesList.Remove(handleInformation);
                        }
                        WindowDestroy?.Invoke(this, new WindowMonitorEventArgs(handleInformation));
                    }
                }
            );
        }

        private bool TryCreateWindow(IntPtr hWnd, out WindowHandle handle)
        {
            bool windowExists = false;
            int index;
            handle = null;

            // The search and the read are one step under the lock, so a restart's clear cannot
            // fall between them.
            lock (activeHandlesList)
            {
                // Matches on Handle only, unlike FindHandle, which also matches AppXHandle.
                index = activeHandlesList.FindIndex(item => item.Handle == hWnd);

                if (index >= 0)
                {
                    handle = activeHandlesList[index];
                }
            }

            if (index >= 0)
            {
                windowExists = true;
            }
            else
            {
                // WindowHandle.TryGetWindow decides whether an unknown handle is tracked. Only
                // when it succeeds is the handle added and WindowCreate raised, outside the lock.
                if (WindowHandle.TryGetWindow(hWnd, out WindowHandle windowHandle))
                {
                    handle = windowHandle;
                    windowExists = true;

                    DebugHelper.Trace("Window monitor: adding to handles list", nameof(TryCreateWindow));
                    lock (activeHandlesList)
                    {
                        activeHandlesList.Add(handle);
                    }

                    WindowCreate?.Invoke(this, new WindowMonitorEventArgs(handle));
                }
            }

            DebugHelper.Trace($"Window monitor: try create window = {handle != null}", nameof(TryCreateWindow));
            // True both for an existing entry and for a new one; handle is null only when false is
            // returned.
            return windowExists;
        }

        private WindowHandle FindHandle(IntPtr hWnd)
        {
            lock (activeHandlesList)
            {
                // Returns the first entry whose Handle, or whose non-zero AppXHandle, equals hWnd,
                // and null when none does. The zero check keeps entries without an app handle from
                // matching a zero hWnd.
                return activeHandlesList.FirstOrDefault(item => (item.Handle == hWnd) || ((item.AppXHandle != IntPtr.Zero) && (item.AppXHandle == hWnd)));
            }
        }

        private void QueueEventAction(Action action)
        {
            /*
             * We adopt a simple queue structure to serialize all incoming events on a single worker task
             */
            bool startWorker;
            lock (eventQueue)
            {
                // Enqueuing and claiming the worker flag happen in one locked step, so of several
                // concurrent callers only the one that finds the flag false starts a task.
                eventQueue.Enqueue(action);
                startWorker = !isProcessingEvents;
                isProcessingEvents = true;
            }

            if (startWorker)
            {
                // The worker's Task is discarded, so its errors surface only through the log
                // below.
                _ = Task.Run(() =>
                {
                    while (true)
                    {
                        try
                        {
                            Action queueCommand;
                            // The empty check and the flag's reset are one step under the lock, so an
                            // action enqueued meanwhile is either dequeued here or starts a new worker.
                            lock (eventQueue)
                            {
                                if (eventQueue.Count == 0)
                                {
                                    isProcessingEvents = false;
                                    break;
                                }
                                queueCommand = eventQueue.Dequeue();
                            }
                            // The action runs outside the lock, so hook callbacks can keep
                            // enqueuing meanwhile. An action that calls a Process method appends
                            // to the queue, and that new action runs after the current one.
                            queueCommand?.Invoke();
                        }
                        catch (Exception ex)
                        {
                            // An exception ends only the current action; the loop goes on with the
                            // next one.
                            DebugHelper.WriteLog("Error while processing task monitor action queue", ex, nameof(QueueEventAction));
                        }
                    }
                });
            }
        }
    }
}
