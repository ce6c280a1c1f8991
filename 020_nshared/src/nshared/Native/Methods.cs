using System;
using System.Runtime.InteropServices;

namespace nshared.Native
{
    /// <summary>
    /// Memory helpers for the serializers, written in managed code so that messages are built the
    /// same way where kernel32 is absent.
    /// </summary>
    public static class Methods
    {
        public static void RtlZeroMemory(IntPtr destination, int length)
        {
            Marshal.Copy(new byte[length], 0, destination, length);
        }

        public static void CopyMemory(IntPtr destination, IntPtr source, uint length)
        {
            var bytes = new byte[length];
            Marshal.Copy(source, bytes, 0, (int)length);
            Marshal.Copy(bytes, 0, destination, (int)length);
        }
    }
}
