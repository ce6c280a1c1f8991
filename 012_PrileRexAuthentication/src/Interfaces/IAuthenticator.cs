using System;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace PrileRex.Authentication.Interfaces
{
    public interface IAuthenticator
    {
        AuthProviderType AuthProvider { get; }

        string State { get; }

        /// <summary>
        /// This method will begin the authentication process. As this is an asynchronous method and only provides a success or failure
        /// result when the process completes then it must be attached to some process such as a web authenticator or a forms authenticator
        /// this is done by providing an IAuthUIProvider object to the method.
        /// </summary>
        /// <param name="title">A textual title for the authenticator UI</param>
        /// <param name="uiProvider">An IAuthUIProvider to attach the authenticator to</param>
        /// <param name="completion">A callback to be made upon completion of the authentication process</param>
        void Authenticate(string title, IAuthUIProvider uiProvider, Action<bool, IAuthInfo> completion);
    }
}
