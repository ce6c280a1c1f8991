/*
 * Has no members, so any fields inside the password JSON object are skipped during
 * deserialization.
 */
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.AuthProviderDetails.Models.Okta
{
    public class OktaUserPassword
    {
    }
}
