/*
 * Creates windows that play the role of the shell's taskbar, so icon requests that other
 * applications send to it arrive in this process. The CreateWindow override registers two window
 * classes and creates a top-level window with one child, both handled by WndProcHandler, and
 * exposes the top-level window as Handle. WndProcHandler decodes each icon request carried by
 * WM_COPYDATA and raises one of five events, which NotificationsManager turns into list changes.
 * DestroyWindow undoes CreateWindow in reverse order.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using ThinKiosk.KioskBar.Core.Internal;
using PrileRex.Core.Threading;
using static ThinKiosk.KioskBar.Core.Internal.NativeMethods;

namespace ThinKiosk.KioskBar.Core.Shell.SystemTray
{
  internal sealed class NotificationsMonitor : MessagePump, IDisposable
  {
    /// <summary>
    /// The delegate is kept in a field because native code holds only its function pointer; if the
    /// delegate were collected, the window procedure would point at freed code.
    /// </summary>
    private NativeMethods.WndProc windowProcedure;
    private short registeredShellClassAtom;
    private short registeredTrayClassAtom;

    private IntPtr registeredShellWindowHandle = IntPtr.Zero;
    private IntPtr registeredTrayWindowHandle = IntPtr.Zero;

    /// <summary>
    /// The class name depends on configuration, so it is stored to unregister the same name later.
    /// </summary>
    private string registeredTrayClassName = string.Empty;

    public NotificationsMonitor() : base()
    {
      this.windowProcedure = new NativeMethods.WndProc(this.WndProcHandler);
    }

    public override void Dispose()
    {
      base.Dispose();
    }

    public IntPtr MonitorHandle => this.Handle;

    protected override void CreateWindow(ThreadContext context)
    {
      var createResult = false;

      if (ConfigurationHelper.RedirectSystemTray)
      {
        this.registeredTrayClassName = "TSTShell_TrayWnd";
      }
      else
      {
        this.registeredTrayClassName = "Shell_TrayWnd";
      }

      var windowClass = new WNDCLASS()
      {
        style = ClassStyles.CS_HREDRAW | ClassStyles.CS_VREDRAW,
        lpfnWndProc = this.windowProcedure,
        cbClsExtra = 0,
        cbWndExtra = 0,
        hInstance = IntPtr.Zero,
        hIcon = IntPtr.Zero,
        hCursor = IntPtr.Zero,
        hbrBackground = COLOR_BACKGROUND,
        lpszMenuName = null,
        lpszClassName = this.registeredTrayClassName,
      };

      this.registeredShellClassAtom = RegisterClassW(ref windowClass);
      // The child class is registered only after the top-level class succeeded. A zero atom marks
      // a class as not registered for the cleanup code.
      if (this.registeredShellClassAtom != 0)
      {
        windowClass = new WNDCLASS()
        {
          style = ClassStyles.CS_HREDRAW | ClassStyles.CS_VREDRAW,
          lpfnWndProc = this.windowProcedure,
          cbClsExtra = 0,
          cbWndExtra = 0,
          hInstance = IntPtr.Zero,
          hIcon = IntPtr.Zero,
          hCursor = IntPtr.Zero,
          hbrBackground = COLOR_BACKGROUND,
          lpszMenuName = null,
          lpszClassName = "TrayNotifyWnd",
        };

        this.registeredTrayClassAtom = RegisterClassW(ref windowClass);
      }

      if (this.registeredShellClassAtom != 0 && this.registeredTrayClassAtom != 0)
      {
        this.registeredShellWindowHandle = CreateWindowExW(
            0x00000000,                 //< extended_window_style
            this.registeredTrayClassName,  //< window_class_name
            "SysTray Window",           //< window_name
            0x00000000,                 //< window_style
            0,                          //< x_position
            0,                          //< y_position
            10,                         //< width
            10,                         //< height
            IntPtr.Zero,                //< parent_window
            IntPtr.Zero,                //< menu_handle
            IntPtr.Zero,                //< module_instance
            IntPtr.Zero                 //< user_data
        );

        // Verify that window was created successfully.
        if (this.registeredShellWindowHandle != IntPtr.Zero)
        {
          // The child window uses the top-level window as its parent, and Handle is set only when
          // both windows exist.
          this.registeredTrayWindowHandle = CreateWindowExW(
              0x00000000,                 //< extended_window_style
              "TrayNotifyWnd",            //< window_class_name
              "Notfy Window",             //< window_name
              WS_CHILD,                   //< window_style
              0,                          //< x_position
              0,                          //< y_position
              10,                         //< width
              10,                         //< height
              this.registeredShellWindowHandle, //< parent_window
              IntPtr.Zero,                //< menu_handle
              IntPtr.Zero,                //< module_instance
              IntPtr.Zero                 //< user_data
          );

          // Verify that window was created successfully.
          if (this.registeredTrayWindowHandle != IntPtr.Zero)
          {
            this.Handle = this.registeredShellWindowHandle;
            createResult = true;
          }
        }
      }

      // On failure the classes registered so far are removed and context.Cancel() is called,
      // leaving Handle unset.
      if (!createResult)
      {
        if (this.registeredTrayClassAtom != 0)
        {
          UnregisterClass("TrayNotifyWnd", IntPtr.Zero);
          this.registeredTrayClassAtom = 0;
        }

        if (this.registeredShellClassAtom != 0)
        {
          UnregisterClass(this.registeredTrayClassName, IntPtr.Zero);
          this.registeredShellClassAtom = 0;
        }

        context.Cancel();

      }
    }

    /// <summary>
    /// Handle is cleared first. The child window is destroyed before its parent, and both windows
    /// before their classes, because Windows does not unregister a class while windows of that
    /// class still exist.
    /// </summary>
    protected override void DestroyWindow()
    {

      this.Handle = IntPtr.Zero;

      if (this.registeredTrayWindowHandle != IntPtr.Zero)
      {
        NativeMethods.DestroyWindow(this.registeredTrayWindowHandle);
        this.registeredTrayWindowHandle = IntPtr.Zero;
      }

      if (this.registeredShellWindowHandle != IntPtr.Zero)
      {
        NativeMethods.DestroyWindow(this.registeredShellWindowHandle);
        this.registeredShellWindowHandle = IntPtr.Zero;
      }

      if (this.registeredTrayClassAtom != 0)
      {
        UnregisterClass("TrayNotifyWnd", IntPtr.Zero);
        this.registeredTrayClassAtom = 0;
      }

      if (this.registeredShellClassAtom != 0)
      {
        UnregisterClass(this.registeredTrayClassName, IntPtr.Zero);
        this.registeredShellClassAtom = 0;
      }
    }

    private IntPtr WndProcHandler(IntPtr hWnd, uint msg, IntPtr wParam, IntPtr lParam)
    {
      // Only WM_COPYDATA tagged COPYDATA_ICON_DATA with a non-null buffer big enough for two
      // 32-bit values plus NOTIFYICONDATA_V3 is handled; everything else, including shorter
      // buffers, goes to DefWindowProc.
      if (msg == 0x004A)        // WM_COPYDATA
      {
        var copyDataStruct = (COPYDATASTRUCT)Marshal.PtrToStructure(lParam, typeof(COPYDATASTRUCT));
        if (copyDataStruct.dwData == COPYDATA_ICON_DATA && copyDataStruct.lpData != IntPtr.Zero
            && (long)copyDataStruct.cbData >= 2 * sizeof(Int32) + Marshal.SizeOf<NOTIFYICONDATA_V3>())
        {
          // As read here, the first 32-bit value is skipped, the second holds the
          // NotifyIconMessages code, and the icon data starts at byte 8 (2 * sizeof(Int32)).
          var iconDataPtr = copyDataStruct.lpData;
          var message = (NotifyIconMessages)Marshal.ReadInt32(iconDataPtr + sizeof(Int32));
          var newIconData = Marshal.PtrToStructure<NOTIFYICONDATA_V3>(iconDataPtr + 2 * sizeof(Int32));

          NotificationsMonitorEventArgs eventArgs = null;
          // The larger NOTIFYICONDATA is read only when the data's own cbSize says so and the
          // buffer really holds that many bytes; otherwise the V3 copy already read is used.
          if (newIconData.cbSize == Marshal.SizeOf<NOTIFYICONDATA>()
              && (long)copyDataStruct.cbData >= 2 * sizeof(Int32) + Marshal.SizeOf<NOTIFYICONDATA>())
          {
            eventArgs = new NotificationsMonitorEventArgs(Marshal.PtrToStructure<NOTIFYICONDATA>(iconDataPtr + 2 * sizeof(Int32)));
          }
          else
          {
            eventArgs = new NotificationsMonitorEventArgs(newIconData);
          }

          if (eventArgs != null)
          {
            // Codes other than these five raise no event but are still answered with 1.
            switch (message)
            {
              case NotifyIconMessages.NIM_ADD:
                this.Add?.Invoke(this, eventArgs);
                break;

              case NotifyIconMessages.NIM_MODIFY:
                this.Modify?.Invoke(this, eventArgs);
                break;

              case NotifyIconMessages.NIM_SETVERSION:
                this.SetVersion?.Invoke(this, eventArgs);
                break;

              case NotifyIconMessages.NIM_SETFOCUS:
                this.SetFocus?.Invoke(this, eventArgs);
                break;

              case NotifyIconMessages.NIM_DELETE:
                this.Delete?.Invoke(this, eventArgs);
                break;
            }

            // A return of 1 tells the sender that the copied data was processed.
            return new IntPtr(1);
          }
          return IntPtr.Zero;
        }
      }

      return NativeMethods.DefWindowProc(hWnd, msg, wParam, lParam);
    }

    /// <summary>
    /// These events are raised inside WndProcHandler, so handlers run on the thread that dispatches
    /// this window's messages.
    /// </summary>
    public event EventHandler<NotificationsMonitorEventArgs> Add;
    public event EventHandler<NotificationsMonitorEventArgs> Modify;
    public event EventHandler<NotificationsMonitorEventArgs> SetVersion;
    public event EventHandler<NotificationsMonitorEventArgs> SetFocus;
    public event EventHandler<NotificationsMonitorEventArgs> Delete;

  }
}
