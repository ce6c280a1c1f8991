/*
 * Finishes a sign-in attempt on the secure desktop by checking either an entered LDAP password or
 * an OAuth token against the profile's auth provider. LDAP checks and server-side token checks go
 * over the ProcessComms pipe as IPCData messages, and the reply fields are mapped onto
 * AuthenticationResult. Azure AD and Okta without server validation instead check the token
 * locally through an identity provider built from ProfileHelper.Provider. Every path reads
 * ProfileHelper state, so ProfileHelper.LoadProvider must have run and LastUserName must hold the
 * expected user before any method here is called.
 */
using System;
using System.Net.Http;

using Newtonsoft.Json;

using ThinKiosk.SecureDesktop.Internal;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;
using PrileRex.Management.Interface;

using Shared.Comms;

using PrileRex.Authentication.Interfaces;
using PrileRex.Authentication.TokenValidation;


namespace ThinKiosk.SecureDesktop.AppFrame;

internal static class AuthenticationHelper
{
    /// <summary>
    /// Picks the message format by provider type: LdapV1 and LdapV2 each use their own IPC command.
    /// Any other provider type yields Failed without sending anything.
    /// </summary>
    public static AuthenticationResult CompleteLdapAuthentication(ProcessComms processComms, string password)
    {
        if (ProfileHelper.Provider.Type == AuthProviderType.LdapV1)
        {
            return CompleteLdapV1Auth(processComms, password);
        }
        else if (ProfileHelper.Provider.Type == AuthProviderType.LdapV2)
        {
            return CompleteLdapV2Auth(processComms, password);
        }
        else
        {
            return AuthenticationResult.Failed;
        }
        
    }
    
    /// <summary>
    /// result is the outcome of the preceding web sign-in; when it is false nothing is checked and
    /// Failed is returned. For Azure AD and Okta, Success also requires that the user name the
    /// token resolves to equals ProfileHelper.LastUserName, ignoring case. A valid token for a
    /// different account therefore still ends in Failed. Any other provider type returns Success as
    /// soon as result is true.
    /// </summary>
    public static AuthenticationResult CompleteOAuthProcess(ProcessComms processComms, bool result, IAuthInfo authInfo)
    {
        if (result)
        {
            if (ProfileHelper.Provider.Type == AuthProviderType.AzureAD)
            {
                LogHelper.Write("Web auth process: Azure", "CompleteOAuthProcess");
                // Server validation runs only when the nullable flag is set and true; null counts
                // as off and falls through to local validation.
                if (ProfileHelper.Provider.Details.Azure.IsServerValidationEnabled.HasValue &&
                    ProfileHelper.Provider.Details.Azure.IsServerValidationEnabled.Value)
                {
                    LogHelper.Write("Web auth process: IsSSV", "CompleteOAuthProcess");
                    var clientAuthRequestResult = ClientAuthRequestResult.Failed;
                    var isNotConnected = false;
                    var data = new IPCData()
                    {
                        Command = IPCCommand.ValidateLoginV2,
                        s1 = ProfileHelper.Provider.AuthProviderId,
                        s2 = authInfo.AccessToken,
                    };
                    // Sends the provider id and token, and the reply overwrites data in place. b2
                    // set means the server could not reach the provider, s1 carries the result
                    // text and s2 the user name the server resolved. A failed send is reported as
                    // Failed, not NotConnected.
                    if (!processComms.ClientSend2WithResult(ref data, 0))
                    {
                        isNotConnected = false;
                        clientAuthRequestResult = ClientAuthRequestResult.Failed;
                    }
                    else
                    {
                        isNotConnected = data.b2;

                        if (isNotConnected)
                        {
                            clientAuthRequestResult = ClientAuthRequestResult.Failed;
                        }
                        else
                        {
                            // Wraps the reply text so it can be compared with the known
                            // ClientAuthRequestResult values. Success also needs the resolved name
                            // to match LastUserName; for example, "Success" with a different user
                            // in s2 drops through to Failed.
                            clientAuthRequestResult = new ClientAuthRequestResult() { ResultText = data.s1 };
                            if (clientAuthRequestResult == ClientAuthRequestResult.Success && (ProfileHelper.LastUserName.Equals(data.s2, StringComparison.OrdinalIgnoreCase)))
                            {
                                return AuthenticationResult.Success;
                            }
                        }
                    }

                    // NotConnected is checked first, then BadCredentials and NotAuthorised. Any
                    // other text, or Success with a mismatched user, becomes Failed.
                    if (isNotConnected)
                    {
                        return AuthenticationResult.NotConnected;
                    }
                    else if (clientAuthRequestResult == ClientAuthRequestResult.BadCredentials)
                    {
                        return AuthenticationResult.BadCredentials;
                    }
                    else if (clientAuthRequestResult == ClientAuthRequestResult.NotAuthorised)
                    {
                        return AuthenticationResult.NotAuthorised;
                    }

                    return AuthenticationResult.Failed;
                }
                LogHelper.Write("Web auth process: IsCLV", "CompleteOAuthProcess");
                // Local validation: the factory built from the provider yields the identity
                // provider object used for the checks below.
                var idp = new FactoryProvider(ProfileHelper.Provider).GetFactory().BuildIdP();


                // For compatible providers, the parameterless GetUserPrincipalName is called only
                // after ValidateTokenClient has succeeded on the same idp. Otherwise the name is
                // read straight from the token, with no validation call.
                if (ProfileHelper.Provider.Details.Azure.IsIdentityProviderLibraryCompatible())
                {
                    LogHelper.Write("Web auth process: IsIPLCompat", "CompleteOAuthProcess");

                    // The HttpClient exists only for this one validation and is disposed at the
                    // end of the block.
                    using (var httpClient = new HttpClient())
                    {
                        var validateTokenResult = idp.ValidateTokenClient(authInfo.AccessToken, httpClient);
                        if (validateTokenResult.ValidationResult)
                        {
                            var userPrincipalName = idp.GetUserPrincipalName();

                            if (ProfileHelper.LastUserName.Equals(userPrincipalName, StringComparison.OrdinalIgnoreCase))
                            {
                                return AuthenticationResult.Success;
                            }
                        }
                    }
                }
                else
                {
                    var userPrincipalName = idp.GetUserPrincipalName(authInfo.AccessToken);

                    if (ProfileHelper.LastUserName.Equals(userPrincipalName, StringComparison.OrdinalIgnoreCase))
                    {
                        return AuthenticationResult.Success;
                    }
                }
            }
            else if (ProfileHelper.Provider.Type == AuthProviderType.Okta)
            {
                LogHelper.Write("Web auth process: Okta", "CompleteOAuthProcess");
                // Repeats the Azure AD server-validation request and reply mapping unchanged; only
                // the provider details it reads differ.
                if (ProfileHelper.Provider.Details.Okta.IsServerValidationEnabled.HasValue &&
                    ProfileHelper.Provider.Details.Okta.IsServerValidationEnabled.Value)
                {
                    LogHelper.Write("Web auth process: IsSSV", "CompleteOAuthProcess");
                    var clientAuthRequestResult = ClientAuthRequestResult.Failed;
                    var isNotConnected = false;
                    var data = new IPCData()
                    {
                        Command = IPCCommand.ValidateLoginV2,
                        s1 = ProfileHelper.Provider.AuthProviderId,
                        s2 = authInfo.AccessToken,
                    };
                    if (!processComms.ClientSend2WithResult(ref data, 0))
                    {
                        isNotConnected = false;
                        clientAuthRequestResult = ClientAuthRequestResult.Failed;
                    }
                    else
                    {
                        isNotConnected = data.b2;

                        if (isNotConnected)
                        {
                            clientAuthRequestResult = ClientAuthRequestResult.Failed;
                        }
                        else
                        {
                            clientAuthRequestResult = new ClientAuthRequestResult() { ResultText = data.s1 };
                            if (clientAuthRequestResult == ClientAuthRequestResult.Success && (ProfileHelper.LastUserName.Equals(data.s2, StringComparison.OrdinalIgnoreCase)))
                            {
                                return AuthenticationResult.Success;
                            }
                        }
                    }

                    if (isNotConnected)
                    {
                        return AuthenticationResult.NotConnected;
                    }
                    else if (clientAuthRequestResult == ClientAuthRequestResult.BadCredentials)
                    {
                        return AuthenticationResult.BadCredentials;
                    }
                    else if (clientAuthRequestResult == ClientAuthRequestResult.NotAuthorised)
                    {
                        return AuthenticationResult.NotAuthorised;
                    }

                    return AuthenticationResult.Failed;
                }
                LogHelper.Write("Web auth process: IsCLV", "CompleteOAuthProcess");
                var idp = new FactoryProvider(ProfileHelper.Provider).GetFactory().BuildIdP();


                // Okta's local path always validates the token over HTTP, with no compatibility
                // check like the one used for Azure AD.
                using (var httpClient = new HttpClient())
                {
                    var validateTokenResult = idp.ValidateTokenClient(authInfo.AccessToken, httpClient);
                    if (validateTokenResult.ValidationResult)
                    {
                        var userPrincipalName = idp.GetUserPrincipalName();

                        if (ProfileHelper.LastUserName.Equals(userPrincipalName, StringComparison.OrdinalIgnoreCase))
                        {
                            return AuthenticationResult.Success;
                        }
                        
                    }
                }
            }
            else
            {
                return AuthenticationResult.Success;
            }    
            

        }


        return AuthenticationResult.Failed;
    }
    
    /// <summary>
    /// Sends the user name and password with the ValidateLogin command. In the reply, b1 means the
    /// credentials were accepted and b2 means the server could not reach the directory. A failed
    /// send or b1 false becomes NotConnected when b2 is set and BadCredentials otherwise, so a lost
    /// pipe with b2 still false reports BadCredentials.
    /// </summary>
    private static AuthenticationResult CompleteLdapV1Auth(ProcessComms processComms, string password)
    {
        var data = new IPCData()
        {
            Command = IPCCommand.ValidateLogin,
            s1 = ProfileHelper.AuthProviderId,
            s2 = ProfileHelper.LastUserName,
            s3 = password,
            s4 = string.Empty,
            b1 = false,
            b2 = false,
            b3 = true,
        };
        if (!processComms.ClientSend2WithResult(ref data, 0) || !data.b1)
        {
            if (data.b2)
            {
                return AuthenticationResult.NotConnected;
            }
            else
            {
                return AuthenticationResult.BadCredentials;
            }
        }

        return AuthenticationResult.Success;
    }

    /// <summary>
    /// Uses ValidateLoginV2 and reads the outcome as text in s1. If b2 is set, the result is
    /// NotConnected whether or not the send succeeded, while a failed send without b2 gives Failed.
    /// Text other than the three known values, which are matched case-sensitively, also gives
    /// Failed.
    /// </summary>
    private static AuthenticationResult CompleteLdapV2Auth(ProcessComms processComms, string password)
    {
        var data = new IPCData()
        {
            Command = IPCCommand.ValidateLoginV2,
            s1 = ProfileHelper.AuthProviderId,
            s2 = ProfileHelper.LastUserName,
            s3 = password,
            s4 = ProfileHelper.DisplayUserName,
            s5 = ProfileHelper.LastUserName,
            b1 = false,
            b2 = false,
            b3 = true,
            b4 = true,
        };
        if (!processComms.ClientSend2WithResult(ref data, 0) || data.b2)
        {
            if (data.b2)
            {
                return AuthenticationResult.NotConnected;
            }
        }
        else
        {
            if (data.s1.Equals("Success"))
            {
                return AuthenticationResult.Success;
            }
            else if (data.s1.Equals("BadCredentials"))
            {
                return AuthenticationResult.BadCredentials;
            }
            else if (data.s1.Equals("NotAuthorised"))
            {
                return AuthenticationResult.NotAuthorised;
            }
        }
        return AuthenticationResult.Failed;
    }

    /// <summary>
    /// Outcomes returned by this class; Failed covers every case not mapped to a more specific
    /// value.
    /// </summary>
    internal enum AuthenticationResult
    {
        NotConnected,
        NotAuthorised,
        BadCredentials,
        Failed,
        Success,
    }
    
    
}
