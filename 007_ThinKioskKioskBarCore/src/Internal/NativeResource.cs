/*
 * Reads one string resource from a module loaded only as a data file, so none of its code runs.
 * Returns null when the file name is blank, the module can't be loaded or the string is missing or
 * empty.
 */
using System;
using System.Runtime.InteropServices;
using static ThinKiosk.KioskBar.Core.Internal.NativeMethods;

namespace ThinKiosk.KioskBar.Core.Internal
{
    internal static class NativeResource
    {
        public static string GetString(string fileName, uint id)
        {
            string result = null;

            if (!string.IsNullOrWhiteSpace(fileName))
            {
                var nativeLibraryPointer = LoadLibraryEx(fileName, IntPtr.Zero, LoadLibraryFlags.LOAD_LIBRARY_AS_DATAFILE);
                if (nativeLibraryPointer != IntPtr.Zero)
                {
                    // With a buffer length of 0, LoadString returns a read-only pointer into the
                    // resource instead of copying it. That text has no terminating null, so the
                    // returned length bounds the copy.
                    var stringLength = LoadString(nativeLibraryPointer, id, out var stringPointer, 0);
                    if(stringLength > 0)
                    {
                        result = Marshal.PtrToStringUni(stringPointer, stringLength);
                    }

                    // The string has already been copied, which matters because the pointer refers
                    // into the module being unloaded.
                    _ = FreeLibrary(nativeLibraryPointer);
                }
            }

            return result;
        }
    }
}
