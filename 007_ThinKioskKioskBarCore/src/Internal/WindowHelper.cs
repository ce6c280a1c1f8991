using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Text;
using ThinKiosk.Common.StoreApps;
using ThinKiosk.KioskBar.Core.Properties;

namespace ThinKiosk.KioskBar.Core.Internal
{
    using Resources = ThinKiosk.KioskBar.Core.Properties.Resources;

    internal static class WindowHelper
    {
        #region Public properties

        /// <summary>
        /// Default position X
        /// </summary>
        public const int DefaultMinimizedPositionX = -32000;

        /// <summary>
        /// Default position Y
        /// </summary>
        public const int DefaultMinimizedPositionY = -32000;

        /// <summary>
        /// Retrieves the window text from a specified handle.
        /// </summary>
        /// <param name="hWnd">The window handle.</param>
        /// <returns></returns>
        public static string GetText(IntPtr hWnd)
        {
            // Zero covers both an untitled window and a failed call; both return string.Empty.
            int size = NativeMethods.GetWindowTextLength(hWnd);
            if (size > 0)
            {
                // The terminator room is the UTF-16 byte count of the literal text, which is more
                // than the single character GetWindowText needs after the title.
                int nullTerminatorSize = System.Text.Encoding.Unicode.GetByteCount("\\0\\0");
                // Capacity is the title length plus that slack, so a title of 10 characters gives
                // a buffer of 10 plus the byte count.
                StringBuilder builder = new StringBuilder("", size + nullTerminatorSize);
                NativeMethods.GetWindowText(hWnd, builder, builder.Capacity);
                // An empty read, such as a window closed between the two calls, falls through to
                // string.Empty.
                if (!string.IsNullOrEmpty(builder.ToString())) return builder.ToString();
            }
            return string.Empty;
        }

        public static string GetFilename(IntPtr hWnd)
        {
            const uint PROCESS_QUERY_LIMITED_INFORMATION = 0x1000;
            // 32767 characters is the longest extended-length path Windows allows, so no image
            // name is cut short.
            StringBuilder sb = new StringBuilder(32767);
            int sbcapacity = sb.Capacity;
            UInt32 pid;
            NativeMethods.GetWindowThreadProcessId(hWnd, out pid);
            // Limited query rights are enough for QueryFullProcessImageName and are granted for
            // more processes than full query rights.
            var process = NativeMethods.OpenProcess(PROCESS_QUERY_LIMITED_INFORMATION, false, pid);
            if (process != IntPtr.Zero)
            {
                // The result of the query is not checked, so a failed query returns an empty
                // string.
                NativeMethods.QueryFullProcessImageName(process, 0, sb, ref sbcapacity);
                // The process handle is closed before returning; only the path string leaves this
                // method.
                NativeMethods.CloseHandle(process);
                return sb.ToString();
            }
            return string.Empty;
        }

        public static string GetUniversalLogoPath(IntPtr hWnd, string filename)
        {
            // Any failure reading the package manifest is swallowed and reported as an empty path.
            try
            {
                UWPManifestFile file = new UWPManifestFile(hWnd, filename);
                string logoPath = file.GetLogo();
                return File.Exists(logoPath) ? logoPath : string.Empty;
            }
            catch { }
            return string.Empty;
        }

        /// <summary>
        /// Retrieves the window icon as a bitmap.
        /// </summary>
        /// <param name="hWnd">The window handle.</param>
        /// <param name="isAppX">For UWP application</param>
        /// <param name="filename">The filename</param>
        /// <returns></returns>

        public static Bitmap GetIcon(IntPtr hWnd, bool isAppX, string filename)
        {
            Bitmap icon = null;
            IntPtr pIcon = IntPtr.Zero;
            bool ownsIcon = false;

            try
            {
                if (isAppX)
                {
                    if (!string.IsNullOrWhiteSpace(filename))
                    {
                        string logo = GetUniversalLogoPath(hWnd, filename);
                        if (!string.IsNullOrWhiteSpace(logo))
                        {
                            // The logo is loaded from disk and turned into an icon handle, so
                            // store apps go through the same bitmap conversion below as desktop
                            // windows.
                            Image logoImage = Image.FromFile(logo);
                            pIcon = ((Bitmap)logoImage).GetHicon();
                            ownsIcon = true;
                        }
                    }
                }
                else
                {
                    // Try to get icon from executable (large).
                    pIcon = NativeMethods.SendMessage(hWnd, NativeMethods.WindowMessages.WM_GETICON,
                        NativeMethods.ICON_BIG, IntPtr.Zero);
                    
                    // WM_GETICON returns zero when the window has set no big icon; the class icon
                    // is the next source.
                    if (pIcon == IntPtr.Zero)
                    {
                        // Try to get icon from executable (default).
                        pIcon = NativeMethods.GetClassLongPtr(hWnd, NativeMethods.GCL_HICON);
                    }
                }
            }
            catch
            {
                pIcon = IntPtr.Zero;
            }

            // Convert to bitmap
            try
            {
                if (pIcon != IntPtr.Zero)
                {
                    // Every window-supplied icon is rescaled to 32 by 32 pixels; the
                    // file-extracted icon below keeps its own size.
                    icon = new Bitmap(Icon.FromHandle(pIcon).ToBitmap(), 32,
                        32);
                }
            }
            catch
            {
                icon = null;
            }
            finally
            {
                if (ownsIcon && pIcon != IntPtr.Zero)
                {
                    NativeMethods.DestroyIcon(pIcon);
                }
            }
            
            // Fallback order: window icon, then the icon associated with the executable file, then
            // the built-in default, so the result is never null.
            if (icon == null)
            {
                try
                {
                    // Try to get icon from executable filename.
                    if (!string.IsNullOrWhiteSpace(filename))
                    {
                        // The extracted icon is disposed once it has been copied into a bitmap.
                        using (Icon extractedIcon = Icon.ExtractAssociatedIcon(filename))
                        {
                            icon = extractedIcon.ToBitmap();
                        }
                    }
                }
                catch
                {
                    icon = null;
                }

                if (icon == null)
                {
                    icon = Resources.KioskBar_Default_App;
                }
            }
            
            return icon;
        }

        /// <summary>
        /// Determine if any class type
        /// </summary>
        /// <param name="hWnd"></param>
        /// <param name="classTypes"></param>
        /// <returns></returns>
        public static bool IsWindowClass(IntPtr hWnd, params string[] classTypes)
        {
            const int nChars = 256;
            StringBuilder className = new StringBuilder(nChars);

            // A zero length means the class name could not be read, and the window then matches
            // nothing.
            if (NativeMethods.GetClassName(hWnd, className, className.Capacity) != 0)
            {
                foreach (string classType in classTypes)
                {
                    // The match is case-insensitive and true on the first listed class that fits;
                    // an empty list never matches.
                    if (string.Equals(className.ToString(), classType, StringComparison.CurrentCultureIgnoreCase)) return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Enumerates through all windows.
        /// </summary>
        /// <param name="action">Action of windows</param>
        public static void ForEachWindow(Action<IntPtr> action)
        {
            NativeMethods.EnumWindows((IntPtr handle, IntPtr param) =>
            {
                action(handle);
                // Returning true keeps EnumWindows going, so the action sees every top-level
                // window.
                return true;
            }, IntPtr.Zero);
        }

        /// <summary>
        /// Enumerates through all windows.
        /// </summary>
        /// <param name="function">Function of windows</param>
        public static void ForEachWindow(Func<IntPtr, bool> function)
        {
            NativeMethods.EnumWindows((IntPtr handle, IntPtr param) =>
            {
                // Returning false from the function stops the enumeration early.
                return function(handle);
            }, IntPtr.Zero);
        }

        /// <summary>
        /// Enumerates through child windows.
        /// </summary>
        /// <param name="hWnd">The parent window</param>
        /// <param name="action">Action of windows</param>
        public static void ForEachChildWindow(IntPtr hWnd, Action<IntPtr> action)
        {
            NativeMethods.EnumChildWindows(hWnd, (IntPtr handle, IntPtr param) =>
            {
                action(handle);
                return true;
            }, IntPtr.Zero);
        }

        /// <summary>
        /// Enumerates through child windows.
        /// </summary>
        /// <param name="hWnd">The parent window</param>
        /// <param name="function">Function of windows</param>
        public static void ForEachChildWindow(IntPtr hWnd, Func<IntPtr, bool> function)
        {
            NativeMethods.EnumChildWindows(hWnd, (IntPtr handle, IntPtr param) =>
            {
                return function(handle);
            }, IntPtr.Zero);
        }

        /// <summary>
        /// Enumerates through class windows.
        /// </summary>
        /// <param name="classType">The class type</param>
        /// <param name="function">Function of windows</param>
        /// <remarks>Once a class is found iteration will stop unless the function returns false</remarks>
        public static void ForEachClass(string classType, Func<IntPtr, bool> function)
        {
            // One buffer is reused for every window inside the callback.
            StringBuilder className = new StringBuilder(256);
            bool foundFlag = false;
            NativeMethods.EnumWindows((IntPtr hWnd, IntPtr param) =>
            {
                if (NativeMethods.GetClassName(hWnd, className, className.Capacity) != 0 && string.Equals(className.ToString(), classType, StringComparison.CurrentCultureIgnoreCase))
                {
                    foundFlag = function(hWnd);
                }
                // Enumeration stops after the first matching window for which the function returns
                // true.
                return !foundFlag;
            }, IntPtr.Zero);
        }

        /// <summary>
        /// Enumerates through class windows.
        /// </summary>
        /// <param name="classType">The class type</param>
        /// <param name="function">Function of windows</param>
        /// <remarks>Once a class is found iteration will stop unless the function returns false</remarks>
        public static void ForEachChildClass(IntPtr hWnd, string classType, Func<IntPtr, bool> function)
        {
            StringBuilder className = new StringBuilder(256);
            bool foundFlag = false;
            NativeMethods.EnumChildWindows(hWnd, (IntPtr hWndChild, IntPtr param) =>
            {
                if (NativeMethods.GetClassName(hWndChild, className, className.Capacity) != 0 && string.Equals(className.ToString(), classType, StringComparison.CurrentCultureIgnoreCase))
                {
                    foundFlag = function(hWndChild);
                }
                // Enumeration stops after the first matching child for which the function returns
                // true.
                return !foundFlag;
            }, IntPtr.Zero);
        }

        #endregion
    }
}
