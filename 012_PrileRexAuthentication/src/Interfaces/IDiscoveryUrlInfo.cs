/*
 * A read-only set of provider metadata: the issuer, endpoints and JWKS location, plus the scopes,
 * response types, response modes, claims and token authentication methods the provider supports.
 */
using System.Collections.Generic;
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.Interfaces
{
    public interface IDiscoveryUrlInfo
    {
        string Issuer { get; }
        string AuthorizationEndpoint { get; }
        string TokenEndpoint { get; }
        List<string> ScopesSupported { get; }
        string EndSessionEndpoint { get; }
        List<string> ResponseTypesSupported { get; }
        List<string> ResponseModesSupported { get; }
        List<string> ClaimsSupported { get; }
        List<string> TokenEndpointAuthMethodsSupported { get; }
        string JwksUri { get; }
    }
}
