/*
 * User principal and display names, plus a settable exception message.
 */
namespace PrileRex.Authentication.Interfaces
{
    public interface IProfileInfo
    {
        string UserPrincipalName { get; }
        string DisplayName { get; }
        string ExceptionMessage { get; set; }
    }
}
