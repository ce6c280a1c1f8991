using System;
using PrileRex.Authentication.AuthProviderDetails;
using PrileRex.Authentication.TokenValidation.Factories;
using PrileRex.Authentication.TokenValidation.Interfaces;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace PrileRex.Authentication.TokenValidation
{
	/// <summary>
	/// Entry point: picks the factory of the identity provider that the user's provider profile names.
	/// </summary>
	public class FactoryProvider
	{
		private readonly UserAuthProvider _userAuthProvider;

		public FactoryProvider(UserAuthProvider userAuthProvider)
		{
			_userAuthProvider = userAuthProvider;
		}

		public IFactory GetFactory()
		{
			switch (_userAuthProvider.Type)
			{
				case AuthProviderType.Azure:
					return new AzureFactory(_userAuthProvider.Details.Azure);
				case AuthProviderType.Okta:
					return new OktaFactory(_userAuthProvider.Details.Okta);
				case AuthProviderType.Ping:
					return new PfcFactory(_userAuthProvider.Details.Ping);
				default:
					throw new ArgumentOutOfRangeException("userAuthProvider.Type", _userAuthProvider.Type.ToString(), "No token validation for this provider type");
			}
		}
	}
}
