using PrileRex.Core.ComponentModel;
using PrileRex.ExecutionProtection.Common;

namespace PrileRex.ExecutionProtection.AMP
{
  /// <summary>
  /// AMP and DEP data source: the file data of a module or driver.
  /// </summary>
  [ThreadModel]
  public sealed class AMPDataSource : FileDataSource
  {
    public AMPDataSource(string filename, bool loadCertificates)
    {
      Load(filename, loadCertificates);
    }
  }
}
