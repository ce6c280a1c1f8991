using PrileRex.Core.Logging;

namespace ThinKiosk.SecureDesktop.Internal;

internal static class LogHelper
{
    /// <summary>Writes one line to the program's log, tagged with the calling method.</summary>
    public static void Write(string message, string method) => Logger.CLogger.Log(message, method);
}
