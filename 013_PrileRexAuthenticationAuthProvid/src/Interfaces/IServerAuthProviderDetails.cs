/*
 * Settable server-side provider settings: a client id, a client secret, an audience and a list of
 * strings for group authorisation.
 */
using System.Collections.Generic;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace PrileRex.Authentication.AuthProviderDetails.Interfaces
{
    public interface IServerAuthProviderDetails
    {
        string ClientId { get; set; }
        string ClientSecretId { get; set; }
        List<string> GroupAuthorisation { get; set; }
        string Audience { get; set; }
    }
}
