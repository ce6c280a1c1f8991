/*
 * Client-side provider details expose only whether they are OAuth or SAML.
 */
using System.Net.Http;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace PrileRex.Authentication.AuthProviderDetails.Interfaces
{
    public interface IClientAuthProviderDetails
    {
        AuhtProviderDetailsType auhtProviderDetailsType { get; }
    }
}
