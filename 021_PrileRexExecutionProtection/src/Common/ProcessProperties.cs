namespace PrileRex.ExecutionProtection.Common
{
  /// <summary>
  /// What the caller knows about a starting process beyond its file, read by the AEP/PES process
  /// conditions of the same names.
  /// </summary>
  public sealed class ProcessProperties
  {
    public bool IsSameSession { get; set; }

    public bool IsServiceProcess { get; set; }

    public bool IsTrustedProcess { get; set; }

    public bool IsUpdateProcess { get; set; }
  }
}
