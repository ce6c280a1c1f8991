/*
 * Wraps an existing native handle as a WaitHandle without owning it, so disposal leaves the handle
 * open.
 */
using System;
using System.Threading;
using Microsoft.Win32.SafeHandles;

namespace ThinKiosk.Init
{
    internal sealed class MyWaitHandle : WaitHandle
    {
        public MyWaitHandle(IntPtr handle)
        {
            this.SafeWaitHandle = new SafeWaitHandle(handle, false);
        }
    }
}
