using System;
using System.Reflection;
using PrileRex.Core.Utils;

namespace PrileRex.ExecutionProtection.Internal
{
  internal static class CertificateHelper
  {
    /// <summary>
    /// Only these three verification results count as having no signature. Any other result,
    /// including an untrusted one, means a certificate is present.
    /// </summary>
    public static bool IsCertificatePresent(CertVerifyResult result)
    {
      if (result == CertVerifyResult.SignatureOrFileCorrupt ||
        result == CertVerifyResult.ActionUnknown ||
        result == CertVerifyResult.FileNotSigned)
        // file does not have a certificate
        return false;

      // assume certificate is present, even if unsigned
      return true;
    }

    /// <summary>
    /// True only for files under the Windows folder but outside Windows\temp that are also
    /// Microsoft signed. Both prefixes end in a backslash, so a sibling folder such as "Windows2"
    /// does not match.
    /// </summary>
    public static bool IsWindowsOSBinary(FileDetails file)
    {
      String systemRoot = PathExtender.FormatPath(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Windows));
      String tempFolder = PathExtender.FormatPath(System.IO.Path.Combine(systemRoot, "temp"));
      return file.FileName.StartsWith(systemRoot, StringComparison.CurrentCultureIgnoreCase) && 
        !file.FileName.StartsWith(tempFolder, StringComparison.CurrentCultureIgnoreCase) && 
        file.IsMicrosoftSigned();
    }

    public static String GetPrileRexThumbprint()
    {
      // File system redirection is turned off while the entry assembly is read, and is restored on
      // dispose.
      // A host that is not a managed program (a test runner, a native loader) has no entry
      // assembly, so nothing is signed as ours.
      Assembly entryAssembly = Assembly.GetEntryAssembly();
      if (entryAssembly == null)
        return String.Empty;

      using (FileSystemRedirection.Disable())
      {
        FileDetails details = new FileDetails(entryAssembly.Location, true, false, true);
        // A thumbprint is returned only for a successful verification with at least one
        // certificate; otherwise the result is an empty string.
        if (details.Exists && details.SignedResult == CertVerifyResult.Success && details.Certificates.Count > 0)
          return details.Certificates[0].Thumbprint;
      }

      return String.Empty;
    }
  }
}
