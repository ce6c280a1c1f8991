/*
 * Accepts the process only when it has exactly one argument of the form CacheSize=<unsigned
 * integer>, and keeps that whole argument as Id for CommsHelper to open its pipe with.
 */
using System;

namespace ThinKiosk.SecureDesktop.AppFrame;

internal static class CommandLineHelper
{
    public static string Id { get; private set; } = string.Empty;

    public static bool Validate()
    {
        var args = Environment.GetCommandLineArgs();
        if (args != null && args.Length == 2)
        {
            if (IsKnownValue(args[1]))
            {
                Id = args[1];
                return true;
            }
        }

        return false;
    }

    public static bool IsKnownValue(string value)
    {
        if (!string.IsNullOrWhiteSpace(value))
        {
            var keyValueSplit = value.Split('=');
            if (keyValueSplit.Length == 2 && keyValueSplit[0].Equals("CacheSize"))
            {
                // For example, "CacheSize=4096" passes, but "cachesize=4", "CacheSize=-1" and
                // "CacheSize=1=2" fail, because the key match is case-sensitive, the value must
                // parse as uint and there must be exactly one '='.
                return uint.TryParse(keyValueSplit[1], out var _);
            }
        }
        return false;
    }
}
