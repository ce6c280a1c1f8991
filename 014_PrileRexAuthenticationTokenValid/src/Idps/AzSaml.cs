/*
 * Azure SAML identity provider whose authenticate and validate members both throw
 * NotSupportedException on every call.
 */
using System.Net.Http;

using PrileRex.Authentication.TokenValidation.Interfaces;

namespace PrileRex.Authentication.TokenValidation.Idps
{
    internal class AzSaml : ISamlIdp
    {
        public bool Athenticate()
        {
            throw new System.NotSupportedException();
        }

        public bool ValidateToken()
        {
            throw new System.NotSupportedException();
        }
    }
}
