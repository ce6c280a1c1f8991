using PrileRex.Authentication.AuthProviderDetails.Interfaces;
using System.Collections.Generic;

namespace PrileRex.Authentication.AuthProviderDetails.OAuthServerSide.Azure
{
    /// <summary>
    /// Class used to represent an Auth Provider of Microsoft Azure of type OAuth that Service Side
    /// </summary>

    public class AuthProviderDetailsAzureServer : IServerAuthProviderDetails
    {

        public string ApiName { get; set; }

        public string ClientId { get; set; }

        public string ClientSecretId { get; set; }

        public List<string> GroupAuthorisation { get; set; }

        public string Audience { get; set; }
    }
}
