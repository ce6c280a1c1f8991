/*
 * Single-method contract that produces an IIdp from provider settings held by the implementer.
 */
namespace PrileRex.Authentication.TokenValidation.Interfaces
{
	public interface IFactory
	{
		IIdp BuildIdP();
	}
}
