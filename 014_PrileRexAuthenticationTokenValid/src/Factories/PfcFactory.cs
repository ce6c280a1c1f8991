/*
 * Implements IFactory by wrapping stored AuthProviderDetailsPing settings in a new PfcOAuth on
 * each BuildIdP call. Every member of the returned object throws NotImplementedException.
 */
using PrileRex.Authentication.AuthProviderDetails.OAuthClientSide;
using PrileRex.Authentication.TokenValidation.Idps;
using PrileRex.Authentication.TokenValidation.Interfaces;

namespace PrileRex.Authentication.TokenValidation.Factories
{
	internal class PfcFactory : IFactory
	{
		private readonly AuthProviderDetailsPing _authProviderDetailsPfc;

		public PfcFactory(AuthProviderDetailsPing authProviderDetailsPfc)
		{
			_authProviderDetailsPfc = authProviderDetailsPfc;
		}

		public IIdp BuildIdP()
		{
			return new PfcOAuth(_authProviderDetailsPfc);
		}
	}
}
