using System;
using Microsoft.Win32;

namespace PrileRex.ExecutionProtection.Internal
{
  /// <summary>
  /// Reads a service's configuration from its key under HKLM\SYSTEM\CurrentControlSet\Services.
  /// </summary>
  internal static class ServicesRegistry
  {
    private const string ServicesKey = @"SYSTEM\CurrentControlSet\Services\";

    /// <summary>
    /// The ImagePath value; expanded (environment variables and driver prefixes) and cut to the
    /// file name without its arguments when asked. Empty when the service has no image path.
    /// </summary>
    public static string GetServiceImagePath(string serviceName, bool expand, bool removeArguments)
    {
      string imagePath = GetValue(serviceName, "ImagePath").Trim();

      if (expand)
        imagePath = FileHelper.FormatFilename(Environment.ExpandEnvironmentVariables(imagePath));

      if (removeArguments)
      {
        if (imagePath.StartsWith("\""))
        {
          int end = imagePath.IndexOf('"', 1);
          imagePath = (end > 0) ? imagePath.Substring(1, end - 1) : imagePath.Substring(1);
        }
        else
        {
          int exe = imagePath.IndexOf(".exe ", StringComparison.OrdinalIgnoreCase);
          if (exe > 0)
            imagePath = imagePath.Substring(0, exe + ".exe".Length);
        }
      }

      return imagePath;
    }

    /// <summary>
    /// The account the service logs on as (ObjectName), empty when not set.
    /// </summary>
    public static string GetServiceLogonUser(string serviceName)
    {
      return GetValue(serviceName, "ObjectName");
    }

    private static string GetValue(string serviceName, string valueName)
    {
      using (RegistryKey key = Registry.LocalMachine.OpenSubKey(ServicesKey + serviceName))
      {
        return key?.GetValue(valueName, string.Empty, RegistryValueOptions.DoNotExpandEnvironmentNames)?.ToString() ?? string.Empty;
      }
    }
  }
}
