/*
 * Contract exposing one parameterless token check that returns true or false.
 */
namespace PrileRex.Authentication.TokenValidation.Interfaces
{
	public interface ISamlIdp
	{
		bool ValidateToken();
	}
}
