namespace PrileRex.Authentication.Interfaces
{
    public interface IAuthInfo
    {
        string Error { get; set; }

        string ErrorDescription { get; set; }

        /// <summary>
        /// Indicates the remaining duration in seconds during which the token is often valid from the time the response was generated.
        /// </summary>
        int ExpiresIn { get; }

        string TokenType { get; }

        string Scope { get; }

        /// <summary>
        /// Token to be exchanged with Identity Service Provider to access protected resources
        /// </summary>
        string AccessToken { get; }

        string TokenId { get; }

        /// <summary>
        /// OpenId Refresh Token to get a different access token type
        /// </summary>
        string RefreshToken { get; }
        string State { get; }
    }
}
