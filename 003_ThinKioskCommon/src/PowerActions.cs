using System.Diagnostics;
using PrileRex.Core.Logging;

namespace ThinKiosk.Common
{
    /// <summary>Ends the session or the machine's run through Windows' own shutdown tools.</summary>
    public static class PowerActions
    {
        public static void Logoff(bool force) => Run("shutdown.exe", force ? "/l /f" : "/l");

        public static void Restart(bool force) => Run("shutdown.exe", force ? "/r /f /t 0" : "/r /t 0");

        public static void Shutdown(bool force) => Run("shutdown.exe", force ? "/s /f /t 0" : "/s /t 0");

        public static void Lock() => Run("rundll32.exe", "user32.dll,LockWorkStation");

        static void Run(string program, string arguments)
        {
            try
            {
                Process.Start(new ProcessStartInfo(program, arguments) { UseShellExecute = false, CreateNoWindow = true });
            }
            catch (System.Exception e)
            {
                Logger.CLogger.LogException($"{program} {arguments} failed", e, LoggingSeverity.Error, "PowerActions");
            }
        }
    }

    /// <summary>The culture the user chose for the kiosk programs.</summary>
    public static class Variables
    {
        public static System.Globalization.CultureInfo publicculture { get; set; }
    }
}
