using System.Runtime.CompilerServices;

// ExtensionMethods, OAuthHelperClass and RSAHelperClass are internal and used by the sign-in flows and the token validation.
[assembly: InternalsVisibleTo("PrileRex.Authentication")]
[assembly: InternalsVisibleTo("PrileRex.Authentication.TokenValidation")]
