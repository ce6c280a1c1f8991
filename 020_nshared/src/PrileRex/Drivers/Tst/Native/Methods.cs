using System.Runtime.InteropServices;

namespace PrileRex.Drivers.Tst.Native
{
    internal static class Methods
    {
        [DllImport("kernel32.dll", SetLastError = true)]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool ProcessIdToSessionId(uint processId, out uint sessionId);
    }
}
