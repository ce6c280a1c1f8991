/*
 * Chooses and builds the authenticator for a user's configured provider type. It reads the
 * matching details block from the profile and converts identifiers and scope lists into the forms
 * each authenticator constructor takes. For an unrecognized type it logs the problem and then
 * throws.
 */
using System;
using PrileRex.Authentication.Authenticators;
using PrileRex.Authentication.AuthProviderDetails;
using PrileRex.Authentication.Interfaces;
using PrileRex.Core.Logging;

namespace PrileRex.Authentication.Factories
{
    public static class AuthenticatorProvider
    {
        public static IAuthenticator GetProvider(UserAuthProvider userAuthProfile)
        {
            // Only the details block for the selected type is read, so the other blocks may be
            // absent.
            switch (userAuthProfile.Type)
            {
                case AuthProviderDetails.Enumerations.AuthProviderType.Azure:
                    AuthProviderDetails.OAuthClientSide.AuthProviderDetailsAzure az = userAuthProfile.Details.Azure;

                    // Azure scopes are joined with '+', which reads as a space in the query string
                    // and the form body. ClientId and TenantId must be GUID strings, or the Guid
                    // constructor throws a FormatException.
                    return new Authenticators.Azure(az.DiscoveryUrl,
                                                    az.RedirectUri, 
                                                    string.Join("+", az.Scopes), 
                                                    new Guid(az.ClientId), 
                                                    new Guid(az.TenantId),
                                                    az.Prompt);
                case AuthProviderDetails.Enumerations.AuthProviderType.Ping:
                    AuthProviderDetails.OAuthClientSide.AuthProviderDetailsPing p = userAuthProfile.Details.Ping;
                    // Pfc receives an empty first argument along with the Ping base URI, client
                    // secret and token endpoint authorization method; its IDs are parsed as GUIDs,
                    // as Azure's are.
                    return new Authenticators.Pfc(String.Empty,
                                                  new Guid(p.ClientId),
                                                  p.ClientSecret,
                                                  new Guid(p.TenantId),
                                                  p.BaseUri,
                                                  p.RedirectUri,
                                                  string.Join("+", p.Scopes),
                                                  p.TokenEndPointAuthorizationMethod);
                case AuthProviderDetails.Enumerations.AuthProviderType.Okta:
                    AuthProviderDetails.OAuthClientSide.AuthProviderDetailsOkta o = userAuthProfile.Details.Okta;
                    // A missing or empty secret selects the constructor without a secret;
                    // otherwise the secret is passed as an extra last argument. Okta scopes are
                    // joined with a plain space, and its IDs stay strings.
                    if (string.IsNullOrEmpty(o.ClientSecret))
                    {
                        return new Authenticators.Okta(o.DiscoveryUrl,
                                                       o.RedirectUri,
                                                       o.ClientId,
                                                       string.Join(" ", o.Scopes),
                                                       o.TenantId,
                                                       o.Prompt,
                                                       AuthProviderDetails.Enumerations.AuthProviderType.Okta);
                    }
                    else
                    {
                        return new Authenticators.Okta(o.DiscoveryUrl,
                                                       o.RedirectUri,
                                                       o.ClientId,
                                                       string.Join(" ", o.Scopes),
                                                       o.TenantId,
                                                       o.Prompt,
                                                       AuthProviderDetails.Enumerations.AuthProviderType.Okta,
                                                       o.ClientSecret);
                    }
                // The log line is written before the throw, and the exception carries the
                // unrecognized type's name as its actual value.
                default:
                    PrileRex.Core.Logging.Logger.CLogger.Log($"An error has occured in PrileRex.Authentication.Factories.AuthenticatorProvider.GetProvider()", LoggingSeverity.Error, nameof(GetProvider));
                    throw new ArgumentOutOfRangeException("clientAuthProfile.Type", userAuthProfile.Type.ToString(), $"Unrecognized authenticator type");
            }
        }
    }
}
