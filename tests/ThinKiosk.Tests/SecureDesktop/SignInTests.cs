using System;
using System.Collections.Generic;
using IdentityProvider;
using Newtonsoft.Json;
using PrileRex.Authentication.AuthProviderDetails.OAuthServerSide.Azure;
using PrileRex.Core.Products;
using ThinKiosk.Configuration.Profile;
using ThinKiosk.SecureDesktop.AppFrame;
using ThinKiosk.Tests.Authentication;
using ThinKiosk.Tests.MachineService;
using Xunit;
using static ThinKiosk.SecureDesktop.AppFrame.AuthenticationHelper;

namespace ThinKiosk.Tests.SecureDesktop
{
    /// <summary>The secure desktop's start and sign-in (010) against the machine service it is given.</summary>
    public class SignInTests : IDisposable
    {
        private CommsReader _reader;

        public void Dispose()
        {
            CommsHelper.Dispose();
            _reader?.WaitEnded("the sign-in's connection");
        }

        /// <summary>Opens the secure desktop's pipe to a service with these accounts and loads what it answers, as Program.Main does.</summary>
        private string[] Start(string accounts)
        {
            var id = "CacheSize=" + (uint)Guid.NewGuid().GetHashCode();
            ServiceHost.Start(TKProfile.CreateDefaultProfile(ProductType.ThinKiosk), accounts, id);
            typeof(CommandLineHelper).GetProperty(nameof(CommandLineHelper.Id)).SetValue(null, id);
            Assert.True(CommsHelper.Initialise(out var data, out var product));
            _reader = new CommsReader("after the sign-in's start");
            Assert.Equal(ProductType.ThinKiosk, product);
            Assert.True(ProfileHelper.LoadProfile(data[0]));
            ProfileHelper.LoadProvider(new[] { data[1], null, data[2], data[3] });
            return data;
        }

        [Fact]
        public void AzureTokenIsValidatedAtTheServiceWithTheUsersGroups()
        {
            using (var idp = new IdentityProviderServer())
            {
                Environment.SetEnvironmentVariable("PRILEREX_GRAPH_URL", idp.BaseUrl + "/graph");
                var provider = Auth.Azure(idp);
                provider.AuthProviderId = "corp-azure";
                provider.Details.Azure.IsServerValidationEnabled = true;
                provider.Details.Azure.ServerProperties = new AuthProviderDetailsAzureServer { ClientId = "server-app", ClientSecretId = "secret", GroupAuthorisation = new List<string>(idp.Users[0].Groups.Keys) };
                Start("{'Session':'kiosk.user@example.test','Providers':[" + JsonConvert.SerializeObject(provider) + "],'Users':[{'Provider':'corp-azure','User':'kiosk.user@example.test'}]}");
                Assert.Null(ProfileHelper.Provider.Details.Azure.ServerProperties);

                var (ok, info) = Auth.SignIn(ProfileHelper.Provider);
                Assert.True(ok, info?.Error);
                Assert.Equal(AuthenticationResult.Success, CompleteOAuthProcess(CommsHelper.Comms, true, info));

                idp.Users[0].Groups.Clear();
                Assert.Equal(AuthenticationResult.NotAuthorised, CompleteOAuthProcess(CommsHelper.Comms, true, Auth.SignIn(ProfileHelper.Provider).info));
            }
        }
    }
}
