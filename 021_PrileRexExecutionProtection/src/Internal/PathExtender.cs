/*
 * Appends a trailing backslash when missing: "C:\Windows" becomes "C:\Windows\".
 */
using System;

namespace PrileRex.ExecutionProtection.Internal
{
  internal static class PathExtender
  {
    public static string FormatPath(this string path)
    {
      return (path.EndsWith(@"\")) ? path : path + @"\";
    }
  }
}
