/*
 * Tracks application windows reported by a WindowMonitor in three shared static lists. Every
 * tracked window goes into DefaultContainer and into exactly one of the other two: SystemContainer
 * if its executable sits in the entry assembly's folder, TasksContainer otherwise. StartMonitor
 * creates and starts the monitor and seeds the lists from its current handles. After that, monitor
 * events add, refresh, focus or remove entries, each looked up in DefaultContainer by native
 * handle and forwarded to the matching WindowInformation. StopMonitor detaches the monitor before
 * emptying the lists.
 */
using System;
using System.IO;
using System.Reflection;
using System.Collections.Generic;
using System.Runtime.CompilerServices;

using ThinKiosk.KioskBar.Core.Internal;

namespace ThinKiosk.KioskBar.Core.Shell.Windows
{
	static class ActiveWindowManager
	{
		private static WindowMonitor windowMonitor = null;
		/// <summary>
		/// Assigned once in the static constructor and compared against the folder of each window's
		/// executable.
		/// </summary>
		private static readonly string applicationPath = string.Empty;

		/// <summary>
		/// Set by focus events for tracked windows and cleared when that window is removed; it
		/// stays null until the first such focus.
		/// </summary>
		public static WindowInformation ActiveWindow { get; private set; } = null;

		static ActiveWindowManager()
		{
			DefaultContainer = new ActiveWindowContainer();
			SystemContainer = new ActiveWindowContainer();
			TasksContainer = new ActiveWindowContainer();
			applicationPath = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location);
			DebugHelper.WriteLog("Window manager created with system application container path = \"" + applicationPath + "\"");
		}

		public static ActiveWindowContainer DefaultContainer { get; }

		public static ActiveWindowContainer SystemContainer { get; }

		public static ActiveWindowContainer TasksContainer { get; }

		public static void StartMonitor()
		{
			InternalCreateMonitor();

			if (windowMonitor != null)
			{
				// Seeding happens only on the call that actually starts the monitor, so calling
				// again while it runs adds no duplicate entries.
				if (!windowMonitor.IsRuning)
				{
					DebugHelper.WriteLog("Starting window monitor thread");
					windowMonitor.Start();

					// Adds each handle the monitor reports as active, so windows already open at
					// start are listed alongside those that later arrive through create events.
					foreach (WindowHandle handle in windowMonitor.ActiveHandles)
					{
						DebugHelper.Trace("Adding existing window to container (handle = " + handle.Handle.ToString("X") + ")");
						AddWindowToContainers(handle);
					}
				}
			}
		}

		public static void StopMonitor()
		{
			if (windowMonitor != null)
			{
				// The monitor is stopped and the manager's handlers are unsubscribed before the
				// lists are emptied.
				InternalDestroyMonitor();

				// Walks backwards because each removal takes the entry out of DefaultContainer and
				// shifts later indices down; each window also gets NotifyDestroy so its
				// subscribers see it go.
				for (int index = DefaultContainer.Count - 1; index >= 0; index--)
				{
					DebugHelper.Trace($"Removing window #{index} from container");
					RemoveWindowFromContainers(DefaultContainer[index]);
				}
			}

			// These clears run even when no monitor existed, so all three lists end up empty; they
			// raise no NotifyDestroy.
			TasksContainer.Clear();
			SystemContainer.Clear();
			DefaultContainer.Clear();
		}

		private static void InternalCreateMonitor()
		{
			if (windowMonitor == null)
			{
				DebugHelper.WriteLog("Manager: Creating window monitor and attaching events");

				windowMonitor = new WindowMonitor();
				windowMonitor.WindowCreate += OnWindowCreate;
                windowMonitor.WindowShow += OnWindowShow;
                windowMonitor.WindowUpdate += OnWindowUpdate;
                windowMonitor.WindowFlashNotify += OnWindowFlashNotification;
                windowMonitor.WindowFocus += OnWindowFocus;
                windowMonitor.WindowDestroy += OnWindowDestroy;
            }
		}

		private static void InternalDestroyMonitor()
		{
			DebugHelper.WriteLog($"Window manager dispose = {windowMonitor != null}");

			if (windowMonitor != null)
			{
                try
                {
                    if (windowMonitor.IsRuning)
                    {
                        DebugHelper.WriteLog("Manager: Stopping window monitor thread");
                        windowMonitor.Stop(false);
                    }

                    DebugHelper.WriteLog("Manager: Detaching monitor events and destroying");
                    windowMonitor.WindowCreate -= OnWindowCreate;
                    windowMonitor.WindowShow -= OnWindowShow;
                    windowMonitor.WindowUpdate -= OnWindowUpdate;
                    windowMonitor.WindowFlashNotify -= OnWindowFlashNotification;
                    windowMonitor.WindowFocus -= OnWindowFocus;
                    windowMonitor.WindowDestroy -= OnWindowDestroy;
                    windowMonitor.Dispose();
                }
				finally
				{
                    // The field is reset even if stopping, unsubscribing or disposing throws, so
                    // the next StartMonitor builds a fresh monitor.
                    windowMonitor = null;
                }
			}
		}

		private static void AddWindowToContainers(WindowHandle handle)
		{
			// Constructing the WindowInformation does a full read of text, exclusion flag,
			// filename and icon before any filing decision.
			WindowInformation newWindow = new WindowInformation(handle);

			DebugHelper.WriteLog($"Checking window for exclusion = {!newWindow.ShowTaskButton}");
            // Excluded windows are stored nowhere. Later show, update, focus or destroy events for
            // them find no index and are dropped, and each create event builds and checks a new
            // WindowInformation again.
            if (newWindow.ShowTaskButton)
            {
                DebugHelper.WriteLog("Adding to default items container");
                DefaultContainer.Add(newWindow);

                if (!string.IsNullOrWhiteSpace(newWindow.Filename))
                {
                    string fileDir = Path.GetDirectoryName(newWindow.Filename);

                    // Only the directory is compared, case-insensitively. A window whose filename
                    // is blank goes to TasksContainer through the outer else branch.
                    if (string.Equals(applicationPath, fileDir, StringComparison.CurrentCultureIgnoreCase))
                    {
                        DebugHelper.WriteLog("Adding to system items container");
                        SystemContainer.Add(newWindow);
                    }
                    else
                    {
                        DebugHelper.WriteLog("Adding to task items container");
                        TasksContainer.Add(newWindow);
                    }
                }
                else
                {
                    DebugHelper.WriteLog("Adding to task items container");
                    TasksContainer.Add(newWindow);
                }
            }
		}

		private static void RemoveWindowFromContainers(WindowInformation window)
		{
			if (window != null)
			{
				// Clears ActiveWindow first so it never refers to a window that has left the
				// lists; the match is by native handle, not by reference.
				if (ActiveWindow != null && ActiveWindow.Handle == window.Handle)
				{
					DebugHelper.Trace("Resetting active window before container remove");
					ActiveWindow = null;
				}

				DebugHelper.WriteLog("Removing window from all containers");
				TasksContainer.Remove(window);
				SystemContainer.Remove(window);
				DefaultContainer.Remove(window);
				// Subscribers get the destroy event only after the window is gone from all three
				// lists.
				window.NotifyDestroy();
			}
		}

		private static void OnWindowCreate(object sender, WindowMonitorEventArgs e)
		{
			int index = DefaultContainer.IndexOf(e.Handle);
			DebugHelper.Trace($"Manager: window create event (index = {index})");

			// This lookup finds an existing entry when StartMonitor's seeding already added the
			// handle, which keeps one entry per window.
			if (index < 0) // window wasn't created for some reason - create it now
			{
				AddWindowToContainers(e.Handle);
			}
		}

		private static void OnWindowShow(object sender, WindowMonitorEventArgs e)
		{
			int index = DefaultContainer.IndexOf(e.Handle);
			DebugHelper.Trace($"Manager: window show event (index = {index})");

			if (index >= 0)
			{
				DefaultContainer[index].NotifyShow();
			}
		}

		private static void OnWindowUpdate(object sender, WindowMonitorEventArgs e)
		{
			int index = DefaultContainer.IndexOf(e.Handle);
			DebugHelper.Trace($"Manager: window update event (index = {index})");

			if (index >= 0)
			{
				DefaultContainer[index].NotifyUpdate();
			}
		}

		private static void OnWindowFlashNotification(object sender, WindowMonitorEventArgs e)
		{
			int index = DefaultContainer.IndexOf(e.Handle);
			DebugHelper.Trace($"Manager: window flash event (index = {index})");

			if (index >= 0)
			{
				DefaultContainer[index].NotifyFlashNotification();
				DebugHelper.Trace("Window flash sent");
			}
		}

		private static void OnWindowFocus(object sender, WindowMonitorEventArgs e)
		{
			int index = DefaultContainer.IndexOf(e.Handle);
			DebugHelper.Trace($"Manager: window focus event (index = {index})");

			if (index >= 0)
			{
				// ActiveWindow is set before the focus event is raised, so handlers reading it see
				// the newly focused window. Focus on an untracked window leaves the previous value
				// in place.
				ActiveWindow = DefaultContainer[index];
				DefaultContainer[index].NotifyFocus();
				DebugHelper.Trace("Active window set");
			}
		}

		private static void OnWindowDestroy(object sender, WindowMonitorEventArgs e)
		{
			int index = DefaultContainer.IndexOf(e.Handle);
            DebugHelper.Trace($"Manager: window destroy event (index = {index})");

			if (index >= 0)
			{
				RemoveWindowFromContainers(DefaultContainer[index]);
			}
		}
	}
}
