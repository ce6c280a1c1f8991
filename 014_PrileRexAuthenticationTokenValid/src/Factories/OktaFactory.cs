/*
 * Implements IFactory by turning stored AuthProviderDetailsOkta settings into an OktaOAuth
 * validator, so callers get an IIdp without naming the concrete type. The settings are captured
 * once, and each BuildIdP call returns a new instance built from them.
 */
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;
using PrileRex.Authentication.AuthProviderDetails.OAuthClientSide;
using PrileRex.Authentication.TokenValidation.Idps;
using PrileRex.Authentication.TokenValidation.Interfaces;

namespace PrileRex.Authentication.TokenValidation.Factories
{
	internal class OktaFactory : IFactory
	{
		private readonly AuthProviderDetailsOkta _authProviderDetailsOkta;

		public OktaFactory(AuthProviderDetailsOkta authProviderDetailsOkta)
		{
			_authProviderDetailsOkta = authProviderDetailsOkta;
		}
		public IIdp BuildIdP()
		{
			var providerType = _authProviderDetailsOkta.auhtProviderDetailsType;
			return new OktaOAuth(_authProviderDetailsOkta);
		}
	}
}
