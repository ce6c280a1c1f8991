// Stand-in for Windows' userinit.exe (a host program of the sign-in): it starts, says so, and ends.
using System;

namespace UserInit
{
    internal static class Program
    {
        private static int Main()
        {
            Console.WriteLine("userinit: signed in " + Environment.UserName);
            return 0;
        }
    }
}
