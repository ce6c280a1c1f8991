using System;

namespace PrileRex.Authentication.Interfaces
{
    public interface IAuthUIProvider
    {
        /// <summary>
        /// This method will begin an authentication process
        /// </summary>
        /// <param name="url">The url used to begin an authentication process. This could be a URL for web based authentication or just the name of an authenticator when specific authenticators are used </param>
        /// <param name="title">An optional title for the ui if required</param>
        /// <param name="callback">A callback to be made after each web request is made from within the authentication process</param>
        /// <param name="valueNames">A list of named values to be looked for and returned to the caller</param>
        /// <returns>An interface object that can be used to interrogate the result</returns>
        IAuthUIProcess BeginAuth(string url, string title, Action<WebAuthCallbackArgs> callback, params string[] valueNames);
    }
}
