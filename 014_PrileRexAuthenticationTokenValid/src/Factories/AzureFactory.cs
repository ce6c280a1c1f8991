/*
 * Implements IFactory by turning stored AuthProviderDetailsAzure settings into an AzOAuth
 * validator, so callers get an IIdp without naming the concrete type. The settings are captured
 * once, and each BuildIdP call returns a new instance built from them.
 */
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;
using PrileRex.Authentication.AuthProviderDetails.OAuthClientSide;
using PrileRex.Authentication.TokenValidation.Idps;
using PrileRex.Authentication.TokenValidation.Interfaces;

namespace PrileRex.Authentication.TokenValidation.Factories
{
	internal class AzureFactory : IFactory
	{
		private readonly AuthProviderDetailsAzure _authProviderDetailsAzure;
		public AzureFactory(AuthProviderDetailsAzure authProviderDetailsAzure)
		{
			_authProviderDetailsAzure = authProviderDetailsAzure;
		}
		public IIdp BuildIdP()
		{
			var providerType = _authProviderDetailsAzure.auhtProviderDetailsType;
			return new AzOAuth(_authProviderDetailsAzure);
		}
	}
}
