/*
 * Wraps a native taskbar window handle so callers can show or hide it, read whether it is visible
 * and get its screen rectangle through Win32 calls.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using ThinKiosk.KioskBar.Core.Internal;

namespace ThinKiosk.KioskBar.Core.Shell
{
	sealed class TaskbarWindow
	{
		public IntPtr Handle { get; set; } = IntPtr.Zero;
		public bool IsPrimary { get; set; }
		public bool AutoHide { get; set; }

		public bool Visible 
		{ 
			get
			{
				// A zero handle always reads as hidden, without calling into Win32.
				return Handle != IntPtr.Zero && NativeMethods.IsWindowVisible(Handle);
			}
			set
			{
				if(Handle != IntPtr.Zero)
				{
					DebugHelper.WriteLog($"Setting taskbar visibility = {value} (handle = 0x{Handle.ToString("X")})");
					NativeMethods.ShowWindow(Handle, value ? NativeMethods.ShowWindowCommands.Show : NativeMethods.ShowWindowCommands.Hide);

					// Only showing triggers a redraw, which invalidates the window and all its
					// children and repaints them at once.
					if (value == true)
					{
						NativeMethods.RedrawWindowFlags flags = NativeMethods.RedrawWindowFlags.Invalidate | NativeMethods.RedrawWindowFlags.AllChildren | NativeMethods.RedrawWindowFlags.UpdateNow;
						DebugHelper.WriteLog($"Sending taskbar redraw with flags = {flags}");
						NativeMethods.RedrawWindow(Handle, IntPtr.Zero, IntPtr.Zero, flags);
					}
				}
			}
		}

		public Rectangle GetBounds()
		{
			NativeMethods.GetWindowRect(Handle, out NativeMethods.RECT windorRect);
			return (Rectangle)windorRect;
		}
	}
}
