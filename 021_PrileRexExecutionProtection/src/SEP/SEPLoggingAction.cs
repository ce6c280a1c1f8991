namespace PrileRex.ExecutionProtection.SEP
{
  /// <summary>
  /// What ServiceResultProcessor reports to its logging callback for each acted-on service.
  /// </summary>
  public enum SEPLoggingAction
  {
    StopService,
    StartService,
    NotifyUser
  }
}
