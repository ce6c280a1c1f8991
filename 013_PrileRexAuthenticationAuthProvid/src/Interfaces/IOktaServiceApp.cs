/*
 * Works with service apps: GenerateSignedJWT builds a signed JWT from server details.
 * GetServiceAppAccessToken takes a signed JWT string, server details and a caller-supplied
 * HttpClient, and returns its result asynchronously.
 */
using System.Net.Http;
using System.Threading.Tasks;

namespace PrileRex.Authentication.AuthProviderDetails.Interfaces
{
    public interface IOktaServiceApp
    {
        IServiceAppResult GenerateSignedJWT(IServerAuthProviderDetails serverAuthProviderDetails);
        Task<IServiceAppResult> GetServiceAppAccessToken(IServerAuthProviderDetails serverAuthProviderDetails, HttpClient httpClient, string signedJwt);
    }
}
