/*
 * Three graph kinds, numbered 0 to 2, that match the names of SEPAdditionalData's flags.
 */
namespace PrileRex.ExecutionProtection.SEP.Configuration
{
  public enum SEPGraphType
  {
    Startup,
    Repeat,
    Logout
  }
}
