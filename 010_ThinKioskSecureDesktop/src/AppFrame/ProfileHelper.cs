/*
 * Keeps the profile, the auth provider and the user names received from the server as shared
 * static state, which AuthenticationHelper reads. Both loaders parse JSON with Newtonsoft.Json and
 * return false instead of throwing on bad input.
 */
using Newtonsoft.Json;


using ThinKiosk.Configuration.Profile;
using PrileRex.Authentication.AuthProviderDetails;
using PrileRex.Management.Interface;

namespace ThinKiosk.SecureDesktop.AppFrame;

internal static class ProfileHelper
{
    public static TKProfile Profile { get; private set; } = null;

    public static UserAuthProvider Provider { get; private set; } = null;

    public static string AuthProviderId { get; set; } = string.Empty;
    public static string DisplayUserName { get; set; } = string.Empty;
    public static string LastUserName { get; set; } = string.Empty;

    /// <summary>
    /// A blank string returns false and leaves Profile unchanged, while invalid JSON sets Profile
    /// to null.
    /// </summary>
    public static bool LoadProfile(string data)
    {
        if (!string.IsNullOrWhiteSpace(data))
        {
            try
            {
                Profile = JsonConvert.DeserializeObject<TKProfile>(data);
                return Profile != null;
            }
            catch
            {
                Profile = null;
            }
        }

        return false;
    }
    /// <summary>
    /// values[1] to values[3] set the id and names only when present and non-blank, so blank
    /// entries keep earlier values. These are set even if the provider JSON in values[0] then fails
    /// to parse. Returns true only when values[0] deserializes to a non-null provider, and a blank
    /// values[0] leaves Provider untouched.
    /// </summary>
    public static bool LoadProvider(string[] values)
    {
        if (values != null && values.Length > 0)
        {
            if (values.Length >= 2 && !string.IsNullOrWhiteSpace(values[1]))
            {
                AuthProviderId = values[1];
            }
            if (values.Length >= 3 && !string.IsNullOrWhiteSpace(values[2]))
            {
                DisplayUserName = values[2];
            }
            if (values.Length >= 4 && !string.IsNullOrWhiteSpace(values[3]))
            {
                LastUserName = values[3];
            }

            if (!string.IsNullOrWhiteSpace(values[0]))
            {
                try
                {
                    Provider = JsonConvert.DeserializeObject<UserAuthProvider>(values[0]);
                    return Provider != null;
                }
                catch
                {
                    Provider = null;
                }
            }
        }

        return false;

    }
}
