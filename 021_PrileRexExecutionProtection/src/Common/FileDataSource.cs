using System;
using System.Linq;
using System.Security.Cryptography;
using PrileRex.Core.Utils;
using PrileRex.ExecutionProtection.Internal;

namespace PrileRex.ExecutionProtection.Common
{
  /// <summary>
  /// File data behind the file conditions of the AEP, AMP, PES and SEP graphs; each condition binds
  /// by its enum name to the property of the same name.
  /// </summary>
  public abstract class FileDataSource
  {
    private FileDetails details;
    private bool certificatesLoaded;
    private string fileHash;

    public bool Exists { get; private set; }

    public string ImageName { get; private set; } = string.Empty;

    public long FileSize { get; private set; }

    public string FileDescription { get; private set; } = string.Empty;

    public DateTime LastModified { get; private set; }

    public bool ImageOnSystemDrive => Exists && FileHelper.IsFileOnSystemDrive(ImageName);

    public bool WindowsOSBinary => certificatesLoaded && CertificateHelper.IsWindowsOSBinary(details);

    public bool MicrosoftSigned => certificatesLoaded && details.IsMicrosoftSigned();

    public bool DigitalCertificatePresent => certificatesLoaded && CertificateHelper.IsCertificatePresent(details.SignedResult);

    public bool DigitalCertificateTrusted => DigitalCertificatePresent && details.SignedResult == CertVerifyResult.Success && details.Certificates.Count > 0;

    public string DigitalCertificateThumbprint => Chain(c => c.Thumbprint).FirstOrDefault() ?? string.Empty;

    public string DigitalCertificateIssuedTo => Chain(c => c.IssuedTo).FirstOrDefault() ?? string.Empty;

    public string DigitalCertificateIssuedBy => Chain(c => c.IssuedBy).FirstOrDefault() ?? string.Empty;

    public string[] DigitalCertificateThumbprintChain => Chain(c => c.Thumbprint);

    public string[] DigitalCertificateIssuedToChain => Chain(c => c.IssuedTo);

    public string[] DigitalCertificateIssuedByChain => Chain(c => c.IssuedBy);

    public bool[] DigitalCertificateTrustedChain => Chain(c => c.SignedResult == CertVerifyResult.Success);

    /// <summary>
    /// Upper-case hex SHA-256 of the file, read on first use.
    /// </summary>
    public string FileHashSha256
    {
      get
      {
        if (fileHash == null && Exists)
        {
          using (SHA256 sha = SHA256.Create())
          using (System.IO.FileStream stream = System.IO.File.OpenRead(ImageName))
            fileHash = BitConverter.ToString(sha.ComputeHash(stream)).Replace("-", string.Empty);
        }
        return fileHash ?? string.Empty;
      }
    }

    protected void Load(string filename, bool loadCertificates)
    {
      Reset();
      if (string.IsNullOrEmpty(filename))
        return;

      using (Constants.DisableFileSystemRedirection ? FileSystemRedirection.Disable() : null)
      {
        details = new FileDetails(filename, loadCertificates);
      }

      certificatesLoaded = loadCertificates && details.Exists;
      Exists = details.Exists;
      ImageName = filename;
      if (Exists)
      {
        FileSize = details.FileSize;
        FileDescription = details.FileDescription ?? string.Empty;
        LastModified = details.LastWriteTimeUtc.ToLocalTime();
      }
    }

    protected virtual void Reset()
    {
      details = null;
      certificatesLoaded = false;
      fileHash = null;
      Exists = false;
      ImageName = string.Empty;
      FileSize = 0;
      FileDescription = string.Empty;
      LastModified = DateTime.MinValue;
    }

    private T[] Chain<T>(Func<FileDetails.CertInfo, T> selector)
    {
      return certificatesLoaded ? details.Certificates.Select(selector).ToArray() : new T[0];
    }
  }
}
