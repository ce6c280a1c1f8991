/*
 * Contract for a client that is set up through the asynchronous Init and exposes its readiness and
 * a server access token.
 */
using System.Threading.Tasks;
using PrileRex.Authentication.AuthProviderDetails.Interfaces;

namespace PrileRex.Authentication.TokenValidation.Interfaces
{
	public interface ISrvClient
	{
		bool IsClientReady { get; }
		string ServerAccessToken { get; }
		Task<ITokenValidationResult> Init();
	}
}
