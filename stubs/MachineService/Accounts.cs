// Part of the machine service stand-in: the sign-in side of the service. The domain's accounts and
// the sign-in providers that the management server would hand the service are kept in
// MachineService.Accounts.json beside it (user, salted SHA-256 of the password, display name, groups);
// the session's user is the one named there as Session (else this machine's user).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net.Http;
using System.Security.Cryptography;
using System.Text;
using Newtonsoft.Json;
using PrileRex.Authentication.AuthProviderDetails;
using PrileRex.Authentication.TokenValidation;
using PrileRex.Management.Interface;
using Shared.Comms;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace MachineService
{
    public class Account
    {
        public string Provider { get; set; }
        public string User { get; set; }
        public string DisplayName { get; set; }
        public string Salt { get; set; }
        public string Hash { get; set; }
        public List<string> Groups { get; set; } = new List<string>();
    }

    public class Accounts
    {
        public string Session { get; set; }
        public List<UserAuthProvider> Providers { get; set; } = new List<UserAuthProvider>();
        public List<Account> Users { get; set; } = new List<Account>();

        static string FileName => Path.Combine(Program.Folder, "MachineService.Accounts.json");

        public static Accounts Read() => File.Exists(FileName) ? JsonConvert.DeserializeObject<Accounts>(File.ReadAllText(FileName)) : new Accounts();

        /// <summary>The account signed in to this session.</summary>
        public Account SessionAccount
        {
            get
            {
                var name = string.IsNullOrEmpty(Session) ? Environment.UserName : Session;
                return Users.FirstOrDefault(a => string.Equals(a.User, name, StringComparison.OrdinalIgnoreCase)) ?? new Account { User = name, DisplayName = name };
            }
        }

        /// <summary>The session's provider, or the LDAP domain of this account list when the account names none.</summary>
        public UserAuthProvider SessionProvider => Providers.FirstOrDefault(p => p.AuthProviderId == SessionAccount.Provider)
            ?? new UserAuthProvider { AuthProviderId = SessionAccount.Provider ?? "local", Type = AuthProviderType.LDAP, Name = "local", DisplayName = "This machine's accounts" };

        /// <summary>ProfileRequest: s2 the session's provider as the client reads it (no server secrets), s3 display name, s4 user name.</summary>
        public void FillSession(IPCData reply)
        {
            var provider = JsonConvert.DeserializeObject<UserAuthProvider>(JsonConvert.SerializeObject(SessionProvider));
            if (provider.Details?.Azure != null) provider.Details.Azure.ServerProperties = null;
            if (provider.Details?.Okta != null) provider.Details.Okta.ServerProperties = null;
            reply.s2 = JsonConvert.SerializeObject(provider);
            reply.s3 = SessionAccount.DisplayName ?? SessionAccount.User;
            reply.s4 = SessionAccount.User;
        }

        public static string HashPassword(string salt, string password)
        {
            using (var sha = SHA256.Create())
                return BitConverter.ToString(sha.ComputeHash(Encoding.UTF8.GetBytes(salt + password))).Replace("-", "").ToLowerInvariant();
        }

        /// <summary>
        /// Checks a user and password of an LDAP provider against the account list: Success,
        /// BadCredentials, or null when the provider is not one this service knows (not connected).
        /// </summary>
        public ClientAuthRequestResult CheckPassword(string providerId, string user, string password)
        {
            if (SessionProvider.AuthProviderId != providerId && !Providers.Any(p => p.AuthProviderId == providerId))
                return null;
            var account = Users.FirstOrDefault(a => a.Provider == providerId && string.Equals(a.User, user, StringComparison.OrdinalIgnoreCase))
                ?? (SessionProvider.AuthProviderId == providerId ? Users.FirstOrDefault(a => a.Provider == null && string.Equals(a.User, user, StringComparison.OrdinalIgnoreCase)) : null);
            return account?.Hash != null && string.Equals(HashPassword(account.Salt ?? "", password ?? ""), account.Hash, StringComparison.OrdinalIgnoreCase)
                ? ClientAuthRequestResult.Success : ClientAuthRequestResult.BadCredentials;
        }

        /// <summary>ValidateLogin (LDAP): b1 the password is right, b2 the provider is not reached.</summary>
        public void ValidateLogin(IPCData request, IPCData reply)
        {
            var result = CheckPassword(request.s1, request.s2, request.s3);
            reply.b1 = result == ClientAuthRequestResult.Success;
            reply.b2 = result == null;
            Program.Log($"ValidateLogin {request.s2}: {result?.ResultText ?? "provider " + request.s1 + " unknown"}");
        }

        /// <summary>
        /// ValidateLoginV2: for an OAuth provider s2 is the access token, validated on the server side
        /// (014) at the provider's identity provider; s1 answers the result, s2 the user it names.
        /// For LDAP the user and password are checked as ValidateLogin does.
        /// </summary>
        public void ValidateLoginV2(IPCData request, IPCData reply)
        {
            var provider = Providers.FirstOrDefault(p => p.AuthProviderId == request.s1) ?? (SessionProvider.AuthProviderId == request.s1 ? SessionProvider : null);
            ClientAuthRequestResult result;
            string user = null;
            if (provider == null)
                result = null;
            else if (provider.Type == AuthProviderType.Azure || provider.Type == AuthProviderType.Okta)
            {
                // Server validation reads the user at the identity provider with the server's own client (ServerProperties).
                if ((provider.Type == AuthProviderType.Azure ? (object)provider.Details?.Azure?.ServerProperties : provider.Details?.Okta?.ServerProperties) == null)
                {
                    Program.Log($"ValidateLoginV2: provider {provider.AuthProviderId} has no server properties");
                    result = ClientAuthRequestResult.Failed;
                }
                else
                {
                    var idp = new FactoryProvider(provider).GetFactory().BuildIdP();
                    using (var http = new HttpClient())
                    {
                        var validation = idp.ValidateTokenAsync(request.s2, true, http).GetAwaiter().GetResult();
                        user = idp.GetUserPrincipalName();
                        Program.Log($"ValidateLoginV2 token of {user}: {validation.ValidationResult} {validation.ErrorType} {validation.Description} groups: {string.Join(",", idp.GetUserGroups())}");
                        result = validation.ValidationResult ? ClientAuthRequestResult.Success
                            : validation.ErrorType == ValidationErrorType.CommunicationError ? null
                            : validation.ErrorType == ValidationErrorType.InvalidUser || validation.ErrorType == ValidationErrorType.GroupsRetrievalFailure ? ClientAuthRequestResult.NotAuthorised
                            : ClientAuthRequestResult.BadCredentials;
                    }
                }
            }
            else
            {
                user = request.s2;
                result = CheckPassword(request.s1, request.s2, request.s3);
                Program.Log($"ValidateLoginV2 {user}: {result?.ResultText}");
            }
            reply.b2 = result == null;
            reply.s1 = (result ?? ClientAuthRequestResult.Failed).ResultText;
            reply.s2 = user;
        }
    }
}
