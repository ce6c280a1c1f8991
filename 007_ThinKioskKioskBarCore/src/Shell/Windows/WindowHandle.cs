/*
 * Decides which top-level windows count as application windows and captures each one's native
 * handle. For AppX frame windows it also records the app id and the handle of the content window
 * the frame hosts. TryGetWindow runs the filter and builds an instance; GetAllWindows applies it
 * to every top-level window. If an AppX frame's content window cannot be found, the constructor
 * throws NullReferenceException: GetAllWindows swallows it, but TryGetWindow passes it on.
 * Equality is by native handle value against an IntPtr, WindowHandle or WindowInformation.
 */
using System;
using System.Collections.Generic;

using ThinKiosk.KioskBar.Core.Internal;

namespace ThinKiosk.KioskBar.Core.Shell.Windows
{
	sealed class WindowHandle
	{
		public IntPtr Handle { get; private set; } = IntPtr.Zero;

		public string AppId { get; private set; } = string.Empty;

		public IntPtr AppXHandle { get; private set; } = IntPtr.Zero;

		public bool IsAppX { get; private set; }

		private WindowHandle(IntPtr handle)
		{
			this.Handle = handle;
			this.IsAppX = WindowHelper.IsWindowClass(handle, new[] { "ApplicationFrameWindow" });

			var appId = string.Empty;
			var appXWindow = IntPtr.Zero;

			if (IsAppX)
			{
				// The content window is sought first among the frame's children, then among all
				// top-level windows that match the frame's glom property and app id.
				appId = AppXWindowHelper.GetAppIdFromWindowProperties(handle);
				appXWindow = GetAppXChildHandle(handle);

				if (appXWindow == IntPtr.Zero)
				{
					appXWindow = SearchForAppXOrphanHandle(handle, appId);
				}

				if (appXWindow == IntPtr.Zero)
				{
					throw new NullReferenceException("AppX window handle not found");
				}
			}

			this.AppId = appId;
			this.AppXHandle = appXWindow;
		}

		public override int GetHashCode() => base.GetHashCode();

		public override bool Equals(object obj)
		{
			if (obj is IntPtr) return (IntPtr)obj == this.Handle;
			if (obj is WindowHandle) return ((WindowHandle)obj).Handle == this.Handle;
			if (obj is WindowInformation) return ((WindowInformation)obj).Handle == this.Handle;
			return base.Equals(obj);
		}

		public static bool TryGetWindow(IntPtr hWnd, out WindowHandle handle)
		{
			handle = null;
			if (IsApplicationWindow(hWnd)) handle = new WindowHandle(hWnd);
			return handle != null;
		}

		public static IEnumerable<WindowHandle> GetAllWindows()
		{
			var windowHandles = new List<WindowHandle>();
			WindowHelper.ForEachWindow((hWnd) =>
			{
				WindowHandle handle;
				try
				{
					if (WindowHandle.TryGetWindow(hWnd, out handle))
					{
						windowHandles.Add(handle);
					}
				}
				catch (NullReferenceException)
				{
					// An AppX frame whose content window cannot be found is skipped.
				}
			});
			return windowHandles;
		}

		private static bool IsApplicationWindow(IntPtr hWnd)
		{
			if (hWnd != IntPtr.Zero)
			{
				if (hWnd != NativeMethods.GetDesktopWindow() && hWnd != NativeMethods.GetShellWindow())
				{
					var exWindowStyle = (NativeMethods.WindowStyleFlags)NativeMethods.GetWindowLong(hWnd, NativeMethods.GetWindowFlags.GWL_EXSTYLE);
					var windowStyle = (NativeMethods.WindowStyleFlags)NativeMethods.GetWindowLong(hWnd, NativeMethods.GetWindowFlags.GWL_STYLE);

					// A window qualifies here if the last visible popup reached from its root
					// owner resolves back to it, or if it carries WS_EX_APPWINDOW and is visible.
					if (GetLastVisibleHandleForWindow(NativeMethods.GetAncestor(hWnd, NativeMethods.GetAncestorFlags.RootOwner)) == hWnd || (exWindowStyle.HasFlag(NativeMethods.WindowStyleFlags.WS_EX_APPWINDOW) && NativeMethods.IsWindowVisible(hWnd)))
					{
						if (!WindowHelper.IsWindowClass(hWnd, IgnoreWindowsClassNames))
						{
							// Windows that pass the class check are still rejected if they are
							// popups with neither caption nor system menu, tool windows, or
							// windows that DWM reports as cloaked.
							bool isPopUp = windowStyle.HasFlag(NativeMethods.WindowStyleFlags.WS_POPUP) && !windowStyle.HasFlag(NativeMethods.WindowStyleFlags.WS_CAPTION) && !windowStyle.HasFlag(NativeMethods.WindowStyleFlags.WS_SYSMENU) && !windowStyle.HasFlag(NativeMethods.WindowStyleFlags.WS_EX_APPWINDOW);
							bool isAppWindow = !exWindowStyle.HasFlag(NativeMethods.WindowStyleFlags.WS_EX_TOOLWINDOW);

							NativeMethods.DWMWINDOWATTRIBUTE cloaked = 0;
							NativeMethods.DwmGetWindowAttribute(hWnd, NativeMethods.DWMWINDOWATTRIBUTE.DWMWA_CLOAKED, ref cloaked, 4);

							if (isAppWindow && !isPopUp && (int)cloaked == 0)
							{
								return true;
							}
						}
					}
				}
			}

			return false;
		}

		private static IntPtr GetLastVisibleHandleForWindow(IntPtr hWnd)
		{
			IntPtr keyAltTab = hWnd;

			// Follows the last-active-popup chain for at most 20 steps. It returns the visible
			// parent of the first visible popup found, or zero when the chain points back to
			// itself or the step limit runs out.
			for (int index = 0; index < 20; index++)
			{
				IntPtr lastHandle = NativeMethods.GetLastActivePopup(keyAltTab);

				if (NativeMethods.IsWindowVisible(lastHandle))
				{
					return FindVisibleParent(lastHandle);
				}

				if (lastHandle == keyAltTab)
				{
					return IntPtr.Zero;
				}

				keyAltTab = lastHandle;
			}

			return IntPtr.Zero;
		}

		private static IntPtr FindVisibleParent(IntPtr hWnd)
		{
			var desktop = NativeMethods.GetDesktopWindow();
			var shell = NativeMethods.GetShellWindow();
			var parentTemp = hWnd;
			var parent = hWnd;

			// Climbs while the current window is visible, trying the parent first, then the parent
			// ancestor, then the owner if that ancestor is missing, the desktop or the shell. It
			// returns the last visible window reached, or hWnd itself if hWnd is not visible.
			while (NativeMethods.IsWindowVisible(parent))
			{
				parentTemp = parent;
				parent = NativeMethods.GetParent(parentTemp);

				if (parent == IntPtr.Zero)
				{
					parent = NativeMethods.GetAncestor(parentTemp, NativeMethods.GetAncestorFlags.Parent);

					if (parent == IntPtr.Zero || parent == desktop || parent == shell)
					{
						parent = NativeMethods.GetWindow(parentTemp, NativeMethods.GetWindowFlags.GW_OWNER);
					}
				}
			}

			return parentTemp;
		}

		private static IntPtr GetAppXChildHandle(IntPtr handle)
		{
			var foundHandle = IntPtr.Zero;

			WindowHelper.ForEachChildWindow((handle), (searchHandle) =>
			{
				if (WindowHelper.IsWindowClass(searchHandle, new[] { "Windows.UI.Core.AppWindow", "Windows.UI.Core.CoreWindow" }))
				{
					foundHandle = searchHandle;
				}
				// The callback returns true only until a match is stored, which signals that the
				// search is done.
				return foundHandle == IntPtr.Zero;
			});

			return foundHandle;
		}

		private static IntPtr SearchForAppXOrphanHandle(IntPtr handle, string hostAppId)
		{
			// GetProp gives zero when the property is absent, so a frame without it can match
			// candidates that also have zero; the app id comparison below must still agree.
			var hostGlomId = (int)NativeMethods.GetProp(handle, "LastSetGlomIdForReconstitution");
			var foundHandle = IntPtr.Zero;

			WindowHelper.ForEachWindow((searchHandle) =>
			{
				if (searchHandle != handle && WindowHelper.IsWindowClass(searchHandle, new[] { "Windows.UI.Core.AppWindow", "Windows.UI.Core.CoreWindow" }))
				{
					var glomId = (int)NativeMethods.GetProp(searchHandle, "LightweightProperty_LastSetGlomIdForReconstitution");
					if (hostGlomId == glomId)
					{
						var appId = AppXWindowHelper.GetAppIdFromProcessWindow(searchHandle);
						// string.Equals here is ordinal and case-sensitive.
						if (hostAppId.Equals(appId))
						{
							foundHandle = searchHandle;
						}
					}
				}
				return foundHandle == IntPtr.Zero;
			});
			return foundHandle;
		}

		/// <summary>
		/// Windows whose class appears in this list are never treated as application windows,
		/// whatever their styles.
		/// </summary>
		private static readonly string[] IgnoreWindowsClassNames = {
			"Shell_TrayWnd",
			"DV2ControlHost",
			"MsgrIMEWindowClass",
			"WMP9MediaBarFlyout",
			"SysShadow",
			"Button"
		};
	}
}
