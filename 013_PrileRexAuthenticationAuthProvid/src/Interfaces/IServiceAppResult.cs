/*
 * Outcome of a service-app operation: a success flag, a ServiceAppErrorType, a description and the
 * provider type it concerns.
 */
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace PrileRex.Authentication.AuthProviderDetails.Interfaces
{
    public interface IServiceAppResult
    {
        bool Result { get; }
        ServiceAppErrorType ErrorType { get; }
        string Description { get; }
        AuthProviderType AuthProviderType { get; }
    }
}
