/*
 * Holds display data for one tracked window: its text, executable filename, icon and whether it
 * gets a task button. All of it is read at construction, and part of it again on each update
 * notification. ActiveWindowManager calls the Notify methods as monitor events arrive, and each
 * one raises the matching event synchronously. SelectWindow turns a tap on the window's button
 * into restore, bring-to-front or minimize.
 */
using System;
using System.Drawing;
using System.Diagnostics;

using ThinKiosk.KioskBar.Core.Internal;

namespace ThinKiosk.KioskBar.Core.Shell.Windows
{
	sealed class WindowInformation
	{
		private readonly WindowHandle windowHandle;

		public WindowInformation(WindowHandle handle)
		{
			this.windowHandle = handle; // track the window handle internally
			this.UpdateWindow(true); // first time window setup - get all data
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public IntPtr Handle => windowHandle.Handle;

		public bool IsAppX => windowHandle.IsAppX;

		public Image Icon { get; private set; }

		public string Text { get; private set; } = string.Empty;

		public string Filename { get; private set; } = string.Empty;

		/// <summary>
		/// Starts true and is replaced by the exclusion check during the first full update;
		/// ActiveWindowManager does not track windows where it is false.
		/// </summary>
		public bool ShowTaskButton { get; private set; } = true;

		public override int GetHashCode() => windowHandle.GetHashCode();

		public override bool Equals(object obj)
		{
			if (obj is IntPtr) return (IntPtr)obj == this.windowHandle.Handle;
			if (obj is WindowHandle) return ((WindowHandle)obj).Handle == this.windowHandle.Handle;
			if (obj is WindowInformation) return ((WindowInformation)obj).Handle == this.windowHandle.Handle;
			return base.Equals(obj);
		}

		public bool SelectWindow() => SelectWindow(false);

		public bool SelectWindow(bool showOnly)
		{
			IntPtr handle = windowHandle.Handle;
			// The active handle is compared with both the frame handle and the AppX content
			// handle, so the window counts as active if either one matches.
			IntPtr appXHandle = windowHandle.AppXHandle;
			IntPtr activeHandle = IntPtr.Zero;

			if (ActiveWindowManager.ActiveWindow != null)
			{
				activeHandle = ActiveWindowManager.ActiveWindow.Handle;
			}

			if (NativeMethods.IsWindow(handle))
			{
				bool isUserControlAllowed = ConfigurationHelper.AllowWindowControl && ExclusionsHelper.CanUserControlWindow(this);

				// Cases in order: a minimized window is restored and activated; an inactive one is
				// brought to front; an active one is minimized only when showOnly is false,
				// AllowWindowControl is on and ExclusionsHelper permits it.
				if (NativeMethods.IsIconic(handle))
				{
					// User has tapped on inactive, minimized item - restore
					DebugHelper.WriteLog($"User restore action: handle = 0x{handle.ToString("X")}");
					NativeMethods.SendMessage(handle, NativeMethods.WindowMessages.WM_SYSCOMMAND, NativeMethods.SC_RESTORE, IntPtr.Zero);
					NativeMethods.SetForegroundWindow(handle);
				}
				else if (activeHandle != handle && activeHandle != appXHandle)
				{
					// User has tapped on inactive, un-minimized item - bring to front
					DebugHelper.WriteLog($"User bring to front action: handle = 0x{handle.ToString("X")}");
					NativeMethods.SetForegroundWindow(handle);
				}
				else if (!showOnly)
				{
					// User has tapped on active, un-minimized item - minimize (depending on configuration)
					DebugHelper.WriteLog($"User minimize action: allowed = {isUserControlAllowed}");

					if (isUserControlAllowed)
					{
						NativeMethods.SendMessage(handle, NativeMethods.WindowMessages.WM_SYSCOMMAND, NativeMethods.SC_MINIMIZE, IntPtr.Zero);
					}
				}

				// True means only that the window still exists, even when no action was taken, for
				// example an active window with showOnly set.
				return true;
			}

			return false;
		}

		// ---- internal update events

		public event EventHandler<WindowInformationEventArgs> Show;

		public event EventHandler<WindowInformationEventArgs> Notify;

		public event EventHandler<WindowInformationEventArgs> Focus;

		public event EventHandler<WindowInformationEventArgs> Update;

		public event EventHandler<WindowInformationEventArgs> Destroy;

		public void NotifyShow()
		{
			DebugHelper.Trace("Window information: notify show action");
			// Handlers run on the calling thread before this returns; with no subscribers nothing
			// happens.
			Show?.Invoke(this, new WindowInformationEventArgs(this));
		}

		public void NotifyFlashNotification()
		{
			DebugHelper.Trace("Window information: notify window flash action");
			Notify?.Invoke(this, new WindowInformationEventArgs(this));
		}

		public void NotifyFocus()
		{
			DebugHelper.Trace("Window information: notify focus action");
			Focus?.Invoke(this, new WindowInformationEventArgs(this));
		}

		public void NotifyDestroy()
		{
			DebugHelper.Trace("Window information: notify destory action");
			Destroy?.Invoke(this, new WindowInformationEventArgs(this));
		}

		public void NotifyUpdate()
		{
			DebugHelper.Trace("Window information: notify update action");
			// The partial refresh runs first so Update handlers read the new text and, for
			// non-AppX windows, the new icon.
			UpdateWindow(false); // update window information before raising event

			Update?.Invoke(this, new WindowInformationEventArgs(this));
		}

		private void UpdateWindow(bool fullUpdate)
		{
			if (windowHandle.Handle != IntPtr.Zero)
			{
				Text = WindowHelper.GetText(windowHandle.Handle);
				DebugHelper.WriteLog($"Updating window information: text = {Text} (full = {fullUpdate}");

				if (fullUpdate)
				{
					// The exclusion check gets this object with Text already refreshed, but on the
					// first update Filename is still empty because the next line sets it.
					ShowTaskButton = ExclusionsHelper.ShowTaskButtonForWindow(this);
					// For AppX windows the filename and icon are read from the content window
					// rather than the frame.
					Filename = WindowHelper.GetFilename(windowHandle.IsAppX ? windowHandle.AppXHandle : windowHandle.Handle);
				}

				// AppX windows fetch their icon only during the full update and keep it
				// afterwards; other windows refresh it on every update.
				if (!windowHandle.IsAppX || fullUpdate)
				{
					DebugHelper.Trace($"Updating window icon: isAppX = {IsAppX}, text = {Text} (filename = {Filename}");
					Icon = WindowHelper.GetIcon(windowHandle.IsAppX ? windowHandle.AppXHandle : windowHandle.Handle, IsAppX, Filename);
				}
			}
		}

		public static implicit operator WindowInformation(WindowHandle handle)
		{
			// Each conversion builds a new object with a full update, so two conversions of the
			// same handle give separate objects that still compare equal.
			return new WindowInformation(handle);
		}
	}
}
