/*
 * Turns native-style paths into ordinary Win32 paths and checks whether a path lies on the drive
 * that holds the Windows folder; both use case-insensitive prefix matches.
 */
using System;

namespace PrileRex.ExecutionProtection.Internal
{
  internal static class FileHelper
  {
    public static string FormatFilename(string filename)
    {
      if (filename.StartsWith(@"\??\unc\", StringComparison.CurrentCultureIgnoreCase))
      {
        filename = String.Concat(@"\\", filename.Substring(@"\??\unc\".Length));
      }
      else if (filename.StartsWith(@"\??\", StringComparison.CurrentCultureIgnoreCase))
      {
        filename = filename.Substring(@"\??\".Length);
      }
      else if (filename.StartsWith(@"\systemroot\", StringComparison.CurrentCultureIgnoreCase))
      {
        filename = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Windows), filename.Substring(@"\systemroot\".Length));
      }

      return filename;
    }

    public static bool IsFileOnSystemDrive(string filename)
    {
      String systemDrive = Environment.GetFolderPath(Environment.SpecialFolder.Windows);
      systemDrive = System.IO.Path.GetPathRoot(systemDrive).FormatPath();
      return filename.StartsWith(systemDrive, StringComparison.CurrentCultureIgnoreCase);
    }
  }
}
