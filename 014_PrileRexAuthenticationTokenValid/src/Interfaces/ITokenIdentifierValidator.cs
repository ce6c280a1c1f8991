/*
 * Contract that pairs an AuthProviderType with an asynchronous check of whether a token identifier
 * is valid.
 */
using System.Threading.Tasks;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace PrileRex.Authentication.TokenValidation.Interfaces
{
	public interface ITokenIdentifierValidator
	{
		AuthProviderType AuthProviderType { get; }
		Task<bool> IsValidTokenIdentifier(string identifier);
	}
}
