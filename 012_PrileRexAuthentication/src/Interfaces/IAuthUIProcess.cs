using System;
using System.Collections.Generic;

namespace PrileRex.Authentication.Interfaces
{
    public interface IAuthUIProcess : IDisposable
    {
        /// <summary>
        /// Block the process of the browser until the authentication is done or canceled
        /// </summary>
        /// <param name="completion">callback with the result of the authentication. The boolean result indicates
        /// whether the authentication was successful, the dictionary is a list of named values
        /// returned from the process.</param>
        void EndAuth(Action<bool, Dictionary<string, string>> completion);
    }
}
