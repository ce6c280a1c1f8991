/*
 * Three verification outcomes: NotFound, NotVerified or Verified.
 */
namespace PrileRex.Core.Security.Manifest
{
    public enum VerifyResult
    {
        NotFound,
        NotVerified,
        Verified
    }
}
