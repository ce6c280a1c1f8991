/*
 * Holds three flags; a new instance is marked startup and repeat, but not logout.
 */
namespace PrileRex.ExecutionProtection.SEP.Configuration
{
  public sealed class SEPAdditionalData
  {
    public bool IsLogout { get; set; } = false;
    public bool IsStartup { get; set; } = true;
    public bool IsRepeat { get; set; } = true;
  }
}
