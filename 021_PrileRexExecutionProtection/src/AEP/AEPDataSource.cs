using PrileRex.Core.ComponentModel;
using PrileRex.ExecutionProtection.Common;

namespace PrileRex.ExecutionProtection.AEP
{
  /// <summary>
  /// AEP and PES data source: the file data plus the process properties given by the caller.
  /// </summary>
  [ThreadModel]
  public sealed class AEPDataSource : FileDataSource
  {
    private readonly ProcessProperties properties;

    public AEPDataSource(string filename, bool loadCertificates) : this(filename, loadCertificates, null)
    {
    }

    public AEPDataSource(string filename, bool loadCertificates, ProcessProperties properties)
    {
      this.properties = properties ?? new ProcessProperties();
      Load(filename, loadCertificates);
    }

    public bool IsSameSession => properties.IsSameSession;

    public bool IsServiceProcess => properties.IsServiceProcess;

    public bool IsTrustedProcess => properties.IsTrustedProcess;

    public bool IsUpdateProcess => properties.IsUpdateProcess;
  }
}
