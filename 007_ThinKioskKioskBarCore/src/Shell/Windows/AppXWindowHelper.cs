/*
 * Reads an app user model id for a window, either from the window's shell property store or from
 * the process that owns the window.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;

using ThinKiosk.KioskBar.Core.Internal;

namespace ThinKiosk.KioskBar.Core.Shell.Windows
{
	static class AppXWindowHelper
	{
		public static string GetAppIdFromWindowProperties(IntPtr hWnd)
		{
			IPropertyStore propertyStore = null;

			try
			{
				Guid guid = NativeMethods.IID_IPropertyStore;
				NativeMethods.PropertyKey propKey = new NativeMethods.PropertyKey(NativeMethods.GUID_PropertyKey_AppId, 5);
				NativeMethods.PropVariant propValue = new NativeMethods.PropVariant();

				NativeMethods.SHGetPropertyStoreForWindow(hWnd, ref guid, out propertyStore);
				propertyStore.GetValue(ref propKey, ref propValue);

				// Interpolation turns a null value into an empty string rather than null.
				return $"{propValue.GetValue()}";
			}
			finally
			{
				// Releasing the property store in finally drops the COM reference even when
				// GetValue throws.
				if (propertyStore != null) Marshal.ReleaseComObject(propertyStore);
			}
		}

		public static string GetAppIdFromProcessWindow(IntPtr hWnd)
		{
			using (ProcessHandle process = ProcessHandle.FromWindow(hWnd))
			{
				return GetAppIdFromProcess(process);
			}
		}

		public static string GetAppIdFromProcess(ProcessHandle process)
		{
			// Holds the buffer capacity going in and is passed by reference. The builder's text is
			// returned only if the value is still positive after the call; otherwise the result is
			// an empty string.
			int appUserModelId = 260;
			StringBuilder stringBuilder = new StringBuilder(appUserModelId);

			NativeMethods.GetApplicationUserModelId(process.Handle, ref appUserModelId, stringBuilder);

			if (appUserModelId > 0)
			{
				return stringBuilder.ToString();
			}

			return string.Empty;
		}
	}
}
