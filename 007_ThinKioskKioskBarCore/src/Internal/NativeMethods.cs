using System;
using System.Runtime.InteropServices;
using System.Text;

namespace ThinKiosk.KioskBar.Core.Internal
{
    /// <summary>The Win32 calls, constants and structures the bar uses (user32, shell32, dwmapi, kernel32).</summary>
    internal static class NativeMethods
    {
        public static readonly IntPtr HWND_BROADCAST = new IntPtr(0xffff);
        public static readonly IntPtr SC_MINIMIZE = new IntPtr(0xF020);
        public static readonly IntPtr SC_RESTORE = new IntPtr(0xF120);
        public const int GCL_HICON = -14;
        public static readonly IntPtr ICON_BIG = new IntPtr(1);
        public const uint WS_CHILD = 0x40000000;
        public static readonly IntPtr COLOR_BACKGROUND = new IntPtr(1 + 1);
        public static readonly IntPtr COPYDATA_ICON_DATA = new IntPtr(1);
        public static readonly Guid IID_IPropertyStore = new Guid("886D8EEB-8CF2-4446-8D02-CDBA1DBDCF99");
        public static readonly Guid GUID_PropertyKey_AppId = new Guid("9F4C2855-9F79-4B39-A8D0-E1D42DE1D5F3");

        public delegate IntPtr WndProc(IntPtr hWnd, uint msg, IntPtr wParam, IntPtr lParam);
        public delegate bool EnumWindowsProc(IntPtr hWnd, IntPtr lParam);
        public delegate bool MonitorEnumProc(IntPtr monitor, IntPtr hdc, IntPtr lprcMonitor, IntPtr lParam);
        public delegate void WinEventProc(IntPtr hWinEventHook, uint eventType, IntPtr hwnd, int idObject, int idChild, uint dwEventThread, uint dwmsEventTime);

        public enum WindowMessages : uint
        {
            WM_GETICON = 0x007F,
            WM_INPUTLANGCHANGEREQUEST = 0x0050,
            WM_SYSCOMMAND = 0x0112,
            WM_LBUTTONDOWN = 0x0201,
            WM_LBUTTONUP = 0x0202,
            WM_LBUTTONDBLCLK = 0x0203,
            WM_RBUTTONDOWN = 0x0204,
            WM_RBUTTONUP = 0x0205,
            WM_RBUTTONDBLCLK = 0x0206,
            WM_MBUTTONDOWN = 0x0207,
            WM_MBUTTONUP = 0x0208,
            WM_MBUTTONDBLCLK = 0x0209,
        }

        public enum ShellHookMessages
        {
            HSHELL_WINDOWCREATED = 1,
            HSHELL_WINDOWDESTROYED = 2,
            HSHELL_ACTIVATESHELLWINDOW = 3,
            HSHELL_WINDOWACTIVATED = 4,
            HSHELL_GETMINRECT = 5,
            HSHELL_REDRAW = 6,
            HSHELL_TASKMAN = 7,
            HSHELL_LANGUAGE = 8,
            HSHELL_FLASH = 0x8006,
            HSHELL_RUDEAPPACTIVATED = 0x8004,
            HSHELL_WINDOWREPLACED = 13,
        }

        public enum WinEvents : uint
        {
            EVENT_SYSTEM_FOREGROUND = 0x0003,
            EVENT_OBJECT_CREATE = 0x8000,
            EVENT_OBJECT_DESTROY = 0x8001,
            EVENT_OBJECT_SHOW = 0x8002,
            EVENT_OBJECT_HIDE = 0x8003,
            EVENT_OBJECT_STATECHANGE = 0x800A,
            EVENT_OBJECT_CLOAKED = 0x8017,
            EVENT_OBJECT_UNCLOAKED = 0x8018,
        }

        [Flags]
        public enum WinEventHookFlags : uint
        {
            WINEVENT_OUTOFCONTEXT = 0x0000,
            WINEVENT_SKIPOWNTHREAD = 0x0001,
            WINEVENT_SKIPOWNPROCESS = 0x0002,
        }

        [Flags]
        public enum WindowStyleFlags : uint
        {
            WS_POPUP = 0x80000000,
            WS_CAPTION = 0x00C00000,
            WS_SYSMENU = 0x00080000,
            WS_EX_TOOLWINDOW = 0x00000080,
            WS_EX_APPWINDOW = 0x00040000,
        }

        public enum GetWindowFlags
        {
            GW_OWNER = 4,
            GWL_STYLE = -16,
            GWL_EXSTYLE = -20,
        }

        public enum GetAncestorFlags
        {
            Parent = 1,
            Root = 2,
            RootOwner = 3,
        }

        public enum ShowWindowCommands
        {
            Hide = 0,
            Show = 5,
        }

        [Flags]
        public enum RedrawWindowFlags : uint
        {
            Invalidate = 0x0001,
            AllChildren = 0x0080,
            UpdateNow = 0x0100,
        }

        public enum MonitorInfoFlags : uint
        {
            MONITORINFO_PRIMARY = 0x00000001,
            MONITORINFO_NEAREST = 0x00000002,
        }

        public enum SystemParametersActions : uint
        {
            SPI_SETWORKAREA = 0x002F,
            SPI_SETDEFAULTINPUTLANG = 0x005A,
        }

        [Flags]
        public enum SystemParametersUpdateFlags : uint
        {
            SPIF_NONE = 0x00,
            SPIF_UPDATEINIFILE = 0x01,
            SPIF_SENDCHANGE = 0x02,
        }

        public enum AppBarMessages : uint
        {
            GetState = 0x00000004,
        }

        public enum AppBarFlags : uint
        {
            AutoHide = 0x0000001,
            AlwaysOnTop = 0x0000002,
        }

        public enum DWMWINDOWATTRIBUTE : uint
        {
            DWMWA_CLOAKED = 14,
        }

        [Flags]
        public enum ClassStyles : uint
        {
            CS_VREDRAW = 0x0001,
            CS_HREDRAW = 0x0002,
        }

        [Flags]
        public enum LoadLibraryFlags : uint
        {
            LOAD_LIBRARY_AS_DATAFILE = 0x00000002,
        }

        public enum NotifyIconMessages
        {
            NIM_ADD = 0,
            NIM_MODIFY = 1,
            NIM_DELETE = 2,
            NIM_SETFOCUS = 3,
            NIM_SETVERSION = 4,
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct RECT
        {
            public int Left, Top, Right, Bottom;

            public RECT(int left, int top, int right, int bottom)
            {
                Left = left; Top = top; Right = right; Bottom = bottom;
            }

            public static implicit operator System.Drawing.Rectangle(RECT r) => System.Drawing.Rectangle.FromLTRB(r.Left, r.Top, r.Right, r.Bottom);

            public static implicit operator RECT(System.Drawing.Rectangle r) => new RECT(r.Left, r.Top, r.Right, r.Bottom);
        }

        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
        public struct MONITORINFOEX
        {
            public int Size;
            public RECT Monitor;
            public RECT WorkArea;
            public MonitorInfoFlags Flags;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 32)]
            public string DeviceName;

            public void Init()
            {
                Size = 40 + 2 * 32;
                DeviceName = string.Empty;
            }
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct SHELLHOOKINFO
        {
            public IntPtr hwnd;
            public RECT rc;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct APPBARDATA
        {
            public int cbSize;
            public IntPtr hWnd;
            public uint uCallbackMessage;
            public uint uEdge;
            public RECT rc;
            public int lParam;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct COPYDATASTRUCT
        {
            public IntPtr dwData;
            public int cbData;
            public IntPtr lpData;
        }

        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        public struct WNDCLASS
        {
            public ClassStyles style;
            [MarshalAs(UnmanagedType.FunctionPtr)]
            public WndProc lpfnWndProc;
            public int cbClsExtra;
            public int cbWndExtra;
            public IntPtr hInstance;
            public IntPtr hIcon;
            public IntPtr hCursor;
            public IntPtr hbrBackground;
            [MarshalAs(UnmanagedType.LPWStr)]
            public string lpszMenuName;
            [MarshalAs(UnmanagedType.LPWStr)]
            public string lpszClassName;
        }

        /// <summary>The notification icon record as far as version 3 (no balloon icon).</summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        public struct NOTIFYICONDATA_V3
        {
            public int cbSize;
            public uint hWndRaw;
            public int uID;
            public uint uFlags;
            public uint uCallbackMessage;
            public uint hIconRaw;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 128)]
            public string szTip;
            public uint dwState;
            public uint dwStateMask;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 256)]
            public string szInfo;
            public int uTimeoutOrVersion;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 64)]
            public string szInfoTitle;
            public uint dwInfoFlags;
            public Guid guidItem;

            public IntPtr hWnd => new IntPtr(hWndRaw);
            public IntPtr hIcon => new IntPtr(hIconRaw);
        }

        /// <summary>The full notification icon record, with the balloon icon.</summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        public struct NOTIFYICONDATA
        {
            public int cbSize;
            public uint hWndRaw;
            public int uID;
            public uint uFlags;
            public uint uCallbackMessage;
            public uint hIconRaw;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 128)]
            public string szTip;
            public uint dwState;
            public uint dwStateMask;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 256)]
            public string szInfo;
            public int uTimeoutOrVersion;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 64)]
            public string szInfoTitle;
            public uint dwInfoFlags;
            public Guid guidItem;
            public uint hBalloonIconRaw;

            public IntPtr hWnd => new IntPtr(hWndRaw);
            public IntPtr hIcon => new IntPtr(hIconRaw);
            public IntPtr hBalloonIcon => new IntPtr(hBalloonIconRaw);
        }

        [StructLayout(LayoutKind.Sequential, Pack = 4)]
        public struct PropertyKey
        {
            public Guid fmtid;
            public uint pid;

            public PropertyKey(Guid fmtid, uint pid)
            {
                this.fmtid = fmtid;
                this.pid = pid;
            }
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct PropVariant
        {
            public ushort vt;
            public ushort wReserved1, wReserved2, wReserved3;
            public IntPtr p;
            public int p2;

            /// <summary>The string value (VT_LPWSTR), or null.</summary>
            public string GetValue() => vt == 31 ? Marshal.PtrToStringUni(p) : null;
        }

        [DllImport("user32.dll")] public static extern bool EnumWindows(EnumWindowsProc lpEnumFunc, IntPtr lParam);
        [DllImport("user32.dll")] public static extern bool EnumChildWindows(IntPtr hWndParent, EnumWindowsProc lpEnumFunc, IntPtr lParam);
        [DllImport("user32.dll")] public static extern bool EnumDisplayMonitors(IntPtr hdc, IntPtr lprcClip, MonitorEnumProc lpfnEnum, IntPtr dwData);
        [DllImport("user32.dll", CharSet = CharSet.Auto)] public static extern bool GetMonitorInfo(IntPtr hMonitor, ref MONITORINFOEX lpmi);
        [DllImport("user32.dll")] public static extern IntPtr MonitorFromPoint(System.Drawing.Point pt, MonitorInfoFlags dwFlags);
        [DllImport("user32.dll")] public static extern IntPtr MonitorFromWindow(IntPtr hwnd, MonitorInfoFlags dwFlags);
        [DllImport("user32.dll")] public static extern IntPtr GetAncestor(IntPtr hwnd, GetAncestorFlags flags);
        [DllImport("user32.dll")] public static extern IntPtr GetParent(IntPtr hWnd);
        [DllImport("user32.dll")] public static extern IntPtr GetWindow(IntPtr hWnd, GetWindowFlags uCmd);
        [DllImport("user32.dll")] public static extern IntPtr GetLastActivePopup(IntPtr hWnd);
        [DllImport("user32.dll")] public static extern IntPtr GetDesktopWindow();
        [DllImport("user32.dll")] public static extern IntPtr GetShellWindow();
        [DllImport("user32.dll")] public static extern IntPtr GetForegroundWindow();
        [DllImport("user32.dll")] public static extern bool SetForegroundWindow(IntPtr hWnd);
        [DllImport("user32.dll")] public static extern bool IsWindow(IntPtr hWnd);
        [DllImport("user32.dll")] public static extern bool IsWindowVisible(IntPtr hWnd);
        [DllImport("user32.dll")] public static extern bool IsIconic(IntPtr hWnd);
        [DllImport("user32.dll")] public static extern bool ShowWindow(IntPtr hWnd, ShowWindowCommands nCmdShow);
        [DllImport("user32.dll")] public static extern bool DestroyWindow(IntPtr hWnd);
        [DllImport("user32.dll")] public static extern bool DestroyIcon(IntPtr hIcon);
        [DllImport("user32.dll")] public static extern bool GetWindowRect(IntPtr hWnd, out RECT lpRect);
        [DllImport("user32.dll")] public static extern int GetWindowLong(IntPtr hWnd, GetWindowFlags nIndex);
        [DllImport("user32.dll", CharSet = CharSet.Unicode)] public static extern int GetWindowText(IntPtr hWnd, StringBuilder lpString, int nMaxCount);
        [DllImport("user32.dll", CharSet = CharSet.Unicode)] public static extern int GetWindowTextLength(IntPtr hWnd);
        [DllImport("user32.dll", CharSet = CharSet.Unicode)] public static extern int GetClassName(IntPtr hWnd, StringBuilder lpClassName, int nMaxCount);
        [DllImport("user32.dll")] public static extern uint GetWindowThreadProcessId(IntPtr hWnd, out uint lpdwProcessId);
        [DllImport("user32.dll", CharSet = CharSet.Unicode)] public static extern IntPtr GetProp(IntPtr hWnd, string lpString);
        [DllImport("user32.dll", EntryPoint = "GetClassLong")] public static extern IntPtr GetClassLongPtr(IntPtr hWnd, int nIndex);
        [DllImport("user32.dll")] public static extern IntPtr SendMessage(IntPtr hWnd, WindowMessages msg, IntPtr wParam, IntPtr lParam);
        [DllImport("user32.dll")] public static extern bool PostMessage(IntPtr hWnd, uint msg, IntPtr wParam, IntPtr lParam);
        [DllImport("user32.dll")] public static extern bool PostMessage(IntPtr hWnd, WindowMessages msg, IntPtr wParam, IntPtr lParam);
        [DllImport("user32.dll")] public static extern IntPtr DefWindowProc(IntPtr hWnd, uint msg, IntPtr wParam, IntPtr lParam);
        [DllImport("user32.dll", CharSet = CharSet.Unicode)] public static extern int RegisterWindowMessage(string lpString);
        [DllImport("user32.dll")] public static extern bool RegisterShellHookWindow(IntPtr hWnd);
        [DllImport("user32.dll")] public static extern bool DeregisterShellHookWindow(IntPtr hWnd);
        [DllImport("user32.dll")] public static extern bool RedrawWindow(IntPtr hWnd, IntPtr lprcUpdate, IntPtr hrgnUpdate, RedrawWindowFlags flags);
        [DllImport("user32.dll")] public static extern IntPtr SetWinEventHook(WinEvents eventMin, WinEvents eventMax, IntPtr hmodWinEventProc, WinEventProc lpfnWinEventProc, uint idProcess, uint idThread, WinEventHookFlags dwFlags);
        [DllImport("user32.dll")] public static extern bool UnhookWinEvent(IntPtr hWinEventHook);
        [DllImport("user32.dll")] public static extern bool SystemParametersInfo(SystemParametersActions uiAction, uint uiParam, ref RECT pvParam, SystemParametersUpdateFlags fWinIni);
        [DllImport("user32.dll")] public static extern bool SystemParametersInfo(SystemParametersActions uiAction, uint uiParam, IntPtr[] pvParam, SystemParametersUpdateFlags fWinIni);
        [DllImport("user32.dll")] public static extern bool SystemParametersInfo(SystemParametersActions uiAction, uint uiParam, IntPtr pvParam, SystemParametersUpdateFlags fWinIni);
        [DllImport("user32.dll")] public static extern IntPtr GetKeyboardLayout(uint idThread);
        [DllImport("user32.dll")] public static extern int GetKeyboardLayoutList(int nBuff, IntPtr[] lpList);
        [DllImport("user32.dll", SetLastError = true)] public static extern short RegisterClassW(ref WNDCLASS lpWndClass);
        [DllImport("user32.dll", CharSet = CharSet.Unicode)] public static extern bool UnregisterClass(string lpClassName, IntPtr hInstance);
        [DllImport("user32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
        public static extern IntPtr CreateWindowExW(uint dwExStyle, string lpClassName, string lpWindowName, uint dwStyle, int x, int y, int nWidth, int nHeight, IntPtr hWndParent, IntPtr hMenu, IntPtr hInstance, IntPtr lpParam);
        [DllImport("shell32.dll")] public static extern uint SHAppBarMessage(uint dwMessage, ref APPBARDATA pData);
        [DllImport("shell32.dll")] public static extern int SHGetPropertyStoreForWindow(IntPtr hwnd, ref Guid iid, [MarshalAs(UnmanagedType.Interface)] out IPropertyStore propertyStore);
        [DllImport("dwmapi.dll")] public static extern int DwmGetWindowAttribute(IntPtr hwnd, DWMWINDOWATTRIBUTE dwAttribute, ref DWMWINDOWATTRIBUTE pvAttribute, int cbAttribute);
        [DllImport("kernel32.dll")] public static extern IntPtr OpenProcess(uint dwDesiredAccess, bool bInheritHandle, uint dwProcessId);
        [DllImport("kernel32.dll")] public static extern bool CloseHandle(IntPtr hObject);
        [DllImport("kernel32.dll", CharSet = CharSet.Unicode)] public static extern bool QueryFullProcessImageName(IntPtr hProcess, uint dwFlags, StringBuilder lpExeName, ref int lpdwSize);
        [DllImport("kernel32.dll", CharSet = CharSet.Unicode)] public static extern int GetApplicationUserModelId(IntPtr hProcess, ref int applicationUserModelIdLength, StringBuilder applicationUserModelId);
        [DllImport("kernel32.dll", CharSet = CharSet.Unicode, SetLastError = true)] public static extern IntPtr LoadLibraryEx(string lpFileName, IntPtr hFile, LoadLibraryFlags dwFlags);
        [DllImport("kernel32.dll")] public static extern bool FreeLibrary(IntPtr hModule);
        [DllImport("user32.dll", CharSet = CharSet.Unicode)] public static extern int LoadString(IntPtr hInstance, uint uID, out IntPtr lpBuffer, int nBufferMax);
    }

    internal static class Constants
    {
        public const uint PROCESS_QUERY_LIMITED_INFORMATION = 0x1000;
    }

    /// <summary>The shell's property store of a window (its AppUserModelID among them).</summary>
    [ComImport, Guid("886D8EEB-8CF2-4446-8D02-CDBA1DBDCF99"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IPropertyStore
    {
        int GetCount(out uint cProps);
        int GetAt(uint iProp, out NativeMethods.PropertyKey pkey);
        int GetValue(ref NativeMethods.PropertyKey key, ref NativeMethods.PropVariant pv);
        int SetValue(ref NativeMethods.PropertyKey key, ref NativeMethods.PropVariant pv);
        int Commit();
    }
}
